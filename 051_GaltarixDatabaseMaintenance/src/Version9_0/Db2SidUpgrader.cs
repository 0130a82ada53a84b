/*
 * Rebuilds the Groups table on DB2 from the schema definition while keeping its rows. Perform
 * copies Groups into TempGroups, drops Groups, recreates it with only a create-table statement,
 * reinserts the rows through an explicit column list, and drops the temporary table. Constraints
 * are re-added last: all of those the schema lists for Groups, plus two named ones on DefaultGroup
 * and User_Group.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    using Galtarix.IKdoLib;

    internal class Db2SidUpgrader : CustomUpgrader
    {
        private KfxSchema m_oSchema;
        private Db2Actions m_oActions;

        public Db2SidUpgrader(KfxSchema oSchema)
        {
            m_oSchema = oSchema;
        }

        /// <summary>
        /// Until CreateConstraints runs, the recreated Groups table carries only what
        /// FormatCreateTable emits, so the rows are back and TempGroups is gone before any
        /// separately added constraint exists.
        /// </summary>
        protected override void Perform()
        {
            Actions.CreateTempTable("TempGroups", "Groups");
            Actions.CopyTable("TempGroups", "Groups");
            Actions.DropTable("Groups");
            CreateGroups();
            CopyFromTemp();
            Actions.DropTable("TempGroups");
            CreateConstraints();

        }

        protected KfxSchema Schema
        {
            get { return m_oSchema; }
        }

        protected void CopyFromTemp()
        {
            // Only these seven columns are carried over. Any other column in the new Groups
            // definition gets its SQL default or NULL on the reinserted rows.
            string strSqlCommand = "INSERT INTO Groups(ProfilePrimaryKey, Name, Description, ReadOnly, Linked, DomainID, SID ) " +
                                   "SELECT ProfilePrimaryKey, Name, Description, ReadOnly, Linked, DomainID, SID " +
                                   "FROM TempGroups";
            Execute(strSqlCommand);
        }

        protected void CreateGroups()
        {
            KfxTable oTable = Schema.get_Table("Groups");
            string strNewCommandCell = Database.Dbms.FormatCreateTable(oTable);
            Execute(strNewCommandCell);
        }

        protected void CreateConstraints()
        {
            CreateGroupsConstraints();
            // Looked up by name in the same schema and added with the same single-statement path
            // as the Groups constraints.
            CreateConstraint("DefaultGroup", "DefaultGroupProfi1");
            CreateConstraint("User_Group", "UserGroupGroupPro1");
        }

        protected void CreateGroupsConstraints()
        {
            KfxTable oTable = Schema.get_Table("Groups");
            KfxConstraint oConstraint;
            int nIdx;
            int nConstraintCount = oTable.ConstraintCount;
            // The count is read once, and constraints are added in schema index order, from 0 to
            // count − 1.
            for (nIdx = 0; nIdx < nConstraintCount; nIdx++)
            {
                oConstraint = oTable.get_Constraint(nIdx);
                CreateConstraint(oTable, oConstraint);
            }
        }

        protected void CreateConstraint(string strTable, string strConstraint)
        {
            KfxTable oTable = Schema.get_Table(strTable);
            KfxConstraint oConstraint = oTable.get_Constraint(strConstraint);
            CreateConstraint(oTable, oConstraint);
        }

        protected void CreateConstraint(KfxTable oTable, KfxConstraint oConstraint)
        {
            string strNewCommandCell = Database.Dbms.FormatAddConstraint(oTable, oConstraint) ;
            
            Execute(strNewCommandCell);
        }

        protected Db2Actions Actions
        {
            get
            {
                if (m_oActions == null)
                {
                    m_oActions = new Db2Actions(Database);
                }
                return m_oActions;
            }
        }

    }
}
