// Stand-in for the legacy capture module's COM objects (Galtarix.AscentCaptureModule): the batch, its documents and
// folders, their index fields, batch fields and table rows, held in memory as the module hands them to scripts.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Galtarix.AscentCaptureModule
{
    public interface _BatchField
    {
        string TypeName { get; }
        int SqlType { get; }
        int NumericPrecision { get; }
        int NumericScale { get; }
        int Length { get; }
        string Value { get; set; }
        string get_TypeCustomStorageString(ref string strName);
    }

    public interface _IndexField : _BatchField
    {
        Table Table { get; }
    }

    public interface _Document
    {
        Batch Batch { get; }
        IndexFields IndexFields { get; }
    }

    public interface _Folder
    {
        Batch Batch { get; }
        IndexFields IndexFields { get; }
    }

    /// <summary>A field of a batch, document or folder: its definition and its value.</summary>
    public abstract class Field
    {
        /// <summary>The custom storage strings of the field's type, by name.</summary>
        private readonly Dictionary<string, string> TypeCustomStorageStrings = new Dictionary<string, string>();

        protected Field(string strName, string strTypeName, int nSqlType, int nLength, int nPrecision, int nScale)
        {
            Name = strName;
            TypeName = strTypeName;
            SqlType = nSqlType;
            Length = nLength;
            NumericPrecision = nPrecision;
            NumericScale = nScale;
            Value = "";
        }

        public string Name { get; }
        public string TypeName { get; }
        public int SqlType { get; }
        public int NumericPrecision { get; }
        public int NumericScale { get; }
        public int Length { get; }
        public string Value { get; set; }

        public string get_TypeCustomStorageString(ref string strName)
        {
            string strValue;
            return TypeCustomStorageStrings.TryGetValue(strName, out strValue) ? strValue : "";
        }
    }

    public class BatchField : Field, _BatchField
    {
        public BatchField(string strName, string strTypeName, int nSqlType, int nLength, int nPrecision, int nScale)
            : base(strName, strTypeName, nSqlType, nLength, nPrecision, nScale) { }
    }

    public class IndexField : Field, _IndexField
    {
        /// <summary>An index field; a table field holds its rows in <paramref name="oTable"/>.</summary>
        public IndexField(string strName, string strTypeName, int nSqlType, int nLength, int nPrecision, int nScale, Table oTable = null)
            : base(strName, strTypeName, nSqlType, nLength, nPrecision, nScale)
        {
            Table = oTable;
        }

        public Table Table { get; }
    }

    public class IndexFields : IEnumerable
    {
        private readonly List<IndexField> m_oFields = new List<IndexField>();

        /// <summary>The field of that name; an unknown name is an error, as in the module.</summary>
        public IndexField this[string strName]
        {
            get
            {
                IndexField oField = m_oFields.Find(f => f.Name == strName);
                if (oField == null)
                    throw new ArgumentException("The index field '" + strName + "' does not exist.");
                return oField;
            }
        }

        public IEnumerator GetEnumerator() => m_oFields.GetEnumerator();
    }

    public class TableRow
    {
        public TableRow(int nRowNumber)
        {
            RowNumber = nRowNumber;
        }

        public int RowNumber { get; }
        public IndexFields IndexFields { get; } = new IndexFields();
    }

    public class TableRows : IEnumerable
    {
        private readonly List<TableRow> m_oRows = new List<TableRow>();

        public IEnumerator GetEnumerator() => m_oRows.GetEnumerator();
    }

    public class Table
    {
        public TableRows TableRows { get; } = new TableRows();
    }

    /// <summary>The batch that documents and folders belong to; the scripts get it as their batch events' batch.</summary>
    public class Batch
    {
    }

    public class Document : _Document
    {
        public Document(Batch oBatch)
        {
            Batch = oBatch;
        }

        public Batch Batch { get; }
        public IndexFields IndexFields { get; } = new IndexFields();
    }

    public class Folder : _Folder
    {
        public Folder(Batch oBatch)
        {
            Batch = oBatch;
        }

        public Batch Batch { get; }
        public IndexFields IndexFields { get; } = new IndexFields();
    }
}
