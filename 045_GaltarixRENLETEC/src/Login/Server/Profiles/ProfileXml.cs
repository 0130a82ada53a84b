/*
 * Turns a catalog DataElement fetched through IBatchCat into User objects. GetNewFile must succeed
 * first: it stores the catalog and rebuilds three hashtables that map a profile primary key to its
 * module unique IDs, batch class elements and right IDs. GetUsersEnumerator then builds one User
 * per User element. Each User merges the rights of its own profile with those of every group
 * profile it belongs to. Catalog lookups that throw ChildNotFoundException are rethrown as
 * ServerXmlException wrapping the original.
 */
using System;
using System.Collections;
using Galtarix.RENLETEC.Xml;


namespace Galtarix.RENLETEC.Login.Server.Profiles
    {
    internal class ProfileXml
        {
        /// <summary>
        /// Null until the first GetNewFile that gets a catalog. AreProfilesEnabled and
        /// GetUsersEnumerator dereference it, so they need that call first.
        /// </summary>
        private Galtarix.RENLETEC.Xml.DataElement m_oCatalog;
        private IBatchCat m_oBatchCat;
        // Hashtable with (ProfilePrimKey, BatchClassDataelement) 
        private Hashtable m_oBatchClassDataelementHash = new Hashtable();
        // Hashtable with (ProfilePrimKey, ModuleUniqueID) 
        private Hashtable m_oModuleUniqueIdHash = new Hashtable();
        // Hashtable with (ProfilePrimKey, RightID) 
        private Hashtable m_oRightIdHash = new Hashtable();

        /// <summary>
        /// Stores only the source; no catalog is fetched here.
        /// </summary>
        internal ProfileXml(IBatchCat oBatchCat)
            {
            m_oBatchCat = oBatchCat;
            }

        /// <summary>
        /// First checks the timestamp of the xml and fetches the new xml
        /// from the database if the timestamp has changed.
        /// </summary>
        public virtual bool GetNewFile(ref DateTime dtmLastUpdated)
            {
            using (Galtarix.RENLETEC.Log.KdbLog myLog = new Galtarix.RENLETEC.Log.KdbLog())
				{
				// Starting value handed by ref to GetUPRElement alongside the caller's last
				// timestamp. It reaches the caller only if a new catalog comes back.
				DateTime dtmNewUpdated = DateTime.Now;
				DataElement newCatalog = m_oBatchCat.GetUPRElement(dtmLastUpdated, ref dtmNewUpdated);
				// Null means no new catalog, so the stored catalog, the hashtables and
				// dtmLastUpdated are all left unchanged.
				if (newCatalog == null)
					{
					return false;
					}

				// The catalog is replaced before the hashtables are rebuilt. A throw in the steps
				// below leaves the new catalog with the old hashtables and does not advance
				// dtmLastUpdated.
				m_oCatalog = newCatalog;

				// Some of the actions below are done here (in preparation)
				// instead of within the GetUser method for performance
				// reasons (the expensive thing is creating a Hashtable for
				// each call to GetUser, otherwise GetUser is pretty cheap).
				int nRightType_BatchDefID = GetRightType("BatchDefID");
				// Each GetRightType call scans RightTableTypes and throws if the name is absent,
				// so the catalog must list all three table names.
				int nRightType_Process = GetRightType("Process");
				int nRightType_Rights = GetRightType("Rights");

				Hashtable htBatchClassDataElements = null;

				IEnumerator iRelationships = null;
				try
					{
					iRelationships =
						m_oCatalog.FindChildElementByName("Relationships",
						true).FindChildElementsByName("Relationship", true);
					// Keyed by BatchDefID, so relationships of the batch class type can be turned
					// into their elements below.
					htBatchClassDataElements = GetBatchClasses();
					}
				catch (ChildNotFoundException childNotFoundExc)
					{
					throw new ServerXmlException(this, childNotFoundExc);
					}

				int nProfilePrimaryKey = 0;
				int nRightTablePrimaryKey = 0;
				int nRightTableType = 0;
				DataElement oRelationship = null;
				DataElement oBatchClassDataElement = null;
				// Rebuilt from scratch on each refresh; without clearing, rights from older
				// catalogs would pile up under the same profile keys.
				m_oModuleUniqueIdHash.Clear();
				m_oBatchClassDataelementHash.Clear();
				m_oRightIdHash.Clear();
				// Each Relationship ties one profile key to one right row, and its type selects
				// the hashtable. Types that match none of the three are skipped. Example: if
				// RightTableType equals the Process type and RightTablePrimaryKey is 7, the
				// UniqueID of the Process with ProcessID 7 is stored under that ProfilePrimaryKey.
				while (iRelationships.MoveNext())
					{
					oRelationship = (DataElement)iRelationships.Current;
					nProfilePrimaryKey = oRelationship.GetIntAttribute("ProfilePrimaryKey");
					nRightTablePrimaryKey = oRelationship.GetIntAttribute("RightTablePrimaryKey");
					nRightTableType = oRelationship.GetIntAttribute("RightTableType");
					if (nRightTableType == nRightType_Process)
						{
						// GetModuleUniqueId throws when no Process matches, which aborts the whole
						// refresh.
						AddRightToHash(m_oModuleUniqueIdHash, nProfilePrimaryKey,
							GetModuleUniqueId(nRightTablePrimaryKey));
						}
					else
						if (nRightTableType == nRightType_BatchDefID)
						{
						oBatchClassDataElement = (DataElement)htBatchClassDataElements[nRightTablePrimaryKey];
						// A batch class key not listed under BatchClassIDs is dropped without
						// error.
						if (oBatchClassDataElement != null)
							{
							AddRightToHash(m_oBatchClassDataelementHash, nProfilePrimaryKey,
								oBatchClassDataElement);
							}
						}
						else
							if (nRightTableType == nRightType_Rights)
							{
							// Stores the key itself as a boxed int; User later unboxes it with an
							// (int) cast.
							AddRightToHash(m_oRightIdHash, nProfilePrimaryKey, nRightTablePrimaryKey);
							}
					}

				// Advanced only after every hashtable is rebuilt, so the caller's timestamp
				// reflects a complete refresh.
				dtmLastUpdated = dtmNewUpdated;

				return true;
            }
		}

        /// <summary>
        /// Checks the flag for enabled profiles.
        /// </summary>
        public virtual bool AreProfilesEnabled()
            {
            DataElement oKGlobal = null;

            try 
                {
                // A catalog without KGlobal makes this throw ServerXmlException.
                oKGlobal =
                    m_oCatalog.FindChildElementByName("KGlobal", true);
                }
            catch (ChildNotFoundException childNotFoundExc)
                {
                throw new ServerXmlException(this, childNotFoundExc);
                }

            return oKGlobal.GetBooleanAttribute("EnableUserProfiles");
            }
        
        /// <summary>
        /// Returns an enumerator that contains an enumeration of users.
        /// </summary>
        public virtual IEnumerator GetUsersEnumerator()
            { 
            try 
                {
                IEnumerator iUsers =
                    m_oCatalog.FindChildElementByName("Users",
                    true).FindChildElementsByName("User", true);

                // Every User is built up front, so the returned enumerator walks a finished list
                // and reads no catalog data while moving.
                IList alUsers = new ArrayList();
                while (iUsers.MoveNext())
                    {
                    alUsers.Add(GetUser((DataElement)iUsers.Current));
                    }

                return alUsers.GetEnumerator();
                }
            catch (ChildNotFoundException childNotFoundExc)
                {
                throw new ServerXmlException(this, childNotFoundExc);
                }
            }
            
        private User GetUser(DataElement oUserElement)
            {
            ArrayList oalProfPrimKeys = GetProfPrimKeys(oUserElement);
            // Decoded from char codes but not decrypted. User.ValidatePassword compares it with
            // the EncryptStringAscii form of the typed password.
            string strPassword =
                AscentEncryption.CharCodesToString(oUserElement.GetStringAttribute("Pwd"));

            // Each of the three lists merges the rights of the user's own profile key and all of
            // its group keys, with duplicates removed.
            return
                new User(strPassword, oUserElement.GetStringAttribute("UserID"),
                oUserElement.GetStringAttribute("Name"),
                oUserElement.GetStringAttribute("Description"),
                GetRightsArrayList(m_oModuleUniqueIdHash, oalProfPrimKeys),
                GetRightsArrayList(m_oBatchClassDataelementHash, oalProfPrimKeys),
                GetRightsArrayList(m_oRightIdHash, oalProfPrimKeys));
            }

        // Given the right table name, find the right type name
        // using the RightTableTypes.
        private int GetRightType(string strRightTableName)
            {
            // Matching ignores case through ToUpper, and the first match wins. If nothing matches,
            // the exception carries the requested name as the missing child.
            IEnumerator iRightTableTypes = null;
            try 
                {
                iRightTableTypes =
                    m_oCatalog.FindChildElementByName("RightTableTypes",
                    true).FindChildElementsByName("RightTableType", true);
                }
            catch (ChildNotFoundException childNotFoundExc)
                {
                throw new ServerXmlException(this, childNotFoundExc);
                }

            DataElement oRightTableType = null;
            string strTableName = "";
            while (iRightTableTypes.MoveNext())
                {
                oRightTableType = (DataElement)iRightTableTypes.Current;
                strTableName = oRightTableType.GetStringAttribute("Table_Name");
                if (strTableName.ToUpper().Equals(strRightTableName.ToUpper()))
                    {
                    return oRightTableType.GetIntAttribute("RightTableType");
                    }
                }

            throw new ServerXmlException(this, 
                new ChildNotFoundException(
                "RightTableTypes", strRightTableName));
            }

        /// <summary>
        /// Linear scan of Processes on each call. It runs once per Process relationship, so a
        /// refresh costs roughly relationships times processes.
        /// </summary>
        private string GetModuleUniqueId(int nProcessId)
            {
            IEnumerator iProcess = null;
            try 
                {
                iProcess =
                    m_oCatalog.FindChildElementByName("Processes",
                    true).FindChildElementsByName("Process", true);
                }
            catch (ChildNotFoundException childNotFoundExc)
                {
                throw new ServerXmlException(this, childNotFoundExc);
                }

            DataElement oProcess = null;
            while (iProcess.MoveNext())
                {
                oProcess = (DataElement)iProcess.Current;
                if (nProcessId == oProcess.GetIntAttribute("ProcessID"))
                    {
                    return oProcess.GetStringAttribute("UniqueID");
                    }
                }

            throw new ServerXmlException(this, 
                new ChildNotFoundException(
                "Process", nProcessId.ToString()));
            }

        // Use to put a new item in one of the hashtables
        // m_oModuleUniqueIdHash, m_oBatchClassDataelementHash, m_oRightIdHash
        // as can be seen, the first arg is the hashtable to be used and the
        // 2nd is the key and the last arg is the object.
        private void AddRightToHash(Hashtable oHash, 
            int nProfilePrimaryKey, object oRightID)
            {
            // Creates the list the first time a profile key is seen. Duplicates are kept here and
            // removed later in GetRightsArrayList. Hashtable compares boxed ints by value, so any
            // boxed int with the same value finds the list.
            ArrayList oalRightIDs = (ArrayList)oHash[nProfilePrimaryKey];
            if (oalRightIDs == null)
                {
                oalRightIDs = new ArrayList();
                oHash[nProfilePrimaryKey] = oalRightIDs;
                }

            oalRightIDs.Add(oRightID);
            }

        /// <summary>
        /// Returns the user's own key first, then group keys in catalog order. Example: a user with
        /// profile 5 and MemberUsers (5→12), (8→12), (5→20) yields [5, 12, 20]. All MemberUsers are
        /// scanned for each user.
        /// </summary>
        private ArrayList GetProfPrimKeys(DataElement oUserElement)
            {
            ArrayList oalProfPrimKeys = new ArrayList();

            // First add the user's own profile
            int nUserProfPrimKey =
                oUserElement.GetIntAttribute("ProfilePrimaryKey");
            oalProfPrimKeys.Add(nUserProfPrimKey);

            // Now iterate through all the memberships for this user
            IEnumerator iMemberUsers = null;
            try 
                {
                iMemberUsers =
                    m_oCatalog.FindChildElementByName("MemberUsers",
                    true).FindChildElementsByName("MemberUser", true);
                }
            catch (ChildNotFoundException childNotFoundExc)
                {
                throw new ServerXmlException(this, childNotFoundExc);
                }

            DataElement oMemberUser = null;
            while (iMemberUsers.MoveNext())
                {
                oMemberUser = (DataElement)iMemberUsers.Current;
                // If the membership element has "our" user profile 
                // primary key, add the groups' primary key.
                if (oMemberUser.GetIntAttribute("UserProfilePrimaryKey")
                    == nUserProfPrimKey)
                    {
                    oalProfPrimKeys.Add
                        (oMemberUser.GetIntAttribute("GroupProfilePrimaryKey"));
                    }
                }

            return oalProfPrimKeys;
            }

        /// <summary>
        /// Merges lists in key order and drops repeats by Equals, which compares boxed ints and
        /// strings by value. Example: hash {5:[1,2], 12:[2,3]} with keys [5,12] gives [1,2,3]. A
        /// key with no entry adds nothing.
        /// </summary>
        private ArrayList GetRightsArrayList
            (Hashtable oHash, ArrayList oalProfPrimKeys)
            {
            ArrayList oalRights = new ArrayList();
            ArrayList oalGroupRights = null;
            object oRightID = null;
            for (int i = 0; i < oalProfPrimKeys.Count; i++)
                {
                oalGroupRights = (ArrayList)oHash[oalProfPrimKeys[i]];
                if (oalGroupRights != null)
                    {
                    // Iterate through the rights and add them unless already added.
                    for (int j = 0; j < oalGroupRights.Count; j++)
                        {
                        oRightID = oalGroupRights[j];
                        if (!oalRights.Contains(oRightID))
                            {
                            oalRights.Add(oRightID);
                            }
                        }
                    }
                }

            return oalRights;
            }

        private Hashtable GetBatchClasses()
            {
            // Unlike the other lookups, this one passes no second argument and checks for null
            // instead of catching ChildNotFoundException.
            Galtarix.RENLETEC.Xml.DataElement oBCIDs =
                m_oCatalog.FindChildElementByName("BatchClassIDs");

            if (oBCIDs != null)
                {
                IEnumerator iEnumBatchClassID =
                    oBCIDs.FindChildElementsByName("BatchClassID");
                Hashtable htBCIDs = new Hashtable();
                DataElement oBatchClassID = null;
                while (iEnumBatchClassID.MoveNext())
                    {
                    oBatchClassID = (DataElement)iEnumBatchClassID.Current;
                    htBCIDs[oBatchClassID.GetIntAttribute("BatchDefID")] = oBatchClassID;
                    }
                return htBCIDs;
                }
            else
                {
                // Without BatchClassIDs the table is empty, so GetNewFile drops every batch class
                // relationship. In the branch above, a repeated BatchDefID keeps the last element.
                return new Hashtable();
                }
            }
        }
    }
