/*
 * Removes a SQL Server default constraint from a column by first looking up its name in the system
 * catalog tables and then issuing ALTER TABLE DROP CONSTRAINT with it; nothing happens when the
 * column has no default.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    class SqlServerActions
    {
        KdoDatabase m_oDatabase = null;

        public SqlServerActions( KdoDatabase oDatabase )
        {
            m_oDatabase = oDatabase;
        }

        public void DropDefaultConstraint( string strTableName, string strColumnName )
        {
            string strName = this.QueryDefaultConstraintName( strTableName, strColumnName );
            // A null name means the query returned no row.
            if ( strName != null )
            {
                
                string strSql = string.Format(
                    "ALTER TABLE {0} DROP CONSTRAINT {1} ",
                    strTableName,
                    strName );
                SqlStatement oSqlStatement = new SqlStatement( strSql );
                oSqlStatement.Execute( m_oDatabase );
            }
        }

        /// <summary>
        /// Returns the first default constraint name on the given user table column, or null when
        /// none exists.
        /// </summary>
        protected string QueryDefaultConstraintName( string strTableName, string strColumnName )
        {
            // Type 'U' limits the match to user tables and 'D' to default constraints;
            // SysColumns.ID = Tab.ID is needed because column ids repeat across tables.
            string strSql = string.Format(
                "SELECT Const.Name " +
                "FROM SysConstraints " + 
                "LEFT JOIN SysObjects Const ON SysConstraints.ConstID = Const.ID " +
                "LEFT JOIN SysObjects Tab ON SysConstraints.ID = Tab.ID " + 
                "LEFT JOIN SysColumns ON SysConstraints.ColID = SysColumns.ColID " + 
                "WHERE Tab.Name = '{0}' " +
                "AND Tab.Type = 'U' " +
                "AND SysColumns.Name = '{1}' " +
                "AND Const.Type = 'D' " +
                "AND SysColumns.ID = Tab.ID ",
                EscapeLiteral( strTableName ),
                EscapeLiteral( strColumnName ) );
            string strConstName = null;
            KdoRecordset oRset = m_oDatabase.OpenRecordset( strSql );
            if ( !oRset.EOF )
            {
                // Only the first row is read, so at most one constraint is dropped per call.
                strConstName = oRset.get_FieldValueString(0);
            }

            return strConstName;
        }

        private static string EscapeLiteral( string strValue )
        {
            // Doubling quotes keeps a name such as O'Brien inside the literal as O''Brien; null
            // passes through unchanged.
            return strValue == null ? null : strValue.Replace( "'", "''" );
        }
    }
}
