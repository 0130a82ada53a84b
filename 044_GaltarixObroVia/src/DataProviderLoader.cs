using System;
using System.Reflection;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	public class DataProviderLoader
	{
		/// <summary>
		/// Double-checked lazy load. A failed or unsupported load stays null, so every later access
		/// retries the load.
		/// </summary>
		public static IDataProvider OracleDataProvider
		{
			get
			{
				if ( sm_oOracleDataProvider == null )
				{
					lock ( sm_oLockObject )
					{
						if ( sm_oOracleDataProvider == null )
						{
							sm_oOracleDataProvider =
								GetDataProvider( "DorvolinOracle" );
						}
					}
				}

				return sm_oOracleDataProvider;
			}
		}

		public static IDataProvider Db2DataProvider
		{
			get
			{
				if ( sm_oDb2DataProvider == null )
				{
					lock ( sm_oLockObject )
					{
						if ( sm_oDb2DataProvider == null )
						{
							sm_oDb2DataProvider =
								GetDataProvider( "DorvolinIbmDb2" );
						}
					}
				}

				return sm_oDb2DataProvider;
			}
		}

		internal DataProviderLoader( string strAssemblyName )
		{
			m_strAssemblyName = strAssemblyName;
		}

		protected static IDataProvider GetDataProvider( string strAssemblyName )
		{
			DataProviderLoader oLoader =
				new DataProviderLoader( strAssemblyName );
			return oLoader.GetDataProvider();
		}

		/// <summary>
		/// Loads the named assembly and creates "Galtarix.&lt;name&gt;.DataProvider". A missing
		/// assembly, missing type or failed version check all yield null.
		/// </summary>
		protected IDataProvider GetDataProvider()
		{
			IDataProvider oProvider = null;
			try
			{
				Assembly oAssembly = Assembly.Load( m_strAssemblyName );

				string strProvider = string.Format( 
					"Galtarix.{0}.DataProvider",m_strAssemblyName );
				IDataProvider oInstance = (IDataProvider)
					oAssembly.CreateInstance( strProvider );
				// CreateInstance returns null for an unknown type. The resulting
				// NullReferenceException falls into the catch below, so the result is still null.
				if ( oInstance.IsSupportedDataProviderVersion )
					oProvider = oInstance;
			}
			catch ( Exception )
			{
				// no-op.  Just suppress the exception if something goes wrong
				// trying to load the assembly, create the data provider instance,
				// or whatever.
			}

			return oProvider;
		}

		#region Data Members

		private static IDataProvider sm_oOracleDataProvider = null;
		private static IDataProvider sm_oDb2DataProvider    = null;
		private static object sm_oLockObject                = new Object();

		private string m_strAssemblyName;

		#endregion
	}
}
