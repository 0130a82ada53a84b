/*
 * Compares the columns or constraints of one existing table with those of its new definition and
 * sends SQL to bring them into line. A subclass implements Update by passing a pair of iterators
 * to the protected Update, and supplies the create and drop text through FormatCreate and
 * FormatDrop. The base class runs the pass and sends each non-empty text to the database as one
 * SqlStatement. Subclasses can change single steps through the virtual Alter, Drop, ExecuteCreate
 * and SchemaObjectExists.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Brings the columns or constraints of an existing table to those of the new table: drops what
    /// the new table lacks, creates what the existing one lacks and alters what differs.
    /// </summary>
    internal abstract class TableObjectUpdater
    {
        /// <summary>
        /// Set once by the constructor. ExistingSchema and NewSchema stay null when the
        /// three-argument constructor is used, so code that reads them must allow for null.
        /// </summary>
        private readonly KdoDatabase m_oDatabase;
        private readonly KfxSchema m_oExistingSchema;
        private readonly KfxSchema m_oNewSchema;
        /// <summary>
        /// When this is null, SchemaObjectExists returns false without building an iterator.
        /// </summary>
        private readonly KfxTable m_oExistingTable;
        private readonly KfxTable m_oNewTable;

        internal TableObjectUpdater(KdoDatabase oDatabase, KfxTable oExistingTable, KfxTable oNewTable)
            : this(oDatabase, null, null, oExistingTable, oNewTable)
        {
        }

        internal TableObjectUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema, KfxTable oExistingTable, KfxTable oNewTable)
        {
            m_oDatabase = oDatabase;
            m_oExistingSchema = oExistingSchema;
            m_oNewSchema = oNewSchema;
            m_oExistingTable = oExistingTable;
            m_oNewTable = oNewTable;
        }

        protected KdoDatabase Database { get { return m_oDatabase; } }

        protected KfxSchema ExistingSchema { get { return m_oExistingSchema; } }

        protected KfxSchema NewSchema { get { return m_oNewSchema; } }

        protected KfxTable ExistingTable { get { return m_oExistingTable; } }

        protected KfxTable NewTable { get { return m_oNewTable; } }

        /// <summary>
        /// Read from the database on each access; it is not stored.
        /// </summary>
        protected KfxDbms Dbms { get { return m_oDatabase.Dbms; } }

        public abstract void Update();

        /// <summary>
        /// The protected Update compares these strings to decide on an alter, so they must hold the
        /// full definition. An empty or null result makes Execute run nothing.
        /// </summary>
        protected abstract string FormatCreate(IKfxSchemaObject oObject);

        protected abstract string FormatDrop(IKfxSchemaObject oObject);

        /// <summary>
        /// Objects are matched by name; one whose create SQL differs between the two tables is
        /// altered.
        /// </summary>
        protected void Update(SchemaObjectIterator oExistingIterator, SchemaObjectIterator oNewIterator)
        {
            // Every drop in this pass runs before any create or alter. An object that Find cannot
            // look up in the new table counts as absent, so it is dropped.
            for (oExistingIterator.First(); !oExistingIterator.IsDone; oExistingIterator.Next())
            {
                if (Find(oNewIterator, oExistingIterator.Item) == null)
                {
                    Drop(oExistingIterator.Item);
                }
            }

            for (oNewIterator.First(); !oNewIterator.IsDone; oNewIterator.Next())
            {
                // Example: an existing column and a new column with the same name whose create
                // texts differ by one word give unequal strings, so Alter runs. Equal strings
                // leave the column untouched.
                IKfxSchemaObject oExisting = Find(oExistingIterator, oNewIterator.Item);
                if (oExisting == null)
                {
                    Create(oNewIterator.Item);
                }
                else if (FormatCreate(oExisting) != FormatCreate(oNewIterator.Item))
                {
                    Alter(oExisting, oNewIterator.Item);
                }
            }
        }

        /// <summary>The object of that name, or null where the schema has none.</summary>
        private static IKfxSchemaObject Find(SchemaObjectIterator oIterator, IKfxSchemaObject oKey)
        {
            // Only COMException becomes null. Any other exception from Lookup reaches the caller.
            try
            {
                return oIterator.Lookup(oKey);
            }
            catch (COMException)
            {
                return null;
            }
        }

        protected virtual void Alter(IKfxSchemaObject oExistingObject, IKfxSchemaObject oNewObject)
        {
            // Drop runs first, so the old object is gone before one of the same name is created.
            // Both steps are virtual, so overriding either one changes this path.
            Drop(oExistingObject);
            Create(oNewObject);
        }

        protected virtual void Drop(IKfxSchemaObject oObject)
        {
            Execute(FormatDrop(oObject));
        }

        protected void Create(IKfxSchemaObject oObject)
        {
            // ExecuteCreate is the overridable step. Create is not virtual, so the protected
            // Update and the default Alter reach ExecuteCreate through it.
            ExecuteCreate(oObject);
        }

        protected virtual void ExecuteCreate(IKfxSchemaObject oObject)
        {
            Execute(FormatCreate(oObject));
        }

        /// <summary>True when the existing table holds a column or constraint of that name.</summary>
        protected virtual bool SchemaObjectExists(IKfxSchemaObject oObject)
        {
            if (m_oExistingTable == null)
            {
                return false;
            }
            // A new iterator is built on each call. Any object that is not a KfxField is looked up
            // among the constraints.
            SchemaObjectIterator oIterator = oObject is KfxField
                ? (SchemaObjectIterator)new ColumnIterator(m_oExistingTable)
                : new ConstraintIterator(m_oExistingTable);
            return Find(oIterator, oObject) != null;
        }

        protected void Execute(string strSql)
        {
            // Null or empty SQL is skipped, so a Format method can return an empty string when no
            // statement is needed.
            if (!string.IsNullOrEmpty(strSql))
            {
                new SqlStatement(strSql).Execute(m_oDatabase);
            }
        }

        /// <summary>Runs SQL that holds several statements separated by semicolons, one at a time.</summary>
        protected void ExecuteMultipleStatements(string strSql)
        {
            // Example: "A; ;B;" splits into "A", " " and "B". The middle entry trims to empty and
            // Execute skips it, so two statements run.
            foreach (string strStatement in strSql.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                Execute(strStatement.Trim());
            }
        }
    }
}
