/*
 * Declares the login contract: log in, log out, query status, change password and set locale, with
 * most calls keyed by a module unique ID.
 */
using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
{
	[System.CLSCompliant(true)]
	public interface ILogin
	{
		void Login( string strUserID, string strPassword, string strModuleUniqueId );

		void Logout( string strModuleUniqueId );

		int LoginStatus( string strModuleUniqueId );

		bool IsProfilesFeatureEnabled();

		void ChangePassword( string strUserID, string strCurrentPassword, string strNewPassword, string strModuleUniqueId );

		void SetLocale( string strLocale );
	}
}
