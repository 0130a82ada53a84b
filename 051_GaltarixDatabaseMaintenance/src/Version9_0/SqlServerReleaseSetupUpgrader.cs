/*
 * SQL Server variant of the ReleaseSetup upgrade. The columns are recreated as nvarchar(max), and
 * before any column is dropped its default constraint is removed through SqlServerActions. The
 * Actions helper is created on first use and reused for later drops.
 */
using System;
using Galtarix.ACConfiguration;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version9_0
{
    class SqlServerReleaseSetupUpgrader : ReleaseSetupUpgrader
    {
        /* member variables */
        private SqlServerActions m_oActions;

        /* methods */
        public SqlServerReleaseSetupUpgrader() : base("nvarchar(max)")
        {
        }

        protected override void DropColumns(string[] oColumnNames)
        {
            // The constraints go first because SQL Server refuses to drop a column that a default
            // constraint still depends on.
            DropDefaultConstraints(oColumnNames);
            base.DropColumns(oColumnNames);
        }

        /// <summary>Drops default constraints.</summary>
        protected void DropDefaultConstraints(string[] oColumnNames)
        {
            foreach (String strColumn in oColumnNames)
            {
                Actions.DropDefaultConstraint("ReleaseSetup", strColumn);
            }
        }

        /* accessor methods */
        protected SqlServerActions Actions
        {
            get
            {
                if (m_oActions == null)
                {
                    m_oActions = new SqlServerActions(Database);
                }
                return m_oActions;
            }
        }
    }
}
