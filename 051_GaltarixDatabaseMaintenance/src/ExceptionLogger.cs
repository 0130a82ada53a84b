/*
 * Writes an exception's message and stack trace to the capture log, tagged with the current
 * process name.
 */
using System;
using System.Diagnostics;
using Galtarix.RENLETEC.Log;

namespace Galtarix.DatabaseMaintenance
{
    class ExceptionLogger
    {
        internal ExceptionLogger()
        { 
        }

        public void WriteLog( Exception ex )
        {
            // Any failure while logging is swallowed, so reporting an error never raises a new
            // one.
            try
            {
                CaptureLog oAscentLog = new CaptureLog();
                oAscentLog.SetAppInfo(Process.GetCurrentProcess().ProcessName, string.Empty);
                string strFileName;
                StackFrame oFrame;
                StackTrace oStack = new StackTrace();
                // Frame 0 is WriteLog itself, so the file and line recorded point here, not to
                // where the exception arose; the file name is null when no debug symbols are
                // found.
                oFrame = oStack.GetFrame( 0 );
                strFileName = oFrame.GetFileName();

                oAscentLog.LogError( strFileName,
                                     oFrame.GetFileLineNumber(),
                                     0,
                                     0,
                                     0,
                                     0,
                                     ex.Message,
                                     ex.StackTrace, 
                                     "" );
            }
            catch
            {
            }
        }
    }
}
