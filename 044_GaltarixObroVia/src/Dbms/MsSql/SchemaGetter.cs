/*
 * Supplies the SQL Server text for the catalog queries of the base SchemaGetter, one override each
 * for foreign keys, tables, columns, primary keys, indices, stored procedures, parameters and
 * triggers. Each property returns a fixed string, and the constructor hands the connection to the
 * base class unchanged. Some queries read INFORMATION_SCHEMA views and others read the sysobjects,
 * syscomments and sysindexes tables, and each one ends with its own ORDER BY.
 */
using Galtarix.RENLETEC;

using Galtarix.IObroVia;
using Galtarix.ObroVia;

namespace Galtarix.ObroVia.Dbms.MsSql
{
    internal class SchemaGetter : Galtarix.ObroVia.SchemaGetter
    {

    #region Constructor

        internal SchemaGetter(Connection oConnection) : base (oConnection)
        {
        }
        
        #endregion
        #region Context.Schema.Selects


        // Caller holds enough info to select rows w/o table name so ignore it, returning columns for all tables
        // returns:
        //      FK name
        //      FK tableName
        //      FK columnName
        //      PK tableName
        //      PK columnName
        protected override string SqlSelectFKs
        {
            get
            {
                // Key_Column_Usage is read twice: kcu for the referencing side and kcup for the
                // referenced unique constraint. They are paired by ordinal_Position, so a
                // two-column key gives two rows, matching column 1 to 1 and 2 to 2, and the ORDER
                // BY keeps those rows together. The update and delete rules come back as two extra
                // columns.
                return "SELECT rc.constraint_Name AS fk_Name,"
                    + "kcu.table_Name AS fkTable_Name,"
                    + "kcu.column_Name AS fkColumn_Name,"
                    + "kcup.table_Name AS pkTable_Name,"
                    + "kcup.column_Name AS pkColumn_Name,"
                    + "rc.update_Rule,rc.delete_Rule"
                    + " FROM INFORMATION_SCHEMA.Referential_Constraints rc,"
                    + "INFORMATION_SCHEMA.Key_Column_Usage kcu,"
                    + "INFORMATION_SCHEMA.Key_Column_Usage kcup"
                    + " WHERE rc.constraint_Name=kcu.constraint_Name"
                    + " AND rc.constraint_Schema=kcu.constraint_Schema"
                    + " AND rc.unique_Constraint_Name=kcup.constraint_Name"
                    + " AND rc.unique_Constraint_Schema=kcup.constraint_Schema"
                    + " AND kcu.ordinal_Position=kcup.ordinal_Position"
                    + " ORDER BY rc.constraint_Name, kcu.ordinal_Position";
            }
        }


        protected override string SqlSelectTables
        {
            get
            {
                // Only xtype 'U' and 'V' rows are kept, labelled 'BASE TABLE' and 'VIEW' as in
                // INFORMATION_SCHEMA.TABLES. permissions(o.id) != 0 drops objects on which the
                // current user has no permission bits.
                return "SELECT DISTINCT db_name() AS TABLE_CATALOG,user_name(o.uid) AS TABLE_SCHEMA,"
                    + "o.name AS TABLE_NAME,CASE o.xtype WHEN 'U' THEN 'BASE TABLE' WHEN 'V' THEN 'VIEW' "
                    + "END AS TABLE_TYPE,crdate AS DATE_CREATED, SCHEMA_VER "
                    + "FROM sysobjects o WHERE o.xtype IN ('U', 'V') AND permissions(o.id) != 0 ORDER BY "
                    + "TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME";
            }
        }
        // Including database and schema just to be consistent with other tables
        protected override string SqlSelectColumns
        {
            get
            {
                // Sorting by COLUMN_NAME puts columns in alphabetical order within each table, not
                // in the order in which they were declared.
                return "SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, COLUMN_DEFAULT, "
                + "IS_NULLABLE, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_SCALE, NUMERIC_PRECISION, "
                + "CHARACTER_OCTET_LENGTH, CHARACTER_SET_CATALOG, CHARACTER_SET_SCHEMA, CHARACTER_SET_NAME, "
                + "COLLATION_CATALOG, COLLATION_SCHEMA, COLLATION_NAME, DOMAIN_CATALOG, DOMAIN_SCHEMA, "
                + "DOMAIN_NAME "
                + "FROM INFORMATION_SCHEMA.COLUMNS ORDER BY TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME";

            }
        }

