/*
 * Creates an ILogin from a URL and a locale string.
 */
namespace Galtarix.RENLETEC.Login.LoginCommon
{
	[System.CLSCompliant(true)]
	public interface ILoginFactory
	{
		ILogin MakeLogin( string strURL, string strLocale );
	}
}
