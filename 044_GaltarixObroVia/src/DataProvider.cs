using System;
using System.Data;
using System.Reflection;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// This class provides the code that implements all the provider-specific aspects
	/// of the data provider.
	/// </summary>
	public abstract class DataProvider : IDataProvider
	{
		public abstract IDbConnection CreateConnection();
		public abstract IDbDataParameter CreateParameter();
		public abstract Assembly Assembly { get; }
		public abstract bool IsSupportedDataProviderVersion { get; }

		/// <summary>
		/// Code that derived DataProviders can reference in order to implement the
		/// IsSupportedProviderVersion property.
		/// </summary>
		/// <param name="strExpectedVersion">
		/// The minimum DataProvider version expected.
		/// </param>
		/// <param name="strMachineConfigSetting">
		/// A machine-level setting.  If it is "Override", this will
		/// override the test.
		/// </param>
		protected bool CheckSupportedDataProviderVersion(
			string strExpectedVersion,
			string strMachineConfigSetting )
		{
			AssemblyName oAssemblyName = new AssemblyName( Assembly.FullName );
			bool bIsVersionOk = CompareVersions(
				strExpectedVersion,
				oAssemblyName.Version );
			// The literal "Override" passes any version, even an older one. The comparison is
			// case-sensitive.
			bool bRetVal = bIsVersionOk || strMachineConfigSetting == "Override";

			return bRetVal;
		}


		/// <summary>
		/// Does the comparison.  The DataProvider version is assumed to
		/// have the form major.minor.build
		/// </summary>
		/// <param name="strExpected">Expected DataProvider version</param>
		/// <param name="oActual">Actual DataProvider version</param>
		/// <returns>
		/// bool: true if the actual version is greater than or equal to
		/// the expected version
		/// </returns>
		protected bool CompareVersions( string strExpected,
										Version oActual )
		{
			// The Version constructor throws on a malformed string. The check passes when the
			// actual version is at least the expected one, e.g. expected 10.2.0 against actual
			// 10.2.0.100.
			Version oExpected = new Version( strExpected );
			return oExpected.CompareTo( oActual ) <= 0;
		}


		protected IAppSettings AppSettings
		{
			get { return m_oSettings; }
		}

		#region Data Members

		private IAppSettings m_oSettings = new AppSettings();

		#endregion
	}
}
