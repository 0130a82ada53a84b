using Galtarix.IKdoLib;
using Galtarix.DatabaseMaintenance.Version9_0;
using System;
using System.Runtime.InteropServices;
using Galtarix.ObroVia;
using IProcedure = Galtarix.IKdoLib.KdoCommand;

namespace Galtarix.DatabaseMaintenance
{
	public class Updater: IUpdater
    {
        /// <summary>
        /// Upgraders run in array order, so entries must stay sorted by ascending version; each one
        /// runs only when its version is above the stored schema version and at or below the
        /// target.
        /// </summary>
        private IVersionUpgrader[] m_oVersionUpgraders = 
                            new IVersionUpgrader[] { new VersionUpgrader9_0(),
                            new VersionUpgrader9_0_SP2(),
                            new VersionUpgrader10_0(),
                            new VersionUpgrader10_0_SP1(),
                            new VersionUpgrader10_1(),
                            new VersionUpgrader10_1_FP1(),
                            new VersionUpgrader10_2(),
                            new VersionUpgrader10_2_FP1(),
                            new VersionUpgrader11_0(),
                            new VersionUpgrader11_0_FP2(),
							new VersionUpgrader11_0_FP3(),
                            new VersionUpgrader11_0_SP1(),
							new VersionUpgrader11_1(),
							new VersionUpgrader11_2(),
                            new VersionUpgrader11_2_FP1()
             };

        /// <summary>
        /// This list is separate from m_oVersionUpgraders and shares no index positions with it,
        /// since its set and order differ.
        /// </summary>
        private IVersionUpgrader[] m_oStatisticalDBVersionUpgraders = new IVersionUpgrader[] {new VersionUpgrader11_0_FP3(), new VersionUpgrader11_1()};

		private KdoDatabase m_oDatabase;
        private ProgrammaticObjectUpdater[] m_oProgrammaticObjectUpdaters;
        private KfxConfig m_oConfig;
		private KfxSchemaVersion m_oSchemaVersion;

		/// <summary>
		/// Default constructor - performs no initialization.
		/// </summary>
		public Updater() : base()
		{
		}

        /// <summary>
		/// Convenience constructor - initializes the data member m_oDatabase.
		/// </summary>
        /// <param name="oDataBase">The KdoDatabase whose schema is to be updated after we update the data share's schema</param>
		/// <remarks>
		/// This constructor allows calling the UpdateStatisticalDB method with only one paramter (the current schema version))
		/// We assume that the connection to statistical database is already opened. If it was closed, an exception will be raised
		/// when performing the update
		/// </remarks>
		public Updater(KdoDatabase oDataBase)
		{
			m_oDatabase = oDataBase;
		}

		// Implementation of IUpdater methods
        public void Update(KfxSchemaVersion oCurrentVersion)
        {
            // update to latest available schema
            Update(oCurrentVersion, m_oDatabase.CurrentSchemaVersion);
        }

        /// <summary>
        /// Structural changes run inside one transaction and are rolled back together on any
        /// exception. The upgraders and security object steps that follow run after the commit.
        /// </summary>
        public void Update(KfxSchemaVersion oCurrentVersion, KfxSchemaVersion oNewVersion)
        {
            KfxSchema oExistingSchema = m_oDatabase.Dbms.GetSchemaWithDatabaseVersion(
                oCurrentVersion.DatabaseVersion, oCurrentVersion.ServicePackNumber);
            KfxSchema oNewSchema = m_oDatabase.Dbms.GetSchemaWithDatabaseVersion(oNewVersion.DatabaseVersion, oNewVersion.ServicePackNumber);

            // The updaters must be built before the transaction, because both the drop and the
            // create passes walk the array they fill.
            InitProgrammaticObjectUpdaters(oExistingSchema, oNewSchema);
            m_oDatabase.BeginTransaction();

            try
            {
                // Due to dependencies between procedures and functions, the first 
                // thing we do is drop all old ones
                DropOldProgrammaticObjects();

                UpdateTables(oExistingSchema, oNewSchema);
                // The version is read after the table update and before the upgraders, and it is
                // the baseline that decides which upgraders count as relevant.
                m_oSchemaVersion = m_oDatabase.ReadSchemaVersion();
                // Table changes for each version have to be in place before procedures, functions,
                // views and triggers are recreated against them.
                DoVersionSpecificTableUpdates(oNewSchema, oNewVersion);
                CreateNewProgrammaticObjects();
                // This runs after the table update, because the publish procedure is written as a
                // plain SQL string rather than going through the procedure updater.
                UpdatePublishStoredProcedure(oNewSchema);

                m_oDatabase.CommitTransaction();
            }
            catch (System.Exception)
            {
                m_oDatabase.RollbackTransaction();
                throw;
            }

            // The version upgraders run only after a successful commit, and they use the version
            // that was read back during the transaction.
            CompleteUpdate(oNewVersion, oNewSchema);
            m_oDatabase.InitSecurityObjects();
            m_oDatabase.CompleteChangingSecurityObjects();
        }