        // caller probably knows table_name but include database and schema just to be consistent with other tables
        protected override string SqlSelectPrimaryKeys
        {
            get
            {
                // The join matches on CONSTRAINT_NAME only, and the sort stops at that name, so
                // the order of key columns is carried in ORDINAL rather than in row order.
                return "SELECT TC.TABLE_CATALOG, TC.TABLE_SCHEMA, TC.TABLE_NAME, TC.CONSTRAINT_NAME AS PK_NAME, KCU.COLUMN_NAME, "
                    + "KCU.ORDINAL_POSITION AS ORDINAL "
                    + "FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC "
                    + "JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE KCU "
                    + "ON TC.CONSTRAINT_NAME = KCU.CONSTRAINT_NAME "
                    + "WHERE TC.CONSTRAINT_TYPE = 'PRIMARY KEY' "
                    + "ORDER BY TC.TABLE_CATALOG, TC.TABLE_SCHEMA, TC.TABLE_NAME, TC.CONSTRAINT_NAME";
            }
        }

        protected override string SqlSelectIndices
        {
            get
            {
                // PRIMARY_KEY is 'TRUE' when a primary key constraint has the same name as the
                // index on the same table. COLUMN_LIST depends on a function dbo.GetIndexColumns
                // existing in the queried database. The WHERE clause drops statistics entries and
                // objects flagged IsMsShipped.
                return "SELECT \n"
                    + "   INDEX_CATALOG = DB_NAME(), \n"
                    + "   TABLE_NAME = OBJECT_NAME(i.id), \n"
                    + "   INDEX_NAME = i.name, \n"
                    + "   COLUMN_LIST = dbo.GetIndexColumns(OBJECT_NAME(i.id), i.id, i.indid), \n"
                    + "   IS_CLUSTERED = CASE INDEXPROPERTY(i.id, i.name, 'IsClustered') WHEN 1 THEN 'TRUE' ELSE 'FALSE' END, \n"
                    + "   IS_UNIQUE = CASE INDEXPROPERTY(i.id, i.name, 'IsUnique') WHEN 1 THEN 'TRUE' ELSE 'FALSE' END, \n"
                    + "   PRIMARY_KEY = CASE WHEN T.TABLE_NAME IS NOT NULL THEN 'TRUE' ELSE 'FALSE' END \n"
                    + "FROM  \n"
                    + "   sysindexes i LEFT OUTER JOIN INFORMATION_SCHEMA.TABLE_CONSTRAINTS T \n"
                    + "      ON T.CONSTRAINT_NAME = i.name \n"
                    + "         AND T.TABLE_NAME = OBJECT_NAME(i.id) \n"
                    + "         AND T.CONSTRAINT_TYPE = 'PRIMARY KEY'\n"
                    + "WHERE \n"
                    + "   (i.indid BETWEEN 1 AND 254) \n"
                    + "   And Coalesce(IndexProperty(i.id, i.name, 'IsStatistics'), 0) = 0 \n"
                    + "   AND OBJECTPROPERTY(i.id, 'IsMsShipped') = 0\n"
                    + "ORDER BY INDEX_NAME";
            }
        }

        protected override string SqlSelectStoredProcedures
        {
            get
            {
                // There is no ROUTINE_TYPE filter, so INFORMATION_SCHEMA.ROUTINES returns
                // functions as well as procedures.
                return "SELECT SPECIFIC_CATALOG, SPECIFIC_SCHEMA, SPECIFIC_NAME, "
                    + "ROUTINE_DEFINITION, CREATED, LAST_ALTERED "
                    + "FROM INFORMATION_SCHEMA.ROUTINES "
                    + "ORDER BY SPECIFIC_NAME";
            }
        }

        protected override string SqlSelectParemeters
        {
            get
            {
                // Rows are sorted by PARAMETER_NAME within a routine; the declared order can be
                // rebuilt only from ORDINAL_POSITION.
                return "SELECT SPECIFIC_CATALOG, SPECIFIC_SCHEMA, SPECIFIC_NAME, "
                    + "PARAMETER_NAME, ORDINAL_POSITION, PARAMETER_MODE, "
                    + "IS_RESULT, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_SCALE, "
                    + "NUMERIC_PRECISION, CHARACTER_OCTET_LENGTH "
                    + "FROM INFORMATION_SCHEMA.PARAMETERS "
                    + "ORDER BY SPECIFIC_CATALOG, SPECIFIC_SCHEMA, "
                    + "SPECIFIC_NAME, PARAMETER_NAME";
            }
        }

        protected override string SqlSelectTriggers
        {
            get
            {
                // syscomments can hold one object's text across several rows, so a trigger may
                // return several consecutive rows, and ORDER BY sysobjects.name sets no order
                // among them.
                return "SELECT sysobjects.name AS TRIGGER_NAME, "
                    + "syscomments.text AS TRIGGER_DEFINITION "
                    + "FROM sysobjects INNER JOIN syscomments "
                    + "ON sysobjects.id = syscomments.id "
                    + "WHERE sysobjects.TYPE='TR' "
                    + "ORDER BY sysobjects.name";
            }
        }

        #endregion

    }
}
