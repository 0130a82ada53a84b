using System;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
	/// <summary>
	/// The version of the DB2 server that a connection reaches, read from the instance information.
	/// </summary>
	internal class Version
	{
		private DorvolinVersionEnum m_eVersion = DorvolinVersionEnum.UnknownVersion;

		/// <summary>
		/// Asks the server through the connection, which is opened for it if needed and left as it was.
		/// </summary>
		internal Version(IDorvolinConnection oConnection)
		{
			bool bIsAlreadyOpen = oConnection.IsOpen();
			if (!bIsAlreadyOpen)
				oConnection.Open();
			try
			{
				IDorvolinDataReader oReader = oConnection.GetDataReader("SELECT SERVICE_LEVEL FROM SYSIBMADM.ENV_INST_INFO");
				// A service level such as "DB2 v9.7.0.2" names a DB2 server; any other answer stays unknown.
				if (!oReader.IsEOF() && Convert.ToString(oReader.GetFieldValue(0)).StartsWith("DB2 v", StringComparison.OrdinalIgnoreCase))
					m_eVersion = DorvolinVersionEnum.dorvolinVersionIbmDb2;
				oReader.CloseReader();
			}
			finally
			{
				if (!bIsAlreadyOpen)
					oConnection.Close();
			}
		}

		internal DorvolinVersionEnum DorvolinVersion
		{
			get { return m_eVersion; }
		}
	}
}
