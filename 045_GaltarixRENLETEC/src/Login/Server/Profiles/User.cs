/*
 * Holds one user's login data as built by ProfileXml and answers checks against it: password,
 * module access, batch class access and rights. The constructor copies the merged ArrayLists into
 * its own arrays and a hashtable keyed by BatchDefID, so later changes to those lists do not reach
 * it; the DataElements themselves are shared. GetRights and GetModules return the internal arrays,
 * so writes by a caller change this user.
 */
using System;
using System.Collections;


namespace Galtarix.RENLETEC.Login.Server.Profiles
    {
    // A user knows its password, userID, name, description,
    // module access, rights and batch class access.
    internal class User : IUserProfileInfo
        {
        private string m_strPassword;
        private string m_strUserID;
        private string m_strUserName;
        private string m_strUserDescription;
        private string[] m_strModuleUniqueIDArray;
        // Hashtable of batch class elements allowed by this profile/user
        private Hashtable m_oBatchClassDataelementHash;
        private int[] m_oRightIDArray;

        public User(string strPassword, string strUserID, string strUserName,
            string strUserDescription, ArrayList oModuleUniqueIDArrayList,
            ArrayList oBatchClassDataelementArrayList, ArrayList oRightIDArrayList)
            {
            m_strPassword = strPassword;
            m_strUserID = strUserID;
            m_strUserName = strUserName;
            m_strUserDescription = strUserDescription;
            // Each element must be a string, or the cast throws InvalidCastException.
            m_strModuleUniqueIDArray = new string[oModuleUniqueIDArrayList.Count];
            for (int i = 0; i < m_strModuleUniqueIDArray.Length; i++)
                {
                m_strModuleUniqueIDArray[i] = (string)oModuleUniqueIDArrayList[i];
                }
            // Keyed by BatchDefID, so elements with the same ID collapse into one entry.
            m_oBatchClassDataelementHash =
                new Hashtable(oBatchClassDataelementArrayList.Count);
            for (int i = 0; i < oBatchClassDataelementArrayList.Count; i++)
                {
                Galtarix.RENLETEC.Xml.DataElement oBatchClassDataElement =
                    (Galtarix.RENLETEC.Xml.DataElement)oBatchClassDataelementArrayList[i];
                int nBatchClassID =
                    oBatchClassDataElement.GetIntAttribute("BatchDefID");
                m_oBatchClassDataelementHash[nBatchClassID] = oBatchClassDataElement;
                }
            m_oRightIDArray = new int[oRightIDArrayList.Count];
            for (int i = 0; i < oRightIDArrayList.Count; i++)
                {
                // Unboxing needs each element to be a boxed int; any other type throws
                // InvalidCastException.
                m_oRightIDArray[i] = (int)oRightIDArrayList[i];
                }
            }

        /// <summary>
        /// Checks password.
        /// </summary>
        public virtual bool ValidatePassword(string strPassword)
            {
            AscentEncryption oAe = new AscentEncryption();
            // Encrypts the candidate and compares it exactly, case included, with the stored form.
            return (oAe.EncryptStringAscii(strPassword).Equals(m_strPassword));
            }
    
        /// <summary>
        /// Validates module.
        /// </summary>
        public virtual bool ValidateModule(string strModuleUniqueId)
            {
            for (int i = 0; i < m_strModuleUniqueIDArray.Length; i++)
                {
                // The comparison ignores case by uppercasing both sides; a null strModuleUniqueId
                // throws NullReferenceException.
                if (strModuleUniqueId.ToUpper().Equals(m_strModuleUniqueIDArray[i].ToUpper()))
                    {
                    return true;
                    }
                }
            return false;
            }

        /// <summary>
        /// Validates batch clasas.
        /// </summary>
        public virtual bool ValidateBatchClass(int nBatchClassId)
            {
            // The Hashtable indexer returns null for a missing key, so unknown IDs give false
            // rather than throwing.
            return (m_oBatchClassDataelementHash[nBatchClassId] != null);
            }
    
        /// <summary>
        /// Returns array of rights.
        /// </summary>
        public virtual int[] GetRights()
            {
            return m_oRightIDArray;
            }

        /// <summary>
        /// Returns batch classes.
        /// </summary>
        public virtual Hashtable GetBatchClasses()
            {
            // By default, both deleted and never-published batch classes are left out.
            return GetBatchClasses(true, true);
            }
        
        /// <summary>
        /// Returns batch class elements.
        /// </summary>
        public virtual Hashtable GetBatchClasses(bool bExcludeNonPublished, 
            bool bExcludeDeleted)
            {
            Hashtable oHash = new Hashtable(10);
            IEnumerator iEnumBatchClasses = 
                m_oBatchClassDataelementHash.Values.GetEnumerator();
            while (iEnumBatchClasses.MoveNext())
                {
                Galtarix.RENLETEC.Xml.DataElement oBatchClassIdElement =
                    (Galtarix.RENLETEC.Xml.DataElement)iEnumBatchClasses.Current;

                int nBatchClassID =
                    oBatchClassIdElement.GetIntAttribute("BatchDefID");
                
                // An element is kept when it is not deleted or deleted ones are allowed, and it
                // has a non-empty LastPublished or unpublished ones are allowed. Example: Deleted
                // true with LastPublished "x" is dropped under (true, true) and kept under (true,
                // false).
                if ((!oBatchClassIdElement.GetBooleanAttribute("Deleted") 
                    || !bExcludeDeleted) && 
                    (oBatchClassIdElement.GetStringAttribute("LastPublished")
                    .Length > 0 || !bExcludeNonPublished))
                    {
                    // The value repeats the key, so the table serves as a set of allowed IDs.
                    oHash[nBatchClassID] = nBatchClassID;
                    }
                }
            return oHash;
            }
    
        /// <summary>
        /// Returns modules.
        /// </summary>
        public virtual string[] GetModules()
            {
            return m_strModuleUniqueIDArray;
            }

        /// <summary>
        /// User ID.
        /// </summary>
        public virtual string UserID
            {
            get
                { return m_strUserID; }
            }

        /// <summary>
        /// User name.
        /// </summary>
        public virtual string UserName
            {
            get
                { return m_strUserName; }
            }

        /// <summary>
        /// User description.
        /// </summary>
        public virtual string UserDescription
            {
            get
                { return m_strUserDescription; }
            }
        }
    }
