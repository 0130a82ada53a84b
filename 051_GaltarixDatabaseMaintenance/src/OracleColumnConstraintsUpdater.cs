/*
 * Finds the constraints that must be dropped and recreated around a change to one column of a
 * table, then drops and recreates them. SearchRelatedConstraints fills a shared list with this
 * table's constraints that have no referenced table and contain the column, followed by foreign
 * keys from any table that point at those constraints' fields. DropConstraints and
 * CreateConstrains then work from that list. AlterColumn must be set before the search, and the
 * search must run before the drop and create calls.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    class OracleColumnConstraintsUpdater : ConstraintUpdater
    {
        protected string m_strAlterColumn;
        public string AlterColumn
        {
            set
            {
                m_strAlterColumn = value;
            }
        }
        
        /// <summary>
        /// Order matters: this table's own constraints come first and the foreign keys that
        /// reference them after; the list is only appended to, so a second search adds the same
        /// entries again.
        /// </summary>
        private List<IKfxConstraint> m_oRelatedConstraintsList = new List<IKfxConstraint>();

        internal OracleColumnConstraintsUpdater( KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema, KfxTable oExistingTable, KfxTable oNewTable ) :
            base( oDatabase, oExistingSchema, oNewSchema, oExistingTable, oNewTable )
        {
        }

        public void SearchRelatedConstraints()
        {            
            TableIterator oTableIterator;
            ConstraintIterator oConstraintIterator;
            List<string> oFieldList = new List<string>();
            // The altered column seeds the field set that the second pass matches foreign keys
            // against.
            oFieldList.Add( m_strAlterColumn );

            oConstraintIterator = new ConstraintIterator( NewTable );
            oConstraintIterator.First();
            while ( !oConstraintIterator.IsDone )
            {
                IKfxConstraint oConstraint = (IKfxConstraint)oConstraintIterator.Item;
                // Only constraints with no referenced table that also exist in the current schema
                // are kept; the column name is matched ignoring case, and a null AlterColumn
                // throws here.
                if ( string.IsNullOrEmpty( oConstraint.RefTable ) &&
                     this.SchemaObjectExists( oConstraint ) )
                {
                    for ( int i = 0; i < oConstraint.FieldCount; i++ )
                    {
                        if ( m_strAlterColumn.Equals( oConstraint.Field[ i ], StringComparison.InvariantCultureIgnoreCase ) )
                        {
                            m_oRelatedConstraintsList.Add( oConstraint );
                            break;
                        }
                    }
                }
            
                oConstraintIterator.Next();
            }

            // Example: altering Code with a key on (Id, Code) widens the set to Code and Id, so a
            // foreign key elsewhere that references only Id is caught too. Contains here compares
            // with exact case.
            foreach ( KfxConstraint oConstraint in m_oRelatedConstraintsList )
            {
                for ( int i = 0; i < oConstraint.FieldCount; i++ )
                {
                    if ( !oFieldList.Contains( oConstraint.Field[ i ] ) )
                    {
                        oFieldList.Add( oConstraint.Field[ i ] );
                    }
                }
            }

            oTableIterator = new TableIterator( NewSchema );
            oTableIterator.First();
            while ( !oTableIterator.IsDone )
            {
                IKfxTable oNewTableInSchema = (IKfxTable)oTableIterator.Item;
                // Every table in the schema, this one included, is walked once and its own
                // constraints are scanned, so each foreign key is considered exactly once.
                KfxTable oExistingTableInSchema = ExistingSchema.Table[ oNewTableInSchema.Name ];
                // The null check below skips this table's foreign keys when no existing table of
                // that name is returned.
                oConstraintIterator = new ConstraintIterator( (KfxTable)oNewTableInSchema );
                oConstraintIterator.First();
                while ( !oConstraintIterator.IsDone )
                {
                    IKfxConstraint oConstraint = (IKfxConstraint)oConstraintIterator.Item;
                    // Second pass keeps existing foreign keys that reference this table and
                    // reference any field in the widened set.
                    if ( NewTable.Name.Equals( oConstraint.RefTable, StringComparison.InvariantCultureIgnoreCase ) &&
                         oExistingTableInSchema != null &&
                         new ConstraintIterator( oExistingTableInSchema ).Lookup( oConstraint ) != null )
                    {
                        for ( int i = 0; i < oConstraint.RefFieldCount; i++ )
                        {
                            if ( oFieldList.Contains( oConstraint.RefField[ i ] ) )
                            {
                                m_oRelatedConstraintsList.Add( oConstraint );
                                break;
                            }
                        }
                    }

                    oConstraintIterator.Next();
                }
                oTableIterator.Next();
            }
        }

        public void DropConstraints()
        {
            if ( m_oRelatedConstraintsList.Count > 0 )
            {
                IKfxConstraint oConstraint = null;
                // Reverse order drops the referencing foreign keys before the keys they depend on.
                for ( int i = m_oRelatedConstraintsList.Count - 1;
                      i >= 0; i-- )
                {
                    oConstraint = m_oRelatedConstraintsList[ i ];
                    this.Drop( oConstraint );
                }
            }
        }

        public void CreateConstrains()
        {
            if ( m_oRelatedConstraintsList.Count > 0 )
            {
                IKfxConstraint oConstraint = null;

                // Forward order recreates the referenced keys before the foreign keys that point
                // at them; constraints flagged by IsDoNotGenerateConstraint are dropped but not
                // recreated.
                for ( int i = 0;
                      i < m_oRelatedConstraintsList.Count; i++ )
                {
                    oConstraint = m_oRelatedConstraintsList[ i ];
                    if ( !this.IsDoNotGenerateConstraint( oConstraint ) )
                    {
                        this.Create( oConstraint );
                    }
                }
            }
        }
    }
}