		/// <summary>
		/// Calls the Update method to update the database schema, and updates
		/// the statistical table schema if it is in use
		/// </summary>
		/// <param name="oCurrentVersion">The existing version</param>
		/// <remarks>
		/// This function assumes that we are updating the statistical database, in addition to the main database.
		/// We also assume that the connection to the statistical database is already open.
		/// </remarks>
        public void UpdateStatisticalDB(KfxSchemaVersion oCurrentVersion)
        {
            // update to latest available schema
            UpdateStatisticalDB(oCurrentVersion, m_oDatabase.CurrentSchemaVersion);
        }

        /// <summary>
        /// This follows the same order as Update, except that there are no version-specific table
        /// updates and no publish procedure step.
        /// </summary>
        public void UpdateStatisticalDB(KfxSchemaVersion oCurrentVersion, KfxSchemaVersion oNewVersion)
        {
			//Drop the programmatic objects, views, procedures, etc., which are common between the main database and the
			//statistical database

            KfxSchema oExistingSchema = m_oDatabase.Dbms.GetStatsSchemaWithDatabaseVersion(
                oCurrentVersion.DatabaseVersion, oCurrentVersion.ServicePackNumber);
            KfxSchema oNewSchema = m_oDatabase.Dbms.GetStatsSchemaWithDatabaseVersion(oNewVersion.DatabaseVersion, oNewVersion.ServicePackNumber);

            InitProgrammaticObjectUpdaters(oExistingSchema, oNewSchema);
			m_oDatabase.BeginTransaction();
			
            try
            {
				// Due to dependencies between procedures and functions, the first
				// thing we do is drop all old ones
				DropOldProgrammaticObjects();

                UpdateTables(oExistingSchema, oNewSchema);
				m_oSchemaVersion = m_oDatabase.ReadSchemaVersion();
                CreateNewProgrammaticObjects();

				m_oDatabase.CommitTransaction();
			}
			catch (System.Exception)
			{
				m_oDatabase.RollbackTransaction();
				throw;
			}
		
            CompleteStatisticalDBUpdate(oNewVersion, oNewSchema);
            m_oDatabase.InitSecurityObjects();
            m_oDatabase.CompleteChangingSecurityObjects();
		}

		// Utility methods - not from IUpdater

		/// <summary>
		/// For each table in the new schema, see if the table also exists in the
		/// old schema.  If it does, update the existing database table to match
		/// the new one.  Otherwise, create a new database table to match the new
		/// one.
		/// </summary>
		protected void UpdateTables(KfxSchema oExistingSchema, KfxSchema oNewSchema)
		{
			TableUpdater oUpdater = new TableUpdater(m_oDatabase, oExistingSchema, oNewSchema);
			oUpdater.Update();
		}

		protected void UpdateColumns(KfxTable oExistingTable, KfxTable oNewTable)
		{
			ColumnUpdater oUpdater = new ColumnUpdater(m_oDatabase, oExistingTable, oNewTable);
			oUpdater.Update();
		}

