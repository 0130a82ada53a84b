/*
 * Upgrade step with an Oracle-only table phase and a data phase that runs on every DBMS. The table
 * phase runs through PerformTableUpdate and the data phase through Perform, which marks the
 * version only if every data upgrader succeeds.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version10_1;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 31, service pack 0.
    /// </summary>
    class VersionUpgrader10_1 : VersionUpgrader
    {
        internal VersionUpgrader10_1()
            : base( (KfxDatabaseVersion)31, (KfxServicePackNum)0 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // If a data upgrader throws, UpdateSchemaVersion is skipped and the exception is
                // only logged.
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
            // Only an Oracle database outside an Ascent Capture instance gets upgraders here. Any
            // other case leaves the list empty.
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSOracle)
                {
                    // The three run in the order they are added, and an exception stops the ones
                    // after it.
                    oUpgraders.Add( new OracleCharToVarCharUpgrader() );
                    oUpgraders.Add( new OracleUnnamedConstraintsUpgrader() );
                    oUpgraders.Add( new OracleTableIndexesUpgrader() );
                }
            }

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            // No configuration is read here, so the same three upgraders run on every DBMS and
            // instance type.
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            oUpgraders.Add( new RecogOptDataUpgrader() );
            oUpgraders.Add( new UserRightDataUpgrader() );
            oUpgraders.Add( new AbbyyRecogOptDataUpgrader() );

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
