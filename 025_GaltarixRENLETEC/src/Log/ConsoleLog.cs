/*
 * Writes log messages to standard output through one shared instance, each prefixed with the
 * current thread's name and the time; nothing is retained, so asking for lines always gives an
 * empty array.
 */
using System;
using System.Diagnostics;
using System.Threading;

namespace Galtarix.RENLETEC.Log
{
	#region ConsoleLog
	/// <summary>
	/// A log object that simply write to a console 
	/// </summary>
	/// <qualifiedOldName>DorvolinAx.clConsoleLog.cs</qualifiedOldName>
    [CLSCompliant(true)]
    public class ConsoleLog : ITextLog
	{
        /// <summary>
        /// Private, so callers share the single instance in s_oLog.
        /// </summary>
        private ConsoleLog()
        {
        }

        public string[] GetLogLines(int nStart, int nEnd)
		{
			// NOTE: no lines are stored
			return new string[0];
		}
		
		public void UpdateLog(string strLogMessage)
		{
			PrintHeader();
			Console.Out.WriteLine(strLogMessage);
			Console.Out.Flush();
		}
		/// <summary>
		/// Prints a blank line and then only the exception's stack trace, not its message.
		/// </summary>
		public void UpdateLog(System.Exception oExc)
		{
			PrintHeader();
			Console.Out.WriteLine("");
			Console.Out.WriteLine(oExc.StackTrace);
			Console.Out.Flush();
		}
		private void PrintHeader()
		{
			Console.Out.Write(Thread.CurrentThread.Name + ":" + DateTime.Now + ":");
		}

		public static ITextLog s_oLog = new ConsoleLog();
    }
	#endregion

}
