/*
 * Rebuilds Groups.Sid as NVARCHAR(255) NOT NULL DEFAULT '' while keeping its data. A TempSid
 * column is added and Sid is copied into it. Sid is then dropped and re-added, the data is copied
 * back and TempSid is dropped. Each drop first removes the column's default constraint through a
 * SqlServerActions helper that is created on first use.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version9_0
{
    class SqlServerSidUpgrader : CustomUpgrader
    {
        /* member variables */
        private SqlServerActions m_oActions;

        /* methods */
        protected override void Perform()
        {
            // The order matters: dropping Sid before copying it to TempSid would lose the data,
            // and TempSid must exist before Move writes to it.
            CreateColumn(Temp);
            Move(Temp, Sid);
            DropColumn(Sid);
            CreateColumn(Sid);
            Move(Sid, Temp);
            DropColumn(Temp);
        }

        protected void DropColumn(string strColumnName)
        {
            // SQL Server will not drop a column while its default constraint exists, so the
            // constraint is removed first.
            DropDefaultConstraint(strColumnName);
            string strDrop = String.Format(
@"ALTER TABLE Groups DROP COLUMN {0}",
                strColumnName);
            Execute(strDrop);
        }

        protected void Move(string strDestination, string strSource)
        {
            string strDataConversion = String.Format(
@"UPDATE Groups SET {0} = {1}",
                strDestination, strSource);
            Execute(strDataConversion);
        }

        protected void CreateColumn(string strColumnName)
        {
            string strCreate = String.Format(
@"ALTER TABLE Groups ADD {0} NVARCHAR( 255 ) NOT NULL DEFAULT ''",
                strColumnName);
            Execute(strCreate);
        }

        /// <summary>Drops default constraint.</summary>
        protected void DropDefaultConstraint(string strColumnName)
        {
            Actions.DropDefaultConstraint("Groups", strColumnName);
        }

        /* accessor methods */
        protected string Sid { get { return "Sid"; } }
        protected string Temp { get { return "TempSid"; } }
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
