/*
 * Builds an Oracle connection string of the form 'Data Source=...;User
 * Id=...;Password=...;Pooling=false;' from a DorvolinConfig's service name, user id and Oracle
 * password.
 */
using System;

namespace Galtarix.ObroVia.Dbms.Oracle
{
	public class ConnectionStringGenerator
	{
		private DorvolinConfig m_oConfig;

        internal ConnectionStringGenerator()
        {
            m_oConfig = new DorvolinConfig("<enterprise-password>");
        }

        internal ConnectionStringGenerator(Galtarix.IObroVia.IDorvolinConfig oConfig)
		{
			// The cast keeps the caller's object, so setting Password also changes the caller's
			// config; any other IDorvolinConfig implementation fails the cast.
			m_oConfig = (DorvolinConfig) oConfig;
			m_oConfig.Password = DorvolinConfig.ActivationPassword;
		}
		internal string ConnectionString
		{
			get 
			{
				string strConnStr = String.Format("Data Source={0};" + "User Id={1};Password={2};Pooling=false;",
												m_oConfig.OracleServiceName,
												m_oConfig.OracleUserID,
												m_oConfig.OraclePassword);
                return strConnStr;
			}
		}
	}
}
