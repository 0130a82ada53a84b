/*
 * Upgrade step with DBMS-specific table upgraders and two data upgraders that run on every DBMS.
 * The table phase runs through PerformTableUpdate, which sets Schema before UpgradeTable runs.
 * Perform runs the data phase and marks the version only if it completes.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version9_0;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 29, service pack 0.
    /// </summary>
    class VersionUpgrader9_0 : VersionUpgrader
    {
        internal VersionUpgrader9_0()
            : base( (KfxDatabaseVersion)29, (KfxServicePackNum)0 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // A throw from either data upgrader skips UpdateSchemaVersion and is only logged.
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
            // On an Ascent Capture instance nothing is added. Otherwise the first DBMS flag that
            // is set chooses the group, and with none set the list stays empty.
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSSqlServer)
                {
                    oUpgraders.Add( new SqlServerSidUpgrader() );
                    oUpgraders.Add( new SqlServerReleaseSetupUpgrader() );
                }
                else if (oConfig.IsDBMSOracle)
                {
                    oUpgraders.Add( new OracleSidUpgrader() );
                    oUpgraders.Add( new OracleReleaseSetupUpgrader() );
                    oUpgraders.Add( new OracleIndexesUpgrader() );
                }
                else if (oConfig.IsDBMSIbmDb2)
                {
                    // Only the DB2 upgraders receive the schema. It is the one passed to
                    // PerformTableUpdate.
                    oUpgraders.Add( new Db2SidUpgrader( this.Schema ) );
                    oUpgraders.Add( new Db2ReleaseSetupUpgrader( this.Schema ) );
                }
            }

            // Upgraders run in the order they are added, and an exception here reaches the caller
            // of PerformTableUpdate.
            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            // Added without a configuration check, so both run on every DBMS.
            oUpgraders.Add( new ImgCompressOptUpgrader() );
            oUpgraders.Add( new RecogOptUpgrader() );

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
