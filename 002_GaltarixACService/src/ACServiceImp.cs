/*
 * Hosts a set of plug-in services inside the Windows service. Start reads enabled entries from the
 * registry, loads each class from an assembly beside this one, and opens the remoting channels
 * that the loaded services' protocols need. It then initializes and starts the services in
 * dependency order and sets the running state. Stop halts them in reverse order and drops the
 * channels. The static service array is state shared with NeedProtocol and ActiveServices, so
 * GetServices must fill it before RegisterChannel runs. When the licensing service starts, a timer
 * pings it every minute; if a ping fails, a restart helper is launched and the process ends.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Reflection;
using System.Resources;
using System.Collections;
using Microsoft.Win32;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Http;
using System.Runtime.Remoting.Channels.Tcp;

using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.Log;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.ACLicClnt;

namespace Galtarix.ACService
{
	
	public class ACServiceImp
	{
		private const string cm_strServiceRegKey = @"Software\Galtarix Image Products\Ascent Capture Service";
		private const string cm_strLSServiceKey = @"Licensing\Licensing Service";
		private const string cm_strLSPingerName = "AcLicSvrPinger";
		/// <summary>
		/// Static, so ActiveServices hands the same array to other code; null before Start, after
		/// Stop, and when loading yields nothing.
		/// </summary>
		private static IAscentCaptureService[] m_oServices = null;
		private Int32 m_nTcpPort;
		private Int32 m_nHttpPort;
		private HttpChannel m_oHttpChannel;
		private HttpChannel m_oHttpV6Channel;
		private TcpChannel m_oTcpChannel;
		private IServiceUtil m_oServiceUtil;
		/// <summary>
		/// Created in the constructor with no due time, so it never fires until Start calls Change
		/// for the licensing service.
		/// </summary>
		private System.Threading.Timer m_oLSPinger;
		/// <summary>
		/// Set only when the licensing service starts; TimerCallBackProc pings through it.
		/// </summary>
		private Galtarix.RENLETEC.ACLicClnt.LicClientConnection m_oLicClntConn = null;
		private CaptureLog m_oLogger = new CaptureLog();
		private bool m_bEnableLicLog = false;
		/// <summary>
		/// Seconds passed to the restart helper as its first argument.
		/// </summary>
		private int m_nRespwanDelay = 5;
		
		public ACServiceImp(IServiceUtil oServiceUtil)
		{
			m_oServiceUtil = oServiceUtil;
			m_oLSPinger = new System.Threading.Timer(new System.Threading.TimerCallback(TimerCallBackProc));
			m_bEnableLicLog = AscentInfo.GetRegistrySetting("EnableLicLog").Equals("1");
			// TryParse writes 0 when the setting is not a number, so "abc" gives 0, which the next
			// check turns into the 5-second default; an explicit 0 also ends up as 5.
			Int32.TryParse(AscentInfo.GetRegistrySetting("RespawnDelay"), out m_nRespwanDelay);
			if (m_nRespwanDelay == 0)
				m_nRespwanDelay = 5;
		}

		internal static IAscentCaptureService[] ActiveServices
		{
			get
			{
				return m_oServices;
			}
		}

		public void Start()
		{
			// Must come before RegisterChannel, because NeedProtocol picks which channels to open
			// from this array.
			m_oServices = GetServices();
			RegisterChannel();

			// Register ResourcesValidation for remote access
			System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(typeof(ResourcesValidation), "ACService", System.Runtime.Remoting.WellKnownObjectMode.SingleCall);
			// start all the services
			if(m_oServices != null && m_oServices.Length > 0)
			{
				// Order comes from ServiceDependencyComparer; Stop walks the array backwards to
				// undo it.
				Array.Sort((Array)m_oServices, new ServiceDependencyComparer());

				foreach(IAscentCaptureService oService in m_oServices)
				{
					if (oService != null)
					{
						// A failure in one service is logged and the loop goes on, so the
						// remaining services still start.
						try
						{
							oService.Init(m_oServiceUtil);
							oService.Start();
							m_oServiceUtil.WriteEventLogEntryInfo(String.Format((new ACServiceRes()).GetString("StartSuccess"), oService.DisplayName));
							if (oService.Key.Equals(cm_strLSServiceKey))
							{
								//start pinger
								m_oLicClntConn = new LicClientConnection();
								m_oLicClntConn.InitWithName(cm_strLSPingerName);
								// First ping after 10 seconds, then every 60 seconds.
								m_oLSPinger.Change(TimeSpan.FromSeconds(10), TimeSpan.FromSeconds(60));
							}
						}
						catch(Exception e)
						{
							m_oServiceUtil.WriteEventLogEntryWarning(e.Message);
							m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
						}
					}
				}
			}

			// Set even when some or all services failed to start.
			ServiceInterop.CurrentState = ServiceState.SERVICE_RUNNING;
		}

		public void Stop()
		{
			if(m_oServices != null && m_oServices.Length > 0)
			{
				// Walks the sorted start order in reverse.
				for (int i = m_oServices.Length - 1; i >= 0; i--)			
				{
					try
					{
						m_oServices[i].Stop();
						m_oServiceUtil.WriteEventLogEntryInfo(String.Format((new ACServiceRes()).GetString("StopSuccess"), m_oServices[i].DisplayName));
					}
					catch(Exception e)
					{
						m_oServiceUtil.WriteEventLogEntryWarning(e.Message);
						m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
					}
				}

				m_oServices = null;
			}
			
			UnregisterChannel();
		}

		private void RegisterChannel()
		{
			RegistryKey oKey = null;
			try
			{
				try
				{
					// If the key is missing, oKey is null and GetValue throws; the catch logs it
					// and the port fields keep their earlier values, 0 on a first start.
					oKey = Registry.LocalMachine.OpenSubKey(cm_strServiceRegKey);
					// The defaults 3581 and 2424 apply when the key exists but the value does not.
					m_nTcpPort = Int32.Parse(oKey.GetValue("TcpPort", 3581).ToString());
					m_nHttpPort = Int32.Parse(oKey.GetValue("HttpPort", 2424).ToString());
				}
				catch(Exception e)
				{
					m_oServiceUtil.WriteEventLogEntryError(e.Message);
					m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
				}			
			}
			finally
			{
				if(oKey != null)
				{
					oKey.Close();
					oKey = null;
				}
			}

			if(m_oTcpChannel == null && NeedProtocol("tcp"))
			{
				try
				{
					DateTime oStart = DateTime.Now;
					// Retries while the port is still held, for up to 20 seconds from oStart;
					// after that the SocketException is rethrown to the outer catch, which logs
					// CannotOpenPort with the port and carries on without this channel.
					while (m_oTcpChannel == null)
					{
						try
						{
							m_oTcpChannel = new TcpChannel(GetChannelProperties(m_nTcpPort, "tcp"),
								new BinaryClientFormatterSinkProvider(), new BinaryServerFormatterSinkProvider());
						}
						catch (System.Net.Sockets.SocketException)
						{
							// handling this in case this service is getting restarted by the Ascent Capture Setting
							//   and the old service has not yet relinquished the port.
							if ((DateTime.Now - oStart).TotalSeconds > 20)
								throw;
						}
					}
					ChannelServices.RegisterChannel(m_oTcpChannel, false);
				}
				catch(System.Net.Sockets.SocketException e)
				{
					String strError = String.Format((new ACServiceRes()).GetString("CannotOpenPort"), m_nTcpPort , e.Message);
					m_oServiceUtil.WriteEventLogEntryError(strError);
					m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, strError, "", e.StackTrace);
				}
			}
			IServerChannelSinkProvider serverBinaryProvider, serverSoapProvider;
			if(m_oHttpChannel == null && NeedProtocol("http"))
			{
				try
				{
					serverBinaryProvider = new BinaryServerFormatterSinkProvider();
					serverSoapProvider = new SoapServerFormatterSinkProvider();
					// Incoming messages reach the SOAP formatter first, then the binary one.
					serverSoapProvider.Next = serverBinaryProvider;
					DateTime oStart = DateTime.Now;
					while (m_oHttpChannel == null)
					{
						try
						{
							m_oHttpChannel = new HttpChannel(GetChannelProperties(m_nHttpPort, "http"), new Galtarix.RENLETEC.Remoting.CaptureClientFormatterSinkProvider(), serverSoapProvider);
						}
						catch (System.Net.Sockets.SocketException)
						{
							// handling this in case this service is getting restarted by the Ascent Capture Setting
							//   and the old service has not yet relinquished the port.
							if ((DateTime.Now - oStart).TotalSeconds > 20)
								throw;
						}
					}
					ChannelServices.RegisterChannel(m_oHttpChannel, false);
				}
				catch(System.Net.Sockets.SocketException e)
				{
					String strError = String.Format((new ACServiceRes()).GetString("CannotOpenPort"), m_nHttpPort , e.Message);
					m_oServiceUtil.WriteEventLogEntryError(strError);
					m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, strError, "", e.StackTrace);
				}
			}
			// try to create an IPv6 port
			if (m_oHttpV6Channel == null && NeedProtocol("http") && HasIpV6())
			{
				try
				{
					serverBinaryProvider = new BinaryServerFormatterSinkProvider();
					serverSoapProvider = new SoapServerFormatterSinkProvider();
					serverSoapProvider.Next = serverBinaryProvider;
					DateTime oStart = DateTime.Now;
					// Same 20-second retry rule as the TCP loop, on the HTTP port, bound through
					// GetChannelV6Properties.
					while (m_oHttpV6Channel == null)
					{
						try
						{
							m_oHttpV6Channel = new HttpChannel(GetChannelV6Properties(m_nHttpPort, "http6"), new Galtarix.RENLETEC.Remoting.CaptureClientFormatterSinkProvider(), serverSoapProvider);
						}
						catch (System.Net.Sockets.SocketException)
						{
							// handling this in case this service is getting restarted by the Ascent Capture Setting
							//   and the old service has not yet relinquished the port.
							if ((DateTime.Now - oStart).TotalSeconds > 20)
								throw;
						}
					}
					ChannelServices.RegisterChannel(m_oHttpV6Channel, false);
				}
				catch (System.Net.Sockets.SocketException e)
				{
					String strError = String.Format((new ACServiceRes()).GetString("CannotOpenPort"), m_nHttpPort, e.Message);
					m_oServiceUtil.WriteEventLogEntryError(strError);
					m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, strError, "", e.StackTrace);
				}
			}
		}

		/// <summary>
		/// machineName is added when the host resolves to more than one address or the MachineName
		/// registry setting is set; with the setting empty and two addresses,
		/// Environment.MachineName is used.
		/// </summary>
		private IDictionary GetChannelProperties(Int32 nPort, String strName)
		{
			IDictionary oProps = (new System.Collections.Specialized.ListDictionary());

			oProps.Add("port", nPort);
			oProps.Add("name", strName);
			string m = (AscentInfo.GetRegistrySetting("MachineName")).ToString();
			if (HasMultipleIPs() || m.Length !=0)
			{
				if (m.Length == 0)
					m = Environment.MachineName;
				oProps.Add("machineName", m);
			}
			return oProps;
		}
		
		/// <summary>
		/// Each open channel is unregistered and cleared, so a later RegisterChannel can open it
		/// again.
		/// </summary>
		private void UnregisterChannel()
		{
			if(m_oTcpChannel != null)
			{
				ChannelServices.UnregisterChannel(m_oTcpChannel);
				m_oTcpChannel = null;
			}

			if(m_oHttpChannel != null)
			{
				ChannelServices.UnregisterChannel(m_oHttpChannel);
				m_oHttpChannel = null;
			}

			if(m_oHttpV6Channel != null)
			{
				ChannelServices.UnregisterChannel(m_oHttpV6Channel);
				m_oHttpV6Channel = null;
			}
		}

		private IAscentCaptureService[] GetServices()
		{
			ArrayList arrServices = new ArrayList();
			IAscentCaptureService[] oResult = null;

			try
			{
				using(RegistryKey oKey = Registry.LocalMachine.OpenSubKey(cm_strServiceRegKey))
				{
					// A DelayLoad of 1 loads no services at all; Start then sees null and
					// NeedProtocol opens no channels.
					bool bDelayLoad = ((Int32)oKey.GetValue("DelayLoad", 0)) == 1;
					if(bDelayLoad)
						return null;
				}

				string[] strSubKeys;
				using(RegistryKey oKey = Registry.LocalMachine.OpenSubKey(cm_strServiceRegKey))
				{
					strSubKeys = oKey.GetSubKeyNames();
					// Each service entry sits one level deeper: the name of the first child key is
					// appended, so A with child B becomes A\B. A key with no child throws here,
					// the outer catch logs it and null is returned.
					for(int i = 0; i < strSubKeys.Length; i++)
					{
						using(RegistryKey oSubKey = oKey.OpenSubKey(strSubKeys[i]))
						{
							string[] strSKeys = oSubKey.GetSubKeyNames();
							strSubKeys[i] = string.Format(@"{0}\{1}", strSubKeys[i], strSKeys[0]);
						}
					}
				}

				foreach(string strKey in strSubKeys)
				{
					using(RegistryKey oSubKey = Registry.LocalMachine.OpenSubKey(Path.Combine(cm_strServiceRegKey, strKey)))
					{
						string strClass = (string)oSubKey.GetValue("Class");
						string strAssemblyName = (string)oSubKey.GetValue("Assembly Name");
						// Only entries with Enabled set to 1 are loaded, and services that fail to
						// load are left out.
						bool bEnabled = ((Int32)oSubKey.GetValue("Enabled", 0)) == 1;
						if(bEnabled)
						{
							IAscentCaptureService oService = LoadService(strAssemblyName, strClass);
							if(oService != null)
								arrServices.Add(oService);
						}
					}
				}

				// Stays null when nothing was loaded, which Start and Stop treat like an empty
				// set.
				if(arrServices.Count > 0)
				{
					oResult = new IAscentCaptureService[arrServices.Count];
					for(int i = 0; i < arrServices.Count; i++)
					{
						oResult[i] = (IAscentCaptureService)arrServices[i];
					}
				}
			}
			catch(Exception e)
			{
				m_oServiceUtil.WriteEventLogEntryError(e.Message);
				m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
			}

			return oResult;
		}

		/// <summary>
		/// Loads from the directory of the running assembly. A missing class or one not
		/// implementing IAscentCaptureService is logged and yields null; an exception from LoadFrom
		/// goes up to the catch in GetServices, which drops the whole list.
		/// </summary>
		private IAscentCaptureService LoadService(string strAssemblyName, string strClass)
		{
			IAscentCaptureService oResult = null;
			string strCurDir =Assembly.GetExecutingAssembly().Location.ToString();
			strCurDir = strCurDir.Substring(0, strCurDir.LastIndexOf(Path.DirectorySeparatorChar));
			Assembly assembly = Assembly.LoadFrom(Path.Combine(strCurDir, strAssemblyName));
			Object oClass = assembly.CreateInstance(strClass);
			if(oClass == null)
			{
				string strTemp = String.Format((new ACServiceRes()).GetString("CannotFindClass"), strClass, strAssemblyName);
				m_oServiceUtil.WriteEventLogEntryError(strTemp);
				m_oServiceUtil.WriteCaptureLogEntry(@"ACService.LoadService", 0, 0, 0, 0, 0, strTemp, "", "");
			}
			else
			{
				oResult = oClass as IAscentCaptureService;
				if(oResult == null)
				{
					string strTemp = String.Format((new ACServiceRes()).GetString("InterfaceNotImplemented"), strClass, strAssemblyName);
					m_oServiceUtil.WriteEventLogEntryError(strTemp);
					m_oServiceUtil.WriteCaptureLogEntry(@"ACService.LoadService", 0, 0, 0, 0, 0, strTemp, "", "");
				}
			}
			return oResult;
		}

		/// <summary>
		/// Case-insensitive match against each loaded service's Protocol; false when no services
		/// were loaded.
		/// </summary>
		private bool NeedProtocol(string strProtocol)
		{
			bool bResult = false;
			if(m_oServices != null && m_oServices.Length > 0)
			{
				foreach(IAscentCaptureService oService in ActiveServices)
				{
					if(oService != null && string.Compare(oService.Protocol, strProtocol, true) == 0)
					{
						bResult = true;
						break;
					}
				}
			}
			return bResult;
		}

		private bool HasMultipleIPs()
		{
			try
			{
				string m_strHostName = System.Net.Dns.GetHostName();

				IPHostEntry hostInfo = Dns.GetHostEntry(m_strHostName);
				return (hostInfo.AddressList.Length > 1);
			}
			catch(Exception e)
			{
				try
				{
					m_oServiceUtil.WriteEventLogEntryError(e.Message);
					m_oServiceUtil.WriteCaptureLogEntry(e.Source, 0, 0, 0, 0, 0, e.Message, "", e.StackTrace);
				}
				catch{}

				// A DNS failure counts as multiple addresses, so machineName gets added; the inner
				// try keeps a logging failure from escaping.
				return true;
			}
		}
		/// <summary>
		/// Only IPv6 link-local addresses count.
		/// </summary>
		private bool HasIpV6()
		{
			IPHostEntry hostInfo = Dns.GetHostEntry(Dns.GetHostName());
			for (int i = 0; i < hostInfo.AddressList.Length; i++)
			{
				if (hostInfo.AddressList[i].IsIPv6LinkLocal)
				{
					return true;
				}
			}
			return false;
		}

		private IDictionary GetChannelV6Properties(Int32 nPort, String strName)
		{
			IDictionary oProps = (new System.Collections.Specialized.ListDictionary());

			oProps.Add("port", nPort);
			oProps.Add("name", strName);
			// [::] binds to every IPv6 interface.
			oProps.Add("bindTo", "[::]");      
			
			return oProps;
		}
		/// <summary>
		/// Runs on a timer thread. If Ping throws, it launches ReSpawn.exe from the product folder
		/// with the delay and a net start command for this service, then exits the process with
		/// code 1 so the helper can start it again.
		/// </summary>
		private void TimerCallBackProc(object state)
		{
			try
			{
				m_oLicClntConn.Ping();
				if (m_bEnableLicLog == true)
				{
					m_oLogger.LogError("ACServiceImp", 0, 0, 0, 0, 0, "Ping", "", "");
				}
			}
			catch (System.Exception e)
			{
				string strLocal = Dns.GetHostName(); 
				Process proc = new System.Diagnostics.Process();
				proc.StartInfo.UseShellExecute = false;
				proc.StartInfo.RedirectStandardOutput = true;
				proc.StartInfo.FileName = Path.Combine( AscentInfo.ExePath,  "ReSpawn.exe");
				m_oLogger.LogError("ACServiceImp", 0, 0, 0, 0, 0, "ReSpawm", proc.StartInfo.FileName,"");
				proc.StartInfo.Arguments = (m_nRespwanDelay).ToString() + " net start \"Ascent Capture Service\"";
				m_oLogger.LogError("ACServiceImp", 0, 0, 0, 0, 0, "Ping", "Exception!", e.Message);
				m_oLogger.LogError("ACServiceImp", 0, 0, 0, 0, 0, "ReSpawm in ", (m_nRespwanDelay).ToString() , proc.StartInfo.FileName);
				proc.Start();
				System.Environment.Exit(1);
			}
		}
		
	}
}
