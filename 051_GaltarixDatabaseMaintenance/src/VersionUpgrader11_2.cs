/*
 * Upgrade step made only of data upgraders. UpgradeTable is not overridden, so PerformTableUpdate
 * does nothing for this version.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.DatabaseMaintenance.Version11_2;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 35, service pack 0.
    /// </summary>
    class VersionUpgrader11_2 : VersionUpgrader
    {
        internal VersionUpgrader11_2()
            : base( (KfxDatabaseVersion)35, (KfxServicePackNum)0 )
        {
        }

        /// <summary>
        /// Failures are logged and swallowed rather than rethrown, so later steps still run.
        /// </summary>
        public override void Perform( KdoDatabase oDatabase )
        {
            try
            {
                // A throw from any of the five data upgraders skips UpdateSchemaVersion and is
                // only logged.
                base.Perform( oDatabase );
            }
            catch ( Exception ex )
            {
                ExceptionLogger oLogger = new ExceptionLogger();
                oLogger.WriteLog( ex );
            }
        }

        protected override void UpgradeData()
        {
            // No configuration is checked, so all five run on every DBMS. They run in the order
            // they are added, and an exception stops the rest.
            List<CustomUpgrader> oUpgraders = new List<CustomUpgrader>();
            oUpgraders.Add( new BatchFilterUpgrader() );
            oUpgraders.Add( new UserRightDataUpgrader() );
            oUpgraders.Add( new AESEncryptionUpgrader() );
            oUpgraders.Add( new EnableAdminAuditUpgrader() );
            oUpgraders.Add( new TungstenProfileNameUpgrader() );

            foreach ( CustomUpgrader oUpgrader in oUpgraders )
            {
                oUpgrader.Perform( this.Database );
            }
        }
    }
}
