using System;
using System.ComponentModel;
using System.ServiceProcess;
using System.Resources;
using Galtarix.RENLETEC.Log;

namespace Galtarix.ACService
{
	public class ACService : ServiceBase, IServiceUtil
	{
		private CaptureLog m_oCaptureLog;
		private ACServiceImp m_oACServiceImp;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public ACService()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		// The main entry point for the process
		static void Main()
		{
			System.ServiceProcess.ServiceBase[] ServicesToRun;
		
			ServicesToRun = new System.ServiceProcess.ServiceBase[] { new ACService() };

			System.ServiceProcess.ServiceBase.Run(ServicesToRun);
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.AutoLog = false;
            this.CanShutdown = true;
            this.ServiceName = "Ascent Capture Service";
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


		/// <summary>
		/// Set things in motion so your service can do its work.
		/// </summary>
		protected override void OnStart(string[] args) 
		{
			ServiceInterop.ServiceHandle = this.ServiceHandle;
			ServiceInterop.CurrentState = ServiceState.SERVICE_START_PENDING;
			m_oCaptureLog = new CaptureLog();
			m_oACServiceImp = new ACServiceImp(this);
			System.Threading.ThreadPool.QueueUserWorkItem(state => {
				m_oACServiceImp.Start();
			});
		}
 
		/// <summary>
		/// Stop this service.
		/// </summary>
		protected override void OnStop()
		{
			if(m_oACServiceImp != null)
			{
				m_oACServiceImp.Stop();
				m_oACServiceImp = null;
			}
		}

		/// <summary>
		/// Shutdown this service.
		/// </summary>
		protected override void OnShutdown() 
		{
			OnStop();
		}

		public void WriteCaptureLogEntry(String strSource, int nLine, int nPkg,
								  		 int nErr1, int nErr2, int nErr3,
										 String strMsg1, String strMsg2, String strMsg3)
		{
			m_oCaptureLog.LogError(strSource, nLine, nPkg, nErr1, nErr2, nErr3, strMsg1, strMsg2, strMsg3);
		}
    
		public void WriteEventLogEntryError(String strMessage)
		{
			try
			{
				EventLog.WriteEntry(strMessage, System.Diagnostics.EventLogEntryType.Error);
			}
			catch(Exception e)
			{
				WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
				WriteCaptureLogEntry(@"ACService.WriteEventLogEntryError()", 0, 0, 0, 0, 0, strMessage, "", "");
			}
		}

		public void WriteEventLogEntryInfo(String strMessage)
		{
			try
			{
				EventLog.WriteEntry(strMessage, System.Diagnostics.EventLogEntryType.Information);
			}
			catch(Exception e)
			{
				WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
				WriteCaptureLogEntry(@"ACService.WriteEventLogEntryInfo()", 0, 0, 0, 0, 0, strMessage, "", "");
			}
		}

		public void WriteEventLogEntryWarning(String strMessage)
		{
			try
			{
				EventLog.WriteEntry(strMessage, System.Diagnostics.EventLogEntryType.Warning);
			}
			catch(Exception e)
			{
				WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
				WriteCaptureLogEntry(@"ACService.WriteEventLogEntryWarning()", 0, 0, 0, 0, 0, strMessage, "", "");
			}
		}
	}
}
