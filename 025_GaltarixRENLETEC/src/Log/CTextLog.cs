using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Threading;

namespace Galtarix.RENLETEC.Log
{

	/// <summary>Implementation of the Log utility that writes to a text file </summary>
    [CLSCompliant(true)]
    public class CTextLog : ITextLog
    {

        private const int cm_nLastLinesMaxSize = 500;
        private const int cm_nUseAltLogMinutes = 10;

        private string m_strPrefix;
        private string m_strFilePath;
        private string m_strAltPath;

        private DateTime m_UseAltLogUntilDateTime;

        internal LastLinesList m_oLastLinesVector = new LastLinesList();

        private int m_nRetryCount;
        private int m_nRetryInterval = 100;

        protected bool m_bUseUnderscoreInname = true;

        internal class LastLinesList : ArrayList
        {
            /// <summary>
            /// When the list passes 500 lines, the oldest 250 are dropped, so it settles between
            /// 251 and 500 lines.
            /// </summary>
            private void TrimSize()
            {
                if (this.Count > cm_nLastLinesMaxSize)
                {
                    // get rid of 1/2
                    for (int i = 0; i < (cm_nLastLinesMaxSize / 2); i++)
                        this.RemoveAt(0);
                }
            }
            public void AddLine(string strLine)
            {
                base.Add(strLine);
                TrimSize();
            }
        }


        /// <summary>Return the retained log lines in the given range and reset the retained lines</summary>
        public string[]  GetLogLines(int nStart, int nEnd)
        {
            // The array is sized to the full count, not to the range. Slots past nEnd - nStart
            // stay null.
            string[] strLinesArray =  new string[this.m_oLastLinesVector.Count];

            this.m_oLastLinesVector.CopyTo(nStart, strLinesArray, 0, nEnd - nStart);
            // Reading the lines also clears them, so each retained line is handed out only once.
            this.m_oLastLinesVector = new LastLinesList();

            return strLinesArray;
        }

        /// <summary>Default constructor for a log that will write to C:\ERR[yyMM].txt</summary>
        public CTextLog()
        {
            // C:\Program Files is difficult for windows 9x users to find
            // use the root drive instead
            SetLogFile(@"C:\ERR");
        }
	
        /// <summary>Initialize a new instance with the specified output file</summary>
        public CTextLog(String strFileName)
        {
            // SetLogFile will parse the name into a file path and name
            SetLogFile(strFileName);
        }
        
		/// <summary>Initialize a new instance with the specified output file path</summary>
        public CTextLog(string strFilePath, string strAltPath, string strPrefix)
        {
            this.m_strFilePath = strFilePath;
            this.m_strAltPath = strAltPath;
            this.m_strPrefix = strPrefix;
        }
		
		#region public properties
		/// <summary>Gets a value indicating whether log names produced by build 2+ use underscore</summary>
        public bool UseUnderscoreInName
        {
            get { return this.m_bUseUnderscoreInname; }
        }

		/// <summary>Gets or sets the number of times to retry writing a log line</summary>
        /// <qualifiedOldName>DorvolinAx.clTextLog::nRetryCount</qualifiedOldName>
        public int RetryCount
        {
            get { return this.m_nRetryCount; }
            set { this.m_nRetryCount = value; }
        }
		/// <summary>Gets or sets the amount of time to delay between retries</summary>
        /// <qualifiedOldName>DorvolinAx.clTextLog::nRetryInterval</qualifiedOldName>
        public int RetryInterval
        {
            get { return this.m_nRetryInterval; }
            set { this.m_nRetryInterval = value; }
        }
 		#endregion
       
        /// <summary>Update the log with the specified message</summary>
        public virtual void UpdateLog(string strLogMessage)
        {
            string strHeader = MakeHeader();
            strLogMessage = strHeader + strLogMessage;

            this.m_oLastLinesVector.AddLine(strLogMessage);

            WriteLogLine(strLogMessage);
        }
		
		/// <summary>Update the log with the specified exception message</summary>
        public virtual void UpdateLog(Exception oExc)
        {
            UpdateLog(oExc.ToString());
        }
        
        /// <summary>Set the log file name</summary>
        public virtual void SetLogFile(string strFileName)
        {
            // An empty name clears both the path and the prefix instead of failing inside Path.
            if (strFileName.Length == 0)
            {
                this.m_strFilePath = "";
                this.m_strPrefix = "";
                return;
            }

            // calc these only once..
            this.m_strFilePath = Path.GetDirectoryName(strFileName);
            this.m_strPrefix = Path.GetFileName(strFileName);
        }
        
        /// <summary>Return the log file name to use</summary>
        public virtual string GetLogFileBaseName()
        {
            // Output looks like ERR_2403.txt for prefix ERR in March 2024. A new file starts each
            // month.
            return String.Format("{0}{1}{2}.txt", this.m_strPrefix, UseUnderscoreInName ? "_" : "", DateTime.Now.ToString("yyMM"));
        }

        /// <summary>Write the given line to the log file</summary>
        public virtual void WriteLogLine(string strLogMessage)
        {
            // After the main folder fails, every write goes to the alternate folder for 10 minutes
            // without retrying the main one.
            bool bUseAlt = false;

            // use alt during the cool down interval...
            if ( DateTime.Now < this.m_UseAltLogUntilDateTime )
                bUseAlt = true;

            // try and update main log
            if ( ! bUseAlt && ! UpdateLog(this.m_strFilePath, strLogMessage) )
            {
                bUseAlt = true;
                this.m_UseAltLogUntilDateTime = DateTime.Now.AddMinutes(cm_nUseAltLogMinutes);
            }

            // update alt log..
            if ( bUseAlt && this.m_strAltPath != null )
                UpdateLog(this.m_strAltPath, strLogMessage);

        }

        
        /// <summary>Create and opens a log file in write mode</summary>
        private StreamWriter MakeLog(string strPath)
        {
            string strFileName = Path.Combine(strPath, GetLogFileBaseName());

            // ensure the directory exists
            Directory.CreateDirectory(strPath);

            // create the log..
            return new StreamWriter(strFileName, true, System.Text.Encoding.Unicode);
        }

        /// <summary>
        /// The lock is static, so all CTextLog instances in the process write one line at a time.
        /// </summary>
        static private object sm_oLock = new object(); // lock primitive..
        /// <summary>Create the log line prefix with time, threadid and extra user specified info</summary>
        protected virtual string MakeHeader() 
        {
            StringBuilder oHeader = new StringBuilder();

            oHeader.AppendFormat("{0},{1}, ", DateTime.Now, Thread.CurrentThread.ManagedThreadId);
            return oHeader.ToString();
        }

        /// <summary>Update the log on path strFile with strLine and retry if necessary</summary>
        private bool UpdateLog(string strFile, string strLine)
        {
            // return value indicates success/fail
            bool bResult;
            object o;
            // The file is reopened and closed for each line, so other processes can rotate or read
            // it between writes.
            lock (o = sm_oLock) // use local variable to acquire lock to live through the function
            {
                bResult = false;

                // The bound is <=, so RetryCount 10 means up to 11 attempts.
                for (int i = 0; i <= this.RetryCount && ! bResult; i++)
                {
                    try
                    {
                        // create the log file..
                        using (StreamWriter oFile = MakeLog(strFile))
                        {
                            // write the line
                            oFile.WriteLine(strLine);
                            bResult = true;
                        }
                    }
                    catch (Exception )
                    {
                        // if delay fails - too bad we will carry on anyway
                        Thread.Sleep(this.RetryInterval);
                    }
                }

            }//lock (oFile)...

            return bResult;
        }
    }

}
