/*
 * Upgrade step with a DB2-only table upgrader and three data upgraders that run on every DBMS. The
 * table phase runs through PerformTableUpdate. Perform runs the data phase and marks the version
 * only if it completes.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version11_1;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 34, service pack 0.
    /// </summary>
    class VersionUpgrader11_1 : VersionUpgrader
    {
        internal VersionUpgrader11_1()
            : base( (KfxDatabaseVersion)34, (KfxServicePackNum)0 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // A throw from a data upgrader skips UpdateSchemaVersion and is only logged.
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
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            IKfxConfig oConfig = new KfxConfig();
            // DB2ReorgUpgrader is added only for DB2 outside an Ascent Capture instance.
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSIbmDb2)
                {
                    oUpgraders.Add( new DB2ReorgUpgrader() );
                }
            }

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            // These run in the order they are added on every DBMS, and no configuration is read.
            oUpgraders.Add( new RecogOptUpgrader() );
            oUpgraders.Add( new UserRightDataUpgrader() );
            oUpgraders.Add( new StatsAuditKeyUpgrader() );

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
