using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// One SQL statement that the upgrade runs against the database, without rows returned.
    /// </summary>
    class SqlStatement
    {
        private readonly string m_strSql;

        internal SqlStatement( string strSql )
        {
            m_strSql = strSql;
        }

        public void Execute( KdoDatabase oDatabase )
        {
            oDatabase.Execute( m_strSql, false );
        }
    }
}
