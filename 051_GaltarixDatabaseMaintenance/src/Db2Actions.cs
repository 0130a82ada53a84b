/*
 * Builds table-level DB2 statements from the given names and runs each one at once against the
 * database passed to the constructor.
 */
namespace Galtarix.DatabaseMaintenance
{
    using Galtarix.IKdoLib;
    class Db2Actions
    {
        KdoDatabase m_oDatabase = null;
        
        public Db2Actions( KdoDatabase oDatabase )
        {
            m_oDatabase = oDatabase;
        }

        public void CreateTempTable( string strDestinationTable, string strSourceTable )
        {
            // LIKE copies the source table's column definitions into a new, empty table.
            string strSql = string.Format( 
                "CREATE TABLE {0} LIKE {1}",
                strDestinationTable,
                strSourceTable );
            this.Execute( strSql );
        }
        public void CopyTable( string strDestinationTable, string strSourceTable )
        {
            // SELECT * needs the destination columns to match the source in number and order, as
            // with a table made by CreateTempTable from the same source.
            string strSql = string.Format( 
                "INSERT INTO {0} SELECT * FROM {1}", 
                strDestinationTable,
                strSourceTable );

            this.Execute( strSql );
        }

        public void DropTable( string strTable )
        {
            string strSql = string.Format(
                "DROP TABLE {0}",
                strTable );
            this.Execute( strSql );
        }

        protected void Execute(string strStatement)
        {
            SqlStatement oSqlCmd = new SqlStatement(strStatement);
            oSqlCmd.Execute(m_oDatabase);
        }
    }
}
