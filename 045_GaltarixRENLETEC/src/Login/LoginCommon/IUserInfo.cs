/*
 * Exposes a user's identity as read-only ID, name and description.
 */
using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
{
	[System.CLSCompliant(true)]
	public interface IUserInfo
	{
		string UserId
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
