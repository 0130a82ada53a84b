namespace Galtarix.ObroVia.Dbms.Xml
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Globalization;
    using System.Text.RegularExpressions;

    using Galtarix.IObroVia;

    /// <summary>
    /// The data definition statements of the XML engine, run on the tables of its DataSet:
    /// CREATE TABLE t (column type [DEFAULT literal] [IDENTITY] [NULL | NOT NULL], ..., [PRIMARY KEY (columns)]),
    /// DROP TABLE t, and ALTER TABLE t with ADD [COLUMN] column definition, DROP COLUMN c,
    /// ALTER COLUMN c type, ADD CONSTRAINT name PRIMARY KEY (columns) or DROP CONSTRAINT name.
    /// Column types are those of SQL Server (NVARCHAR(n), INTEGER, BIT, DATETIME, ...); a length is not kept.
    /// </summary>
    internal static class DataDefinition
    {
        private const string Name = @"\[?(\w+)\]?";

        private static readonly Regex sm_oStatement = new Regex(@"^\s*(CREATE|DROP|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase);
        private static readonly Regex sm_oCreate = new Regex(@"^\s*CREATE\s+TABLE\s+" + Name + @"\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex sm_oDrop = new Regex(@"^\s*DROP\s+TABLE\s+" + Name + @"\s*;?\s*$", RegexOptions.IgnoreCase);
        private static readonly Regex sm_oAlter = new Regex(@"^\s*ALTER\s+TABLE\s+" + Name + @"\s+(ADD|DROP|ALTER)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex sm_oPrimaryKey = new Regex(@"^(?:CONSTRAINT\s+" + Name + @"\s+)?PRIMARY\s+KEY\s*\((.*)\)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex sm_oColumn = new Regex(@"^(?:COLUMN\s+)?" + Name + @"\s+(\w+)(?:\s*\(\s*\w+\s*\))?(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex sm_oDefault = new Regex(@"\bDEFAULT\s+('(?:[^']|'')*'|[-+\w.]+)", RegexOptions.IgnoreCase);

        /// <summary>True for a statement that changes the tables rather than their rows.</summary>
        public static bool IsDataDefinition(string strSQL)
        {
            return sm_oStatement.IsMatch(strSQL);
        }

        public static void Execute(string strSQL, DataSet oDataSet)
        {
            Match oMatch;
            if ((oMatch = sm_oCreate.Match(strSQL)).Success)
            {
                if (oDataSet.Tables.Contains(oMatch.Groups[1].Value))
                    throw Error("The table " + oMatch.Groups[1].Value + " exists already.");
                DataTable oTable = new DataTable(oMatch.Groups[1].Value);
                foreach (string strPart in SplitList(oMatch.Groups[2].Value))
                {
                    if (!AddConstraint(oTable, strPart))
                        AddColumn(oTable, strPart);
                }
                oDataSet.Tables.Add(oTable);
            }
            else if ((oMatch = sm_oDrop.Match(strSQL)).Success)
            {
                oDataSet.Tables.Remove(TableOf(oDataSet, oMatch.Groups[1].Value));
            }
            else if ((oMatch = sm_oAlter.Match(strSQL)).Success)
            {
                DataTable oTable = TableOf(oDataSet, oMatch.Groups[1].Value);
                string strRest = oMatch.Groups[3].Value;
                switch (oMatch.Groups[2].Value.ToUpperInvariant())
                {
                    case "ADD":
                        if (!AddConstraint(oTable, strRest))
                            AddColumn(oTable, strRest);
                        break;
                    case "DROP":
                        Match oDrop = Regex.Match(strRest, @"^(COLUMN|CONSTRAINT)\s+" + Name + "$", RegexOptions.IgnoreCase);
                        if (!oDrop.Success)
                            throw Error("Syntax error in SQL statement.");
                        if (String.Compare(oDrop.Groups[1].Value, "COLUMN", true) == 0)
                            DropColumn(oTable, oDrop.Groups[2].Value);
                        else
                            oTable.PrimaryKey = new DataColumn[0];
                        break;
                    default:
                        AlterColumn(oTable, strRest);
                        break;
                }
            }
            else
            {
                throw Error("Syntax error in SQL statement.");
            }
        }

        private static ObroViaException Error(string strMessage)
        {
            Exception e = new Exception();
            return new ObroViaException(ObroViaErrorEnum.ERR_KDB_DATA_ACCESS, strMessage, e.Source, e.StackTrace);
        }

        private static DataTable TableOf(DataSet oDataSet, string strTable)
        {
            if (!oDataSet.Tables.Contains(strTable))
                throw Error("The table " + strTable + " does not exist.");
            return oDataSet.Tables[strTable];
        }

        private static DataColumn ColumnOf(DataTable oTable, string strColumn)
        {
            if (!oTable.Columns.Contains(strColumn))
                throw Error("The table " + oTable.TableName + " has no column " + strColumn + ".");
            return oTable.Columns[strColumn];
        }

        /// <summary>The parts of a list separated by commas outside parentheses and quotes.</summary>
        private static List<string> SplitList(string strList)
        {
            List<string> oParts = new List<string>();
            int nDepth = 0, nStart = 0;
            bool bQuoted = false;
            for (int i = 0; i < strList.Length; i++)
            {
                char c = strList[i];
                if (c == '\'') bQuoted = !bQuoted;
                else if (!bQuoted && c == '(') nDepth++;
                else if (!bQuoted && c == ')') nDepth--;
                else if (!bQuoted && nDepth == 0 && c == ',')
                {
                    oParts.Add(strList.Substring(nStart, i - nStart).Trim());
                    nStart = i + 1;
                }
            }
            oParts.Add(strList.Substring(nStart).Trim());
            return oParts;
        }

        private static bool AddConstraint(DataTable oTable, string strDefinition)
        {
            Match oMatch = sm_oPrimaryKey.Match(strDefinition.Trim());
            if (!oMatch.Success)
                return false;
            List<DataColumn> oKey = new List<DataColumn>();
            foreach (string strColumn in SplitList(oMatch.Groups[2].Value))
                oKey.Add(ColumnOf(oTable, strColumn.Trim('[', ']')));
            oTable.PrimaryKey = oKey.ToArray();
            return true;
        }

        private static Type TypeOf(string strType)
        {
            switch (strType.ToUpperInvariant())
            {
                case "BIT": return typeof(Boolean);
                case "TINYINT": return typeof(Byte);
                case "SMALLINT": return typeof(Int16);
                case "INT":
                case "INTEGER": return typeof(Int32);
                case "REAL": return typeof(Single);
                case "FLOAT": return typeof(Double);
                case "DATETIME": return typeof(DateTime);
                case "CHAR":
                case "NCHAR":
                case "VARCHAR":
                case "NVARCHAR":
                case "TEXT":
                case "NTEXT":
                case "IMAGE": return typeof(String);
                default: throw Error("Unknown column type " + strType + ".");
            }
        }

        /// <summary>A literal of the statement as a value of the column's type.</summary>
        private static object ValueOf(string strLiteral, Type oType)
        {
            if (strLiteral.StartsWith("'"))
                strLiteral = strLiteral.Substring(1, strLiteral.Length - 2).Replace("''", "'");
            else if (String.Compare(strLiteral, "NULL", true) == 0)
                return DBNull.Value;
            if (oType == typeof(Boolean) && (strLiteral == "0" || strLiteral == "1"))
                return strLiteral == "1";
            return Convert.ChangeType(strLiteral, oType, CultureInfo.InvariantCulture);
        }

        /// <summary>A column definition: name, type, then DEFAULT, IDENTITY and NULL or NOT NULL in any order.</summary>
        private static DataColumn NewColumn(string strDefinition)
        {
            Match oMatch = sm_oColumn.Match(strDefinition.Trim());
            if (!oMatch.Success)
                throw Error("Syntax error in SQL statement.");
            DataColumn oColumn = new DataColumn(oMatch.Groups[1].Value, TypeOf(oMatch.Groups[2].Value));
            string strOptions = oMatch.Groups[3].Value;
            Match oDefault = sm_oDefault.Match(strOptions);
            if (oDefault.Success)
                oColumn.DefaultValue = ValueOf(oDefault.Groups[1].Value, oColumn.DataType);
            if (Regex.IsMatch(strOptions, @"\bIDENTITY\b", RegexOptions.IgnoreCase))
            {
                oColumn.AutoIncrement = true;
                oColumn.AutoIncrementSeed = 1;
            }
            return oColumn;
        }

        /// <summary>A new column; the rows there are take its default.</summary>
        private static void AddColumn(DataTable oTable, string strDefinition)
        {
            DataColumn oColumn = NewColumn(strDefinition);
            if (oTable.Columns.Contains(oColumn.ColumnName))
                throw Error("The table " + oTable.TableName + " has a column " + oColumn.ColumnName + " already.");
            oTable.Columns.Add(oColumn);
        }

        private static void DropColumn(DataTable oTable, string strColumn)
        {
            DataColumn oColumn = ColumnOf(oTable, strColumn);
            if (Array.IndexOf(oTable.PrimaryKey, oColumn) >= 0)
                throw Error("The column " + strColumn + " is part of the primary key of " + oTable.TableName + ".");
            oTable.Columns.Remove(oColumn);
        }

        /// <summary>A column takes another type: its values are converted, in its place among the columns.</summary>
        private static void AlterColumn(DataTable oTable, string strDefinition)
        {
            DataColumn oNew = NewColumn(strDefinition);
            DataColumn oOld = ColumnOf(oTable, oNew.ColumnName);
            if (oOld.DataType == oNew.DataType)
            {
                if (oNew.DefaultValue != DBNull.Value) oOld.DefaultValue = oNew.DefaultValue;
                return;
            }
            string strName = oOld.ColumnName;
            int nOrdinal = oOld.Ordinal;
            oNew.ColumnName = strName + "~";
            oTable.Columns.Add(oNew);
            foreach (DataRow oRow in oTable.Rows)
            {
                if (oRow.RowState != DataRowState.Deleted && oRow[oOld] != DBNull.Value)
                    oRow[oNew] = ValueOf(Convert.ToString(oRow[oOld], CultureInfo.InvariantCulture), oNew.DataType);
            }
            DropColumn(oTable, strName);
            oNew.ColumnName = strName;
            oNew.SetOrdinal(nOrdinal);
        }
    }
}
