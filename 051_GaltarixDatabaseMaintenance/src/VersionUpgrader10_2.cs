/*
 * Upgrades a database to the version numbered 32, service pack 0, by running lists of custom
 * upgraders against it. Perform delegates to the base class and writes any exception to the
 * capture log instead of letting it reach the caller. UpgradeTable and UpgradeData each rebuild
 * their list and run every entry in order with the same database.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version10_2;

namespace Galtarix.DatabaseMaintenance
{
    class VersionUpgrader10_2 : VersionUpgrader
    {
        List<CustomUpgrader> m_oSpecialTableUpgraders = null;
        List<CustomUpgrader> m_oSpecialDataUpgraders = null;

        internal VersionUpgrader10_2()
            : base( (KfxDatabaseVersion)32, (KfxServicePackNum)0 ) 
        {
        }

        #region Override methods

        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // Because the catch logs and returns, the caller gets no sign of a failure other
                // than the log entry.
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

            // An exception from one upgrader ends the loop, so the ones after it do not run.
            foreach ( CustomUpgrader oUpgrader in m_oSpecialTableUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            InitDataUpgraders();

            foreach ( CustomUpgrader oUpgrader in m_oSpecialDataUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
        #endregion
        #region Unitilities methods

        protected void InitTableUpgraders()
        {
            // A fresh list replaces the previous one on each call, so repeated upgrades do not run
            // entries twice.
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
            m_oSpecialDataUpgraders = new List<CustomUpgrader>();
            // The three data upgraders run in this order.
            m_oSpecialDataUpgraders.Add( new UserRightDataUpgrader() );
            m_oSpecialDataUpgraders.Add( new AbbyyRecogOptDataUpgrader() );
            m_oSpecialDataUpgraders.Add( new UsersUpgrader() );
            
        }
        #endregion
    }
}
