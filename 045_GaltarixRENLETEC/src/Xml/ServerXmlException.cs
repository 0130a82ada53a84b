namespace Galtarix.RENLETEC.Xml
    {
    using System;
    using Galtarix.RENLETEC.Error;

    /// <summary>
    /// Exception thrown when the server xml cannot be parsed.
    /// </summary>
    [Serializable]
    public class ServerXmlException : KfxException
        {
        /// <summary>
        /// Exception error codes.
        /// </summary>
        public enum ErrorsENUM : int
            {
            /// <summary>
            /// Parser error.
            /// </summary>
            ParserError = 115
            }

        /// <summary>
        /// Constructor that creates a ServerXmlException with
        /// error code ErrorsENUM.ParserError.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        /// <param name="oExc">Exception thrown by other
        /// component.</param>
        public ServerXmlException(object oSource, Exception oExc)
            : base (XmlRes.cm_strModuleID, oSource, (int)ErrorsENUM.ParserError,
            new XmlRes().GetString((int)ErrorsENUM.ParserError),
            KfxResourceManager.GetObjArray(oExc.Message),
            oExc)
            { }
        
        /// <summary>
        /// Constructor that creates a ServerXmlException with
        /// error code ErrorsENUM.ParserError.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        /// <param name="oFile">File related to thrown exception.</param>
        /// <param name="oExc">Exception thrown by other
        /// component.</param>
        public ServerXmlException(object oSource, System.IO.FileInfo oFile, Exception oExc)
            : base (XmlRes.cm_strModuleID, oSource, (int)ErrorsENUM.ParserError,
            new XmlRes().GetString((int)ErrorsENUM.ParserError),
            KfxResourceManager.GetObjArray("(" + oFile.FullName + ") " + oExc.Message),
            oExc)
            { }
        }
    }
