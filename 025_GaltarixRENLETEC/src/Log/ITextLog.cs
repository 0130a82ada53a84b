using System;

namespace Galtarix.RENLETEC.Log
{
    /// <summary>
    /// A text log: keeps or writes lines and exceptions.
    /// </summary>
    [CLSCompliant(true)]
    public interface ITextLog
    {
        string[] GetLogLines(int nStart, int nEnd);
        void UpdateLog(string strLogMessage);
        void UpdateLog(Exception oExc);
    }
}
