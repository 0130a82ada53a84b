/*
 * Upgrade step whose table and data phases each build a list of custom upgraders and run them in
 * order. The table phase runs through PerformTableUpdate and adds nothing on an Ascent Capture
 * instance. The data phase runs through Perform, with a DBMS-specific users upgrader first and
 * DatabaseStringsUpgrader last.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version10_0;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 30, service pack 0.
    /// </summary>
    class VersionUpgrader10_0 : VersionUpgrader
    {
        /// <summary>
        /// The raw numbers are cast to the enum types, and Version reports them.
        /// </summary>
        internal VersionUpgrader10_0()
            : base( (KfxDatabaseVersion)30, (KfxServicePackNum)0 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            // base.Perform runs UpgradeData and then UpdateSchemaVersion. A throw from any data
            // upgrader therefore skips marking the version, and the exception is only logged.
            try
            {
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
            // On an Ascent Capture instance the list stays empty and the loop runs nothing.
            // Otherwise the first DBMS flag that is set wins, and if none is set no upgrader is
            // added.
            if( !oConfig.IsAscentCaptureInstance )
            {
                if (oConfig.IsDBMSSqlServer)
                {
                    oUpgraders.Add( new MSQLSvrSearchTextUpgrader() );
                }
                else if (oConfig.IsDBMSOracle)
                {
                    oUpgraders.Add( new OracleSearchTextUpgrader() );
                }
                else if (oConfig.IsDBMSIbmDb2)
                {
                    oUpgraders.Add( new Db2IbmSearchTextUpgrader() );
                }
            }

            // Exceptions are not caught in this class, so they reach the caller of
            // PerformTableUpdate.
            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }

        protected override void UpgradeData()
        {
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            IKfxConfig oConfig = new KfxConfig();
            if (oConfig.IsDBMSSqlServer)
            {
                oUpgraders.Add( new MSQLSvrUsersUpgrader() );
            }
            else if (oConfig.IsDBMSOracle)
            {
                oUpgraders.Add( new OracleUsersUpgrader() );
            }
            else if (oConfig.IsDBMSIbmDb2)
            {
                oUpgraders.Add( new Db2IbmUsersUpgrader() );
            }
            // It is added outside the DBMS chain, so it runs on any DBMS and comes after the users
            // upgrader.
            oUpgraders.Add( new DatabaseStringsUpgrader() );

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
