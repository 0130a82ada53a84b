/*
 * UserTable hands this source to ProfileXml; GetUPRElement takes a last-updated time and also
 * returns a current time through its ref argument.
 */
using System;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	[System.CLSCompliant(true)]
	public interface IBatchCat
	{
		DataElement GetUPRElement(DateTime dtmLastUpdated, ref DateTime dtmCurrent);
		string ChangePassword( string strUserId, string strCurrentPassword, string strNewPassword, string strLocale );
		bool IsPasswordChangeSupported();
		int GetUniqueSessionId();
	}
}
