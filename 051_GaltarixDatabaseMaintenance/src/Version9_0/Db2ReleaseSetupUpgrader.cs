/*
 * Rebuilds the ReleaseSetup table on DB2 while keeping its rows, and hands its base class the
 * string DBCLOB. ConvertColumnsToBlob parks the rows in a temporary copy, drops ReleaseSetup,
 * recreates it from the schema passed to the constructor, copies the rows back, then drops the
 * copy.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    using Galtarix.IKdoLib;

    internal class Db2ReleaseSetupUpgrader : ReleaseSetupUpgrader
    {
        private KfxSchema m_oSchema;
        private Db2Actions m_oActions;

        public Db2ReleaseSetupUpgrader(KfxSchema oSchema)
           : base("DBCLOB")
        {
            m_oSchema = oSchema;

        }

        /// <summary>
        /// Order matters: between the drop and the copy back, the rows exist only in
        /// TempReleaseSetup, so that table is dropped last.
        /// </summary>
        protected override void ConvertColumnsToBlob()
        {
            Actions.CreateTempTable("TempReleaseSetup", "ReleaseSetup");
            Actions.CopyTable("TempReleaseSetup", "ReleaseSetup");
            Actions.DropTable("ReleaseSetup");
            CreateReleaseSetup();
            Actions.CopyTable("ReleaseSetup", "TempReleaseSetup");
            Actions.DropTable("TempReleaseSetup");
        }

        protected KfxSchema Schema
        {
            get { return m_oSchema; }
        }

        /// <summary>
        /// Uses the table definition from the constructor's schema, not the live table. The
        /// create-table statement runs first, then one add-constraint statement for each constraint
        /// the iterator yields.
        /// </summary>
        protected void CreateReleaseSetup()
        {
            KfxTable oTable = Schema.get_Table("ReleaseSetup");
            KfxConstraint oConstraint;

            string strNewCommandCell = Database.Dbms.FormatCreateTable(oTable);
            Execute(strNewCommandCell);

            ConstraintIterator oItConstraints = new ConstraintIterator(oTable);
            oItConstraints.First();

            while (oItConstraints.IsDone == false)
            {
                oConstraint = oItConstraints.Item as KfxConstraint;
                strNewCommandCell = Database.Dbms.FormatAddConstraint(oTable, oConstraint);
                Execute(strNewCommandCell);
                oItConstraints.Next();
            }
        }

        /// <summary>
        /// Created on first use against the base class's Database and reused for every later action
        /// in this upgrader.
        /// </summary>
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
