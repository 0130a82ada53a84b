namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    using System;

    /// <summary>
    /// Simple class that satisfies the IUserInfo interface.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class ModuleUserInfo : IUserInfo
        {
        private string m_strId;
        private string m_strName;
        private string m_strDescription;

        /// <summary>
        /// Constructor that creates a simple user with  fields set with passed values.
        /// </summary>
        /// <param name="strID">ID.</param>
        /// <param name="strName">Name.</param>
        /// <param name="strDescription">Short description</param>
        public ModuleUserInfo (string strID, string strName, string strDescription)
            {
            m_strId = strID;
            m_strName = strName;
            m_strDescription = strDescription;
            }
    
        /// <summary>
        /// User ID property.
        /// </summary>
        public virtual string UserId
            {
            get
                { return m_strId; }
            }

        /// <summary>
        /// User name property.
        /// </summary>
        public virtual string UserName
            {
            get
                { return m_strName; }
            }

        /// <summary>
        /// User description property.
        /// </summary>
        public virtual string UserDescription
            {
            get
                { return m_strDescription; }
            }
        }
    }
