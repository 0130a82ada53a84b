namespace Galtarix.ObroVia.Dbms.IbmDb2
{
	/// <summary>
	/// This class generates a connection string for connecting to the DB2 database
	/// The database info is retreived from the configuration
	/// </summary>
	public class ConnectionStringGenerator
	{
		DorvolinConfig	m_oConfig;

		/// <summary>
		/// Constructor
		/// </summary>
		internal ConnectionStringGenerator()
		{
			m_oConfig = new DorvolinConfig("<GENERIC_CONFIG_KEY>");
		}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="oConfig"></param>
		internal ConnectionStringGenerator(IObroVia.IDorvolinConfig oConfig)
		{
			// This cast throws InvalidCastException for any IDorvolinConfig that is not a
			// DorvolinConfig.
			m_oConfig = (DorvolinConfig)oConfig;
		}

		/// <summary>
		/// Get the connection string from the configuration
		/// </summary>
		internal string ConnectionString
		{
			get
			{
				//
				// Galtarix Capture expects to find the database already created.
				// Below is the format of a valid string describing a DB2 database.
				// 
				string strPattern = "Server={0};" + 
					"Database={1};" + 
					"UID={2};" + 
					"PWD={3};" +
					"Pooling=false;";

				string strConnectionString = string.Format(strPattern,
								m_oConfig.Db2Server,
								m_oConfig.Db2Database,
								m_oConfig.Db2UserID,
								m_oConfig.Db2Password);

				return strConnectionString;
			}
		}
	}
}
