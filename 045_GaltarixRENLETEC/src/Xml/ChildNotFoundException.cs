using System;
using Galtarix.RENLETEC.Error;

namespace Galtarix.RENLETEC.Xml
    {
    /// <summary>
    /// Exception thrown when child not found in find child
    /// operations.</summary>
    [Serializable]
    [CLSCompliant(true)]
    public class ChildNotFoundException : KfxException
        {
        /// <summary>
        /// Exception error codes.</summary>
        public enum ErrorsENUM : int
            {
            /// <summary>
            /// Child not found.</summary>
            ChildNotFound = 113,
                    
            /// <summary>
            /// Child node with attribute not found.</summary>
            ChildWithIdentifiedAttrNotFound = 114
            }

        /// <summary>
        /// Constructor that builds a message from a resource string and put it in
        /// base exception class together with error code.
        /// Resolved message will be "Element not found: MissingChild"
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        /// <param name="strMissingChild">Name of missing child.</param>
        public ChildNotFoundException
            (object oSource, string strMissingChild)
            : base (XmlRes.cm_strModuleID, oSource, (int)ErrorsENUM.ChildNotFound,
            new XmlRes().GetString((int)ErrorsENUM.ChildNotFound),
            KfxResourceManager.GetObjArray(strMissingChild))
            { }

        /// <summary>
        /// Constructor that builds a message from a resource string and put it in
        /// base exception class together with error code.
        /// Resolved message will be "Element not found: MissingChild with ElementAttr".
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        /// <param name="strMissingChild">Missing child name.</param>
        /// <param name="strElementAttr">Element attribute name and value.</param>
        public ChildNotFoundException
            (object oSource, string strMissingChild, string strElementAttr)
            : base (XmlRes.cm_strModuleID, oSource, (int)ErrorsENUM.ChildNotFound,
            new XmlRes().GetString((int)ErrorsENUM.ChildWithIdentifiedAttrNotFound),
            KfxResourceManager.GetObjArray(strMissingChild, strElementAttr))
            { }
        }
    }
