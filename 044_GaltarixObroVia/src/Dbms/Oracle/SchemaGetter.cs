/*
 * Supplies the Oracle SQL that the base SchemaGetter runs for foreign keys, tables, columns,
 * primary keys, indexes, procedures and parameters. Each query reads only the current user's
 * USER_* dictionary views and aliases its columns to fixed names. Values Oracle does not keep in
 * these views are filled with constants such as 'USERS', 'N/A', 1 or TRUNC(SYSDATE). The
 * foreign-key, column and primary-key queries skip any name containing '='.
 */
using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.Oracle
{
    class SchemaGetter: Galtarix.ObroVia.SchemaGetter
    {
        internal SchemaGetter(Connection oConnection):
            base(oConnection)
        {
        }
        protected override string SqlSelectFKs
        {
            get
            {
                // Each referencing column is paired with the referenced key column at the same
                // position, so for a two-column key column 1 pairs with 1 and column 2 with 2.
                // Only enabled 'R' constraints are read, update_rule is always 'NO ACTION', and
                // delete_rule comes from the dictionary.
                return "SELECT uc.constraint_Name fk_Name,uc.table_Name fkTable_Name,ucc.column_Name fkColumn_Name,uccr.table_Name pkTable_Name,uccr.column_Name pkColumn_Name,'NO ACTION' update_rule,uc.delete_rule " +
                "FROM User_Constraints uc,user_cons_columns ucc,user_cons_columns uccr " +
                "WHERE uc.constraint_Name NOT LIKE '%=%' AND uc.status='ENABLED' AND uc.constraint_Type='R' " +
                "AND uc.constraint_Name=ucc.constraint_Name AND uc.r_constraint_Name=uccr.constraint_Name AND ucc.position=uccr.position ORDER BY uc.constraint_Name, ucc.position";
            }
        }
        protected override string SqlSelectTables
        {
            get
            {
                // Tables report their tablespace as catalog, while views report 'USERS'.
                // date_created is today's date truncated to midnight, not the object's creation
                // date, and schema_ver is always 1. Sorting by table_type puts every 'TABLE' row
                // before every 'VIEW' row.
                return "SELECT tablespace_name catalog,SYS_CONTEXT('USERENV','CURRENT_USER') table_schema,table_name,'TABLE' table_type,TRUNC(SYSDATE) date_created,1 schema_ver FROM user_tables " +
                "UNION ALL " +
                "SELECT 'USERS' catalog,SYS_CONTEXT('USERENV','CURRENT_USER') table_schema,view_name table_name,'VIEW' table_type,TRUNC(SYSDATE) date_created,1 schema_ver FROM user_views " +
                "ORDER BY table_type, table_name";
            }
        }
        protected override string SqlSelectColumns
        {
            // character_maximum_length is filled only for types whose name contains CHAR.
            // numeric_precision falls back to data_length when data_precision is null, so a DATE
            // column reports 7.
            get
            {
                // character_octet_length is worked out in order: VARCHAR2(50) gives 52, CHAR(10)
                // gives 10, and any DATE or TIME type gives 8. Other types fall into length
                // buckets, so a NUMBER with data_length 22 gives 8, length 5 gives 4, length 3
                // gives 2 and length 2 gives 1.
                return "SELECT 'USERS' table_catalog,SYS_CONTEXT('USERENV','CURRENT_USER') table_schema,table_name,column_name,data_default column_default,nullable is_nullable,data_type," +
                "CASE WHEN data_type LIKE '%CHAR%' THEN data_length ELSE NULL END character_maximum_length,data_scale numeric_scale,NVL(data_precision,data_length) numeric_precision," +
                "CASE WHEN data_type='VARCHAR' THEN data_length+2 WHEN data_type='VARCHAR2' THEN data_length+2 WHEN data_type='CHAR' THEN data_length WHEN data_type LIKE '%DATE%' OR data_type LIKE '%TIME%' THEN 8 " +
                "WHEN data_length>9 THEN 8 WHEN data_length>4 THEN 4 WHEN data_length>2 THEN 2 ELSE 1 END character_octet_length," +
                "'N/A' character_set_catalog,'N/A' character_set_schema,'N/A' character_set_name,'N/A' collation_catalog,'N/A' collation_schema,'N/A' collation_name,'N/A' domain_catalog,'N/A' domain_schema,'N/A' domain_name " +
                "FROM user_tab_columns WHERE table_name NOT LIKE '%=%' ORDER BY table_name, column_name";
            }
        }
        protected override string SqlSelectPrimaryKeys
        {
            get
            {
                // One row is returned per key column, with its position as ordinal_position. Rows
                // are sorted only by table name, so the order of columns within a key is not set
                // by the query.
                return "SELECT 'USERS' table_catalog,SYS_CONTEXT('USERENV','CURRENT_USER') table_schema,ac.table_name,ac.constraint_name pk_name,acc.column_name,acc.position ordinal_position " +
                       "FROM user_constraints ac,user_cons_columns acc WHERE ac.constraint_type='P' AND ac.table_name NOT LIKE '%=%' AND ac.constraint_name=acc.constraint_name ORDER BY ac.table_name";
            }
        }
        /// <summary>
        /// An index is reported as unique unless its uniqueness is 'NONUNIQUE', and as clustered when
        /// clustering_factor is not 0. fill_factor is 100 minus pct_free, so pct_free 10 gives 90.
        /// </summary>
        protected override string SqlSelectIndices
        {
            get
            {
                // primary_key is 'FALSE' for a non-unique index and otherwise the literal 'See
                // Constraints'. UNIQUE and NUMBER are quoted because they are Oracle reserved
                // words, and column_position fills both ordinal_position and NUMBER.
                return "SELECT 'USERS' table_catalog,SYS_CONTEXT('USERENV','CURRENT_USER') table_schema,ai.table_name,'USERS' index_catalog,ai.index_name,ai.index_type,SYS_CONTEXT('USERENV','CURRENT_USER') index_schema,DECODE(ai.uniqueness, 'NONUNIQUE','FALSE', 'See Constraints') primary_key,aic.column_name,DECODE(ai.uniqueness, 'NONUNIQUE','FALSE', 'TRUE') \"UNIQUE\",DECODE(ai.clustering_factor, 0,'FALSE', 'TRUE') clustered,100-ai.pct_free fill_factor,aic.column_position ordinal_position,aic.column_position \"NUMBER\" " +
                       "FROM user_indexes ai,user_ind_columns aic WHERE ai.index_name=aic.index_name ORDER BY ai.table_name, ai.index_name";
            }
        }
        protected override string SqlSelectStoredProcedures
        {
            get
            {
                // Every procedure reports today's date as both created and last_altered, and 'N/A'
                // as routine_definition.
                return "SELECT 'USERS' specific_catalog,SYS_CONTEXT('USERENV','CURRENT_USER') specific_schema,object_name specific_name,'N/A' routine_definition,TRUNC(SYSDATE) created,TRUNC(SYSDATE) last_altered FROM user_procedures ORDER BY object_name";
            }
        }
        protected override string SqlSelectParemeters
        {
            get
            {
                // 'IN/OUT' becomes 'INOUT' and other modes pass through, while is_result is
                // 'FALSE' only for 'IN'. The sizes are the fixed constants 65535, 22, 22 and 0
                // rather than per-argument values. Procedures and arguments are joined on
                // object_name only, and rows are sorted by argument name rather than by position.
                return "SELECT 'USERS' specific_catalog,SYS_CONTEXT('USERENV','CURRENT_USER') specific_schema,ap.object_name specific_name,aa.argument_name parameter_name,aa.position ordinal_position,DECODE(aa.in_out, 'IN/OUT','INOUT', aa.in_out) parameter_mode,DECODE(aa.in_out, 'IN','FALSE', 'TRUE') is_result,aa.data_type,65535 character_maximum_length,22 numeric_scale,22 numeric_precision,0 character_octet_length " +
                       "FROM user_procedures ap,user_arguments aa WHERE ap.object_name=aa.object_name ORDER BY ap.object_name, aa.argument_name";
            }
        }
    }
}
