/*
 * Defines the responses a licensing client may choose after an error.
 */
namespace Galtarix.RENLETEC.ACLicSrv
{
    public enum LicClientErrResponseEnum
    {
        Retry,
        Reconnect,
        RetryNextServer,
        ThrowIfNoAvailableServers,
        Throw,
    }
}
