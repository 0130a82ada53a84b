/*
 * Base for upgrade steps: the public Perform stores the database before calling the subclass's
 * Perform, so Database and Execute are usable inside it.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    abstract class CustomUpgrader
    {
        private KdoDatabase m_oDatabase = null;

        protected abstract void Perform();

        public void Perform( KdoDatabase oDatabase )
        {
            Database = oDatabase;
            Perform();
        }

        protected KdoDatabase Database
        {
            get { return m_oDatabase; }
            set { m_oDatabase = value; }
        }

        protected void Execute( string strSql )
        {
            // Each call runs one statement against the stored database.
            SqlStatement oSqlCmd = new SqlStatement( strSql );
            oSqlCmd.Execute( Database );
        }
    }
}
