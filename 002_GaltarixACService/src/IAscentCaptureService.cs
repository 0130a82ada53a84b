using System;

namespace Galtarix.ACService
{
	/// <summary>
	/// Starts and stops a service hosted by the Ascent Capture Service.
	/// </summary>
	public interface IService
	{
		void Start();
		void Stop();
	}

	/// <summary>
	/// Describes a service hosted by the Ascent Capture Service.
	/// </summary>
	public interface IServiceInfo
	{
		/// <summary>Remoting protocol the service needs ("tcp", "http"), or null.</summary>
		string Protocol { get; }
		/// <summary>Keys of the services that must start before this one.</summary>
		string[] Dependencies { get; }
		string DisplayName { get; }
		long HelpID { get; }
		/// <summary>Registry key of the service, "group\service".</summary>
		string Key { get; }
		bool RequiredLogonUser { get; }
		RequiredResource[] RequiredResources { get; }
	}

	/// <summary>
	/// A plug-in service loaded by the Ascent Capture Service from the registry list.
	/// </summary>
	public interface IAscentCaptureService : IService, IServiceInfo
	{
		void Init(IServiceUtil oServiceUtil);
		string[] ValidateErrorResources();
		string[] ValidateWarningResources();
	}

	/// <summary>
	/// Logging the host offers to its services.
	/// </summary>
	public interface IServiceUtil
	{
		void WriteCaptureLogEntry(String strSource, int nLine, int nPkg,
								  int nErr1, int nErr2, int nErr3,
								  String strMsg1, String strMsg2, String strMsg3);
		void WriteEventLogEntryError(String strMessage);
		void WriteEventLogEntryInfo(String strMessage);
		void WriteEventLogEntryWarning(String strMessage);
	}

	/// <summary>
	/// Resource validation served remotely as "ACService".
	/// </summary>
	public interface IValidate
	{
		string[] ValidateErrors();
		string[] ValidateWarnings();
	}

	/// <summary>
	/// Who must have access to a required resource.
	/// </summary>
	public enum AccessTypeEnum
	{
		Everyone,
	}

	/// <summary>
	/// A folder or file a service needs, and who must have access to it.
	/// </summary>
	[Serializable]
	public class RequiredResource
	{
		private string m_strPath;
		private AccessTypeEnum m_eAccessType;

		public RequiredResource(string strPath, AccessTypeEnum eAccessType)
		{
			m_strPath = strPath;
			m_eAccessType = eAccessType;
		}

		public string Path
		{
			get { return m_strPath; }
		}

		public AccessTypeEnum AccessType
		{
			get { return m_eAccessType; }
		}
	}
}
