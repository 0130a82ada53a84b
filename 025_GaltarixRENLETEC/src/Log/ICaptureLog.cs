using System;
using System.Runtime.InteropServices;

namespace Galtarix.RENLETEC.Log
{
    /// <summary>
    /// COM face of CaptureLog: the error log of the capture applications.
    /// </summary>
    [ComVisible(true)]
    [Guid("2F4B8C61-3E0D-4A57-B1C9-8D7E6F5A4B32")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICaptureLog
    {
        void SetAppInfo(string strAppName, string strVersion);
        void LogError(string strSource, int nLine, int nPkg, int nErr1, int nErr2, int nErr3,
                      string strMsg1, string strMsg2, string strMsg3);
        bool IsUserInteractive();
    }
}
