/*
 * Traces method entry and exit to a file when the KDB section of win.ini turns it on. A caller
 * creates an instance in a using block: the constructor records the calling method, writes a "-->"
 * line and raises a process-wide depth counter, and Dispose lowers the counter and writes a "<--"
 * line with any value given to Return. The depth sets each line's indentation. Every line is
 * written under a named mutex, so other processes using the same name share it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;
using System.Runtime.InteropServices;

namespace Galtarix.RENLETEC.Log
{    
    public class KdbLog: IDisposable
	{
		public static bool Enabled
		{
			get {return sm_bEnable;} 
			set {sm_bEnable = value;}
		}
		public static string FileName
		{
			get {return sm_strFileName;} 
			set {sm_strFileName = value;}
		}
		public KdbLog()
		{
			// Refreshes the static enable flag and file name before anything is traced.
			Init();
			// To get the caller's class and method name, take the caller method call...
			// magic alert: if there is an optimization switch on the compiler, inlining will break this
			try
			{
				// Skipping one frame makes the first frame the caller; the leading "at " of that
				// line is cut off to leave the method signature.
				string strFrameRaw = new StackTrace(1).ToString().Trim();
				// .. the next method call is split up by lines, the pertinent information is in the first one
				string[] strFrames = strFrameRaw.Split('\n');
				if (strFrames.Length > 0)
				{
					// .. strip off the intro and the line and add a much more readable intro
					m_strFunctionName = strFrames[0].Trim().Substring(3);
				}
			}
			catch (Exception e)
			{
				Log(e);
			}
			// Fallback when the stack trace gave no usable frame text.
			if (m_strFunctionName == null || m_strFunctionName.Length == 0)
				m_strFunctionName = new StackFrame(1, true).ToString();
			// Only enabled instances change the depth, which keeps the increment here paired with
			// the decrement in Dispose.
			if (sm_bEnable)
			{
				TraceLine("--> " + m_strFunctionName);
				Interlocked.Increment(ref sm_nFunctionDepth);
			}
		}
		public void Dispose()
		{
			if(sm_bEnable)
			{
				Interlocked.Decrement(ref sm_nFunctionDepth);
				TraceLine("<-- " + m_strFunctionName + ((m_bSetReturn) ? (" return: " + ((m_oReturn == null) ? "null" : m_oReturn.ToString())): ""));
				m_bDisposed = true;
			}
		}
		/// <summary>
		/// Set just before disposing so the exit line shows the value; a null value prints as
		/// "null".
		/// </summary>
		public object Return
		{
			set 
			{
				m_oReturn = value;
				m_bSetReturn = true;
			}
		}
		public void Log(Exception oException)
		{
			if (sm_bEnable)
			{
				Log("EXCEPTION! " + oException.GetType().FullName);
				Log(oException.Message);
				Log(oException.StackTrace);
			}
		}
		public void Log(string strMsg)
		{
			if (sm_bEnable)
			{
				// A log call after Dispose writes a fresh entry line and raises the depth again,
				// so the next Dispose still balances it.
				if (m_bDisposed)
				{
					TraceLine("--> " + m_strFunctionName);
					Interlocked.Increment(ref sm_nFunctionDepth);
					m_bDisposed = false;
					m_oReturn = null;
				}
				TraceLine(strMsg);
			}
		}
		public void LogVariable(string strName, object oVariable)
		{
			if(sm_bEnable)
			{
				Log(new StringBuilder().AppendFormat("{0} = {1}", strName, (oVariable == null) ? "NULL" : oVariable.ToString()).ToString());
			}
		}
		public void Assert(bool bCondition, string strMessage)
		{
			if (sm_bEnable)
			{
				Log(new StringBuilder().AppendFormat("{0} {1}", strMessage, bCondition ? "Passed" : "FAILED").ToString());
			}
		}
		
		private static int GetProfileString(string strAppName, string strKeyName, string strDefault, string strReturn, int nSize)
		{
			return Galtarix.RENLETEC.IO.INIFile.ReadProfileString(Galtarix.RENLETEC.IO.INIFile.WinIniPath, strAppName, strKeyName, strDefault, strReturn, nSize);
		}

		protected internal void TraceLine(string strMsg)
		{
			// Two spaces per level, capped at 20: depth 3 indents 6 spaces, while depth 11 would
			// give 22 and becomes 20.
			int nTabWidth = sm_nFunctionDepth * cm_nTabWidth;
			if (nTabWidth > 20)
				nTabWidth = 20;

            // set the message..
            StringBuilder oLine = new StringBuilder();

            // timestamp
            oLine.Append(DateTime.Now.ToShortDateString());
            oLine.Append(" ");
            oLine.Append(DateTime.Now.ToLongTimeString());

            oLine.Append(": (");
            // The thread's hash code tells interleaved threads apart in the file.
            oLine.Append(Thread.CurrentThread.GetHashCode());
            oLine.Append(")");

            // indentation
			oLine.AppendFormat("{0," + nTabWidth.ToString() + "}", " ");
            // log message
			oLine.Append(strMsg);

			Mutex oLogMutex = null;
			bool bMutexCreated = false;
			int nMutexAttempts = 0;
			try 
			{
				// A newly created mutex is owned at once; otherwise each pass waits up to 500 ms,
				// and the counter stops after five waits, about 2.5 seconds.
				while (! bMutexCreated)
				{
					if (null == oLogMutex)
						oLogMutex = new Mutex(true, "KDBLogMutexObject", out bMutexCreated);
				
					// If the mutex wasn't just created, then we should try to
					// grab a lock
					if (!bMutexCreated )
						bMutexCreated = oLogMutex.WaitOne(new TimeSpan(0, 0, 0, 0, 500), false);

					if (bMutexCreated)
						break;

					if (nMutexAttempts++ > 3)
					{
						// Timed out waiting to log, just bail.
						break;
					}
				}

                WriteFile(oLine.ToString());
			}
			catch (Exception)
			{
			}
			finally 
			{
				// ReleaseMutex throws when this thread does not own the mutex; the empty catch
				// absorbs that.
				try
				{
					oLogMutex.ReleaseMutex();
				}
				catch (Exception)
				{
				}
			}
		}

        private void WriteFile(string strLine)
        {
            FileStream oFileStream = null;
            TextWriter oTextWriter = null;

            try
            {
                int nAttempts = 0;
                // The file is opened unshared, so a concurrent writer makes the open fail with
                // IOException; failures sleep 50 ms and retry, giving up silently after the
                // seventh failed open.
                while (null == oFileStream)
                {
                    try
                    {
                        oFileStream = new FileStream(sm_strFileName, FileMode.Append, FileAccess.Write, FileShare.None);
                    }
                    catch (IOException )
                    {
                        if (nAttempts++ <= 5)
                        {
                            System.Threading.Thread.Sleep(new TimeSpan(0, 0, 0, 0, 50));
                        }
                        else
                        {
                            return;
                        }
                    }
                }

                oTextWriter = new System.IO.StreamWriter(oFileStream);
                oTextWriter.WriteLine(strLine);
            }
            catch (Exception oException)
            {
                // Any other error is reported on the console instead of the trace file.
                Console.WriteLine("Exception writing to KDB: {0}", oException.Message);
                Console.WriteLine(oException.GetType().FullName);
                Console.WriteLine(oException.StackTrace);
            }
            finally
            {
                if (null != oTextWriter)
                {
                    oTextWriter.Flush();
                    oTextWriter.Close();
                }
                if (null != oFileStream)
                {
                    oFileStream.Close();
                }
            }
        }
		protected internal void Init()
		{
			// For efficiency, don't reopen win.ini on every Log instance creation
			try 
			{
				string strWinIniPath = Galtarix.RENLETEC.IO.INIFile.WinIniPath;
				DateTime dtWinIniWrite = File.GetLastWriteTime(strWinIniPath);
				// win.ini is reread only when its last write time differs from the one seen
				// before; MinValue forces the first read.
				if (sm_dtWinIniUpdate == dtWinIniWrite)
					return;
				// Tracing is on only when FILE equals "ON", ignoring case.
				sm_bEnable = 0 == string.Compare(GetWinINISetting("FILE"), "ON", StringComparison.OrdinalIgnoreCase);
				sm_strFileName = GetWinINISetting("FILENAME");
				sm_dtWinIniUpdate = dtWinIniWrite;
			}
			catch
			{
			}
		}
		private static string GetWinINISetting(string strKey)
		{
			// A 512-space buffer is handed to the reader, and its first nReturn characters are
			// kept as the value.
			string strBuffer = new StringBuilder().AppendFormat("{0,512}", " ").ToString();
			int nReturn = GetProfileString("KDB", strKey, "", strBuffer, strBuffer.Length);
			return strBuffer.Substring(0,nReturn);
		}

		protected internal const int cm_nTabWidth = 2;
		/// <summary>
		/// Static, so enabling applies to every instance in the process.
		/// </summary>
		protected internal static bool sm_bEnable = false;
		protected internal static string sm_strFileName;
		protected internal static DateTime sm_dtWinIniUpdate = DateTime.MinValue;
		protected internal string m_strFunctionName;
		protected internal static int sm_nFunctionDepth = 0;
		protected internal bool m_bDisposed = false;
		protected internal bool m_bSetReturn = false;
		protected internal object m_oReturn = null;

    }
}
