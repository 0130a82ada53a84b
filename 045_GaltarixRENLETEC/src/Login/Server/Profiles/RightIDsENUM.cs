/*
 * Explicit int values fix each right's number, from 1 to 5.
 */
using System;

namespace Galtarix.RENLETEC.Login.Server.Profiles
{
	[CLSCompliant(true)]
	public enum RightIDsENUM : int
	{
		AdminRight = 1,
		UtilityRight = 2,
		ProfilesRight = 3,
		BatchEditRight = 4,
		TrackingRight = 5
	}
}