        /// <summary>
        /// Creation runs in index order and dropping runs in reverse, so the order within the array
        /// sets the dependency order. On DBMSs that need views before functions, the first two
        /// slots are swapped.
        /// </summary>
        protected void InitProgrammaticObjectUpdaters(KfxSchema oOldSchema, KfxSchema oNewSchema)
        {
            int nFunctionUpdaterIndex = 0;
            int nViewUpdaterIndex = 1;

            if (m_oDatabase.Dbms.CreateViewsBeforeFunctions == true)
            {
                nFunctionUpdaterIndex = 1;
                nViewUpdaterIndex = 0;
            }

            m_oProgrammaticObjectUpdaters = new ProgrammaticObjectUpdater[4];
            m_oProgrammaticObjectUpdaters[nFunctionUpdaterIndex] = new FunctionUpdater(m_oDatabase, oOldSchema, oNewSchema);
            m_oProgrammaticObjectUpdaters[nViewUpdaterIndex] = new ViewUpdater(m_oDatabase, oOldSchema, oNewSchema);
            m_oProgrammaticObjectUpdaters[2] = new ProcedureUpdater(m_oDatabase, oOldSchema, oNewSchema);
            m_oProgrammaticObjectUpdaters[3] = new TriggerUpdater(m_oDatabase, oOldSchema, oNewSchema);
        }

        protected void CreateNewProgrammaticObjects()
        {
            int nIdx = 0;

            for (nIdx = 0; nIdx < m_oProgrammaticObjectUpdaters.Length; nIdx++)
            {
                m_oProgrammaticObjectUpdaters[nIdx].CreateNew();
            }
        }

        protected void DropOldProgrammaticObjects()
        {
            int nIdx;

            // This is a reverse walk, for example 3,2,1,0: triggers and procedures are dropped
            // before the views and functions they may depend on.
            for (nIdx = m_oProgrammaticObjectUpdaters.Length; nIdx-- > 0; )
            {
                m_oProgrammaticObjectUpdaters[nIdx].DropOld();
            }
        }

		/// <summary>
		/// Used for the main database, not the statistical database.
		/// </summary>
        protected void CompleteUpdate(KfxSchemaVersion oNewVersion , KfxSchema oNewSchema)
        {
            bool bVersionComplete = false;
			foreach (IVersionUpgrader oUpgrader in m_oVersionUpgraders) 
			{
				// do only if version is relevant
				if(oUpgrader.Version.Compare(m_oSchemaVersion) > 0)
				{
					// check if upgrader is at or below new version
					int iComp = oUpgrader.Version.Compare(oNewVersion);
					// Only an upgrader whose version equals the target marks the version complete.
					// If none matches, for example when the target falls between two upgraders,
					// the version row is written directly.
					if (iComp <= 0)
					{
						// yes, perform upgrade
						oUpgrader.Perform(m_oDatabase);

						// updated to final version?
						if (iComp == 0)
							bVersionComplete = true;
					}
				}
			}

            // if we did not reach exact version, update version value in database
            if (bVersionComplete == false)
            {
                m_oDatabase.UpdateSchemaVersion(oNewVersion);
            }
        }

		/// <summary>
		/// Used for the statistical database only.
		/// </summary>
		/// <remarks>
		/// We use a separate set of upgraders for the statistical database, since in many cases there are specialized updates to the statistical 
		/// database, and we don't want to execute the specialized updates for the main database.  Also, there is no relation in the m_oStatisticalDBVersionUpgraders
		/// array between indexes in the main database versions upgraders, as the set of upgraders and their order is different.
		/// </remarks>
		protected void CompleteStatisticalDBUpdate(KfxSchemaVersion oNewVersion, KfxSchema oNewSchema)
		{
			bool bVersionComplete = false;
			foreach (IVersionUpgrader oUpgrader in m_oStatisticalDBVersionUpgraders)
			{
				// do only if version is relevant
				if(oUpgrader.Version.Compare(m_oSchemaVersion) > 0)
				{
					// check if upgrader is at or below new version
					int iComp = oUpgrader.Version.Compare(oNewVersion);
					if (iComp <= 0)
					{
						// yes, perform upgrade
						oUpgrader.Perform(m_oDatabase);

						// updated to final version?
						if (iComp == 0)
                            bVersionComplete = true;
					}
				}
			}

			// if we did not reach exact version, update version value in database
			if (bVersionComplete == false)
			{
				m_oDatabase.UpdateSchemaVersion(oNewVersion);
			}
		}

