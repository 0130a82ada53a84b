/*
 * Registers the Windows service with the installer framework: it runs under LocalSystem, starts
 * automatically and gets a display name built from product tokens, and on Windows NT 6 and later
 * it also depends on CryptSvc. ACServiceRes holds the resource names and the resource set that
 * ACServiceImp formats its log messages from.
 */
using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.Resources;
using System.Timers;
using System.ServiceProcess;

using Galtarix.RENLETEC.Error;

namespace Galtarix.ACService
{
	[RunInstaller(true)]
	public class ACServiceInstaller : System.Configuration.Install.Installer
	{ 
		private ServiceProcessInstaller m_oServiceProcessInstaller;
		private ServiceInstaller m_oServiceInstaller;
		private System.ComponentModel.Container components;

		public ACServiceInstaller()
		{
			InitializeComponent();
			// Runs after InitializeComponent, which must create m_oServiceInstaller first.
			m_oServiceInstaller.DisplayName = KfxResourceManager.ReplaceProductTokens(@"{ProductName} Service");

			if (Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major >= 6)
			{
				m_oServiceInstaller.ServicesDependedOn = new string[] { "CryptSvc" };
			}
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			m_oServiceProcessInstaller = new System.ServiceProcess.ServiceProcessInstaller();
			m_oServiceInstaller = new System.ServiceProcess.ServiceInstaller();

			// 
			// serviceProcessInstaller1
			// 
			m_oServiceProcessInstaller.Account = System.ServiceProcess.ServiceAccount.LocalSystem;
			m_oServiceProcessInstaller.Password = null;
			m_oServiceProcessInstaller.Username = null;
			// 
			// serviceInstaller1
			// 
			m_oServiceInstaller.ServiceName = "Ascent Capture Service";
			m_oServiceInstaller.StartType = System.ServiceProcess.ServiceStartMode.Automatic;
			// 
			// ProjectInstaller
			// 
			this.Installers.AddRange(new System.Configuration.Install.Installer[] {
																					  this.m_oServiceProcessInstaller,
																					  this.m_oServiceInstaller});
		}
		#endregion
	}

	public class ACServiceRes : KfxResourceManager
	{
		public const string cm_strStartSuccess = "StartSuccess";
		public const string cm_strStopSuccess = "StopSuccess";
		public const string cm_strCannotOpenPort = "CannotOpenPort";
		public const string cm_strCannotFindClass = "CannotFindClass";
		public const string cm_strInterfaceNotImplemented = "InterfaceNotImplemented";
		public const string cm_strDisplayName = @"{ProductName} Service";
		public ACServiceRes() : base("Galtarix.ACService.ACServiceRes")
		{
		}
	}
}
