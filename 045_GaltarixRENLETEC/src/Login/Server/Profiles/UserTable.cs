using System;

using Galtarix.RENLETEC;
using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.Xml;
using Galtarix.RENLETEC.Strings;
using Galtarix.RENLETEC.Login.LoginCommon;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	[CLSCompliant(true)]
	public class UserTable
	{
		private bool m_bProfileEnabled = false;
		private Galtarix.RENLETEC.Strings.InsensitiveHash m_oUserHash = new Galtarix.RENLETEC.Strings.InsensitiveHash();
		/// <summary>
		/// Tick zero means nothing has been loaded yet, so the first call always asks for the full
		/// profile file.
		/// </summary>
		private DateTime m_dtmLastUpdated = new DateTime(0);
		private IBatchCat m_oBatchCat;

		public UserTable(IBatchCat oBatchCat)
		{
			m_oBatchCat = oBatchCat;
		}

		/// <summary>
		/// Throws InvalidLoginException for an unknown user or bad password, and NoAccessException
		/// only once the password has passed.
		/// </summary>
		public virtual IUserProfileInfo ValidateLogin( string strUserID, string strPassword, string strModuleUniqueId )
		{
			IUserProfileInfo oUPI;

			lock (this)
			{
				// Locks are re-entrant on the same thread, so this inner lock adds nothing beyond
				// the outer one.
				lock (this)
				{
					/// 
					/// In order to guarantee that the table is current, 
					/// it can only be updated inside a lock.
					/// 
					this.UpdateUPR();

					/// 
					/// Now that the table is current, we can find the user and 
					/// check their password and rights.
					/// 
					oUPI = (IUserProfileInfo) m_oUserHash.Get(strUserID);
					// An unknown user and a wrong password raise the same exception, so the caller
					// cannot tell them apart.
					if (oUPI == null || !oUPI.ValidatePassword( strPassword ) )
					{
						throw new InvalidLoginException(this);
					}
					else if (!oUPI.ValidateModule( strModuleUniqueId ) )
					{
						throw new NoAccessException(this);
					}
				}
			}

			return oUPI;
		}

		public virtual IUserProfileInfo GetProfileInfoForUser( string strUserId )
		{
			lock (this)
			{
				/// 
				/// In order to guarantee that the table is current, 
				/// it can only be updated inside a lock.
				/// 
				this.UpdateUPR();

				// Returns null for an unknown user; the user ID lookup ignores case.
				IUserProfileInfo result = (IUserProfileInfo) m_oUserHash.Get(strUserId);

				return result;
			}
		}

		public virtual bool IsProfilesFeatureEnabled()
		{
			lock (this)
			{
				/// 
				/// In order to guarantee that the table is current, 
				/// it can only be updated inside a lock.
				/// 
				this.UpdateUPR();

				return m_bProfileEnabled;
			}
		}

		public DateTime GetLastUpdate()
		{
			lock (this)
			{
				return m_dtmLastUpdated;
			}
		}

		/// <summary>
		/// Callers already hold the lock; the timestamp is passed by ref so GetNewFile can advance
		/// it.
		/// </summary>
		private void UpdateUPR()
		{
			lock (this)
			{
				ProfileXml oProfileXml = new ProfileXml(m_oBatchCat);

				// Call ProfileXml.GetNewFile which will determine if the file needs to
				// be updated.  If it is true, then we need to update our user table.

				if ( oProfileXml.GetNewFile(ref m_dtmLastUpdated) == true )
				{
					// When profiles are off the return below keeps the old user hash, so lookups
					// can still find users from an earlier load.
					m_bProfileEnabled = oProfileXml.AreProfilesEnabled();

					// If profiles aren't enabled current, there is not reason to
					// record any users or rights... so we'll punt!!!
					if (!m_bProfileEnabled)
						return;

					// Free and re-create our user hash.
					m_oUserHash = new InsensitiveHash();

					// Get the Users Enumerator and populate the user hash table
					// with User Profile information
					System.Collections.IEnumerator enumUsers = oProfileXml.GetUsersEnumerator();
					while (enumUsers.MoveNext())
					{
						User u = (User) enumUsers.Current;

						// The Put action overwrites any old, valid data in the table...
						// so we use the put action to update our class members.
						m_oUserHash.Put( u.UserID, new AutoSynchUserProfile(this, u) );
					}
				}
			}
		}


		/// <summary>
		/// Wraps a User and refreshes it from the table before every member call, so a long-held
		/// profile picks up reloaded data.
		/// </summary>
		internal class AutoSynchUserProfile: IUserProfileInfo
		{
			private UserTable m_oUserTable;
			internal User m_oUserProfileInfo;
	
			internal AutoSynchUserProfile(UserTable oUserTable, User oUserProfileInfo)
			{
				m_oUserTable = oUserTable;
				m_oUserProfileInfo = oUserProfileInfo;
			}

			public virtual IUserProfileInfo GetUserProfileInfo()
			{
				return m_oUserProfileInfo;
			}

			private void UpdateIfNeeded()
			{
				lock(m_oUserTable)
				lock(this)
				{
					try
					{
						// Re-entering the table may reload it and swaps in the current User for
						// this ID; if the user is gone, the old data stays.
						AutoSynchUserProfile oASUP = (AutoSynchUserProfile)m_oUserTable.GetProfileInfoForUser( m_oUserProfileInfo.UserID );
						if (oASUP != null)
							m_oUserProfileInfo = (User) oASUP.GetUserProfileInfo();
					}
					catch (KfxException) { /*do nothing*/ }
				}
			}

			#region IUserProfileInfo Members

			public virtual bool ValidateModule(string strModuleUniqueId)
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.ValidateModule(strModuleUniqueId );
			}

			public virtual bool ValidateBatchClass(int nBatchClassId)
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.ValidateBatchClass( nBatchClassId );
			}

			public virtual bool ValidatePassword(string strPassword)
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.ValidatePassword( strPassword );
			}

			public virtual int[] GetRights()
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.GetRights();
			}

			public virtual System.Collections.Hashtable GetBatchClasses()
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.GetBatchClasses();
			}

			public virtual System.Collections.Hashtable GetBatchClasses(bool bExcludeNonPublished, bool bExcludeDeleted)
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.GetBatchClasses(bExcludeNonPublished, bExcludeDeleted);
			}


			public virtual string[] GetModules()
			{
				this.UpdateIfNeeded();
				return m_oUserProfileInfo.GetModules();
			}

			public virtual string UserID
			{
				get
				{
					this.UpdateIfNeeded();
					return m_oUserProfileInfo.UserID;
				}
			}

			public virtual string UserName
			{
				get
				{
					this.UpdateIfNeeded();
					return m_oUserProfileInfo.UserName;
				}
			}

			public virtual string UserDescription
			{
				get
				{
					this.UpdateIfNeeded();
					return m_oUserProfileInfo.UserDescription;
				}
			}

			#endregion
		}
	}
}