		/// <summary>
		/// Used for the main database only.
		/// </summary>
		protected void DoVersionSpecificTableUpdates(KfxSchema oSchema, KfxSchemaVersion oNewVersion)
		{
			foreach (IVersionUpgrader oUpgrader in m_oVersionUpgraders) 
			{
				// do only if version is relevant
				if (oUpgrader.Version.Compare(m_oSchemaVersion) > 0 && oUpgrader.Version.Compare(oNewVersion) <= 0)
					oUpgrader.PerformTableUpdate(m_oDatabase, oSchema);
			}
		}

		/// <summary>
		/// This returns false without starting a transaction when the schema has no procUpgrade
		/// procedure for the version. For example, version 11 with service pack 2 looks for
		/// procUpgrade11_2.
		/// </summary>
		protected bool CompleteUpdate(KfxSchema oNewSchema, KfxSchemaVersion oSchemaVersion)
		{
			string strProcedureName = string.Format("procUpgrade{0}_{1}", 
				(int)oSchemaVersion.DatabaseVersion, 
				(int)oSchemaVersion.ServicePackNumber);

			bool bRetVal;
			if (DoesProcedureExists(strProcedureName, oNewSchema))
			{
				m_oDatabase.BeginTransaction();

				try
				{
					IProcedure oUpgradeProcedure = (IProcedure)m_oDatabase.GetNewCommand(strProcedureName, CommandType.kdoCmdStoredProc);
					oUpgradeProcedure.Execute(false);
					m_oDatabase.UpdateSchemaVersion(oSchemaVersion);
					m_oDatabase.CommitTransaction();
					bRetVal = true;
				}
				catch (COMException)
				{
					m_oDatabase.RollbackTransaction();
					throw;
				}
			}
			else
			{
				// procedure doesn't exist, cannot update
				return false;
			}
			
			return bRetVal;
		}

		protected bool DoesProcedureExists(string strProcedure, IKfxSchema oSchema)
		{
			bool bProcFound = false;
			// A missing procedure is detected by get_Procedure throwing a COMException, and that
			// is treated as not found.
			try
			{
				KfxProcedure oProcedure = oSchema.get_Procedure(strProcedure);
				bProcFound = true;
			}
			catch (COMException)
			{
				// no procedure found
			}
			return bProcFound;
		}

		/// <summary>
		/// Perform update of publish stored procedure as a plain SQL string.
		/// We need to do that since at the time of the publish procedure update,
		/// the index ProcedureNameExists on the StProcedure table has not been added yet
		/// (the index gets added by the table review)
		/// </summary>
		private void UpdatePublishStoredProcedure(KfxSchema oSchema)
		{
			PublishStoredProcedureUpdater oUpdater = new PublishStoredProcedureUpdater(m_oDatabase, oSchema);                                   
			oUpdater.Update();
		}                                      

		protected virtual bool IsDbmsSqlServer
		{
			get { return Config.IsDBMSSqlServer; }
		}

		protected virtual bool IsDbmsOracle
		{
			get { return Config.IsDBMSOracle; }
		}

		protected virtual bool BatchStorageOption
		{
			get { return Config.BatchStorageOption; }
		}

		/// <summary>
		/// The config is created lazily on first use. The virtual properties above read through it,
		/// so overriding them avoids constructing KfxConfig.
		/// </summary>
		protected virtual KfxConfig Config
		{
			get 
			{
				if (m_oConfig == null)
					m_oConfig = new KfxConfig();
				return m_oConfig;
			}
		}
	}
}
