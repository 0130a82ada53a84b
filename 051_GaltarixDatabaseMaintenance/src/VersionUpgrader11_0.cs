/*
 * Upgrades a database to the version numbered 33, service pack 0, through the same pattern:
 * Perform wraps the base Perform and logs any exception, while UpgradeTable and UpgradeData build
 * their upgrader lists afresh and run each entry in order against the shared database.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version11_0;

namespace Galtarix.DatabaseMaintenance
{
    class VersionUpgrader11_0 : VersionUpgrader
    {

        List<CustomUpgrader> m_oSpecialTableUpgraders = null;
        List<CustomUpgrader> m_oSpecialDataUpgraders = null;

        internal VersionUpgrader11_0()
            : base( (KfxDatabaseVersion)33, (KfxServicePackNum)0 ) 
        {
        }

        #region Override methods

        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // Exceptions stop here after logging, so callers see a normal return even when a
                // step failed.
                base.Perform( oDatabase );
            }
            catch ( Exception ex )
            {
                ExceptionLogger oLogger = new ExceptionLogger();
                oLogger.WriteLog( ex );
            }
        }

        protected override void UpgradeTable()
        {
            InitTableUpgraders();

            // An exception from one upgrader skips every upgrader after it in the list.
            foreach ( CustomUpgrader oUpgrader in m_oSpecialTableUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            InitDataUpgraders();

            // Each upgrader receives the same database, stored by its Perform before its own work
            // runs.
            foreach ( CustomUpgrader oUpgrader in m_oSpecialDataUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        #endregion

        #region Unitilities methods

        protected void InitTableUpgraders()
        {
            // Rebuilt on each call so entries from an earlier run are not kept.
            m_oSpecialTableUpgraders = new List<CustomUpgrader>();
            IKfxConfig oConfig = new KfxConfig();
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSSqlServer)
                {
                }
                else if (oConfig.IsDBMSOracle)
                {
                }
                else if (oConfig.IsDBMSIbmDb2)
                {
                }
            }
        }

        protected void InitDataUpgraders()
        {
            // The data steps run in list order, from BatchFilterUpgrader through
            // BatchReferenceIDUpgrader, each given the database through its Perform(KdoDatabase).
            m_oSpecialDataUpgraders = new List<CustomUpgrader>();
            m_oSpecialDataUpgraders.Add( new BatchFilterUpgrader() );
            IKfxConfig oConfig =new KfxConfig();
            m_oSpecialDataUpgraders.Add( new StatsProcUpgrader() );
            m_oSpecialDataUpgraders.Add( new StatsAuditKeyUpgrader() );
            m_oSpecialDataUpgraders.Add( new BatchReferenceIDUpgrader() );
        }
        #endregion
    }
}
