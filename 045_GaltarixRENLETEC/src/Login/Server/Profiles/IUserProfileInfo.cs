/*
 * UserTable stores this profile per user ID; at login, a false ValidatePassword raises
 * InvalidLoginException and a false ValidateModule raises NoAccessException.
 */
using System;
using System.Collections;
using Galtarix.RENLETEC.Login.LoginCommon;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	[CLSCompliant(true)]
	public interface IUserProfileInfo
	{
		bool ValidateModule(string strModuleUniqueId);

		bool ValidateBatchClass(int nBatchClassId);

		bool ValidatePassword(string strPassword);

		Hashtable GetBatchClasses(bool bExcludeNonPublished, bool bExcludeDeleted);

		Hashtable GetBatchClasses();

		int[] GetRights();

		string[] GetModules();

		string UserID
		{
			get;
		}

		string UserName
		{
			get;
		}

		string UserDescription
		{
			get;
		}
	}
}
