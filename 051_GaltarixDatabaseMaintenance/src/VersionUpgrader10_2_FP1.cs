/*
 * Upgrade step whose only custom work is a SQL Server table upgrader, added outside an Ascent
 * Capture instance. UpgradeData is not overridden, so Perform runs the empty base data phase and
 * then marks the version.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version10_2;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 32, service pack 1.
    /// </summary>
    class VersionUpgrader10_2_FP1 : VersionUpgrader
    {
        internal VersionUpgrader10_2_FP1()
            : base( (KfxDatabaseVersion)32, (KfxServicePackNum)1 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // With no data upgraders, this catch only sees failures from UpdateSchemaVersion.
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
            // Every other DBMS, and any Ascent Capture instance, gets an empty list.
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSSqlServer)
                {
                    oUpgraders.Add( new MSSQLVarCharToCharUpgrader() );
                }
            }

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
