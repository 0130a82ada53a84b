/*
 * Stands in for IKfxConfig in unit tests. Only IsAscentCaptureInstance and IsDBMSSqlServer answer,
 * both with false. Every other property accessor and method throws NotImplementedException. The
 * class keeps no state, so there is no call order to respect. A code path under test that needs
 * any other setting fails at that point until the matching throw here is replaced with a fixed
 * value.
 */
using Galtarix.IKfxDb;

namespace Galtarix.DatabaseMaintenance.UnitTestObjects
{
   /// <summary>
   /// Has no fields, so any two instances behave identically and one instance can serve several
   /// tests.
   /// </summary>
   internal class MockKfxConfig : IKfxConfig
   {
      /// <summary>
      /// Read-only members like this one throw from the getter, so even a branch that only tests
      /// the flag stops the test.
      /// </summary>
      public bool AllowMultiAdmin
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Properties with both accessors throw in the setter as well. Code under test that assigns a
      /// configuration value fails just as a read would, and this mock cannot record what was
      /// assigned.
      /// </summary>
      public bool BatchStorageOption
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool CacheMultipleStatements
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public int CachePublishedBatchClass
      {
         get { throw new System.NotImplementedException(); }
      }

      public int CheckBatchDB
      {
         get { throw new System.NotImplementedException(); }
      }

      public int CleanOnAutorecover
      {
         get { throw new System.NotImplementedException(); }
      }

      public int CommandTimeout
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool CompactDatabase
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Throws before producing any configuration object, so code that builds a temporary
      /// configuration cannot run against this mock.
      /// </summary>
      public IKfxConfig CreateTempFile(string strPath)
      {
         throw new System.NotImplementedException();
      }

      /// <summary>
      /// This engine name string throws even though IsDBMSSqlServer answers. Code reaches further
      /// under the mock only when it branches on that flag, not on this string.
      /// </summary>
      public string DBMS
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string DataArchitecture
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string DatabaseName
      {
         get { throw new System.NotImplementedException(); }
      }

      public string DatabaseServer
      {
         get { throw new System.NotImplementedException(); }
      }

      public string Db2Alias
      {
         get { throw new System.NotImplementedException(); }
      }

      public string Db2Database
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string Db2Password
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string Db2Server
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string Db2UserID
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool DebugBackgroundThread
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool DeleteDBs
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool HasDb2Assembly
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool HasOracleAssembly
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// One of only two members that return a value; false lets code checking this flag take its
      /// false branch with no extra setup.
      /// </summary>
      public bool IsAscentCaptureInstance
      {
          get { return false; }
      }

      public bool IsCreatedDatabase
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      /// <summary>
      /// Unlike IsDBMSSqlServer, the Db2 and Oracle flags throw. Code that tests for SQL Server
      /// first and then checks another engine throws on that second check, so only paths that stop
      /// after the SQL Server test can run.
      /// </summary>
      public bool IsDBMSIbmDb2
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool IsDBMSOracle
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Returns false, so SQL Server-only branches are skipped. With the Db2 and Oracle flags
      /// throwing, no engine is ever positively identified.
      /// </summary>
      public bool IsDBMSSqlServer
      {
         get { return false; }
      }


      public bool IsDatabaseInstalled
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool IsModuleTest
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      /// <summary>
      /// Takes an element name and value but stores nothing and throws instead, so configuration
      /// edits cannot be observed through this mock.
      /// </summary>
      public void ModifyRoot(string elementName, string elementValue)
      {
         throw new System.NotImplementedException();
      }

      public string OraclePassword
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string OracleServiceName
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string OracleUserID
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      /// <summary>
      /// Has a setter but no getter. The setter throws, so a password can neither be assigned nor
      /// read back.
      /// </summary>
      public string Password
      {
         set { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Throws like the other setup methods, so a test cannot switch the mock into another mode
      /// and its two answers stay fixed.
      /// </summary>
      public void SetAcSystemInstance()
      {
         throw new System.NotImplementedException();
      }

      /// <summary>
      /// Each SetDbms method taking connection parameters throws, so the engine reported by the
      /// flags cannot be changed at run time.
      /// </summary>
      public void SetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      public void SetDbmsOracle(string strServiceName, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      public void SetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      /// <summary>
      /// The SQL Server connection members throw even though IsDBMSSqlServer answers, so no server,
      /// database, user or authentication detail can be read for any engine.
      /// </summary>
      public bool SqlAuthentication
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlAuthenticationMode
      {
         get { throw new System.NotImplementedException(); }
      }

      public string SqlDatabase
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlEnterpriseInstance
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlLocalDataDirectory
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlPassword
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlPasswordError
      {
         get { throw new System.NotImplementedException(); }
      }

      public string SqlServerBackupFile
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlServerInstance
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlStandardInstance
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string SqlUserID
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool ThrowImmediatelyWhenCantRetry
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool UseBatchCatMth
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string UserID
      {
         get { throw new System.NotImplementedException(); }
      }

      public string UserPassword
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Every Stats-prefixed member throws, including the Stats flags and the StatsSetDbms
      /// methods. This second set of connection settings is unusable from a test.
      /// </summary>
      public void StatsSetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      public bool StatsUseSeparateDB
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string StatsSqlServerInstance
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsSqlDatabase
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsDBMS
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsSqlPassword
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string StatsSqlUserID
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      /// <summary>
      /// Throws, unlike IsDBMSSqlServer, so a check on the Stats engine cannot reuse the false
      /// answer given for the main flag.
      /// </summary>
      public bool StatsIsDBMSSqlServer
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool StatsIsCreatedDatabase
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public bool StatsIsDBMSOracle
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool StatsIsDBMSIbmDb2
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool StatsSqlAuthentication
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string StatsOracleServiceName
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsOracleUserID
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsOraclePassword
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public void StatsSetDbmsOracle(string strServiceName, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      public void StatsSetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword)
      {
         throw new System.NotImplementedException();
      }

      public string StatsIbmDb2Server
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsIbmDb2Database
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsIbmDb2UserID
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsIbmDb2Password
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      public string StatsDatabaseServer
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsDatabaseName
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsUserID
      {
         get { throw new System.NotImplementedException(); }
      }

      public string StatsUserPassword
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool EnableConfigCache
      {
         get
         {
            throw new System.NotImplementedException();
         }
         set
         {
            throw new System.NotImplementedException();
         }
      }

      /// <summary>
      /// Integer settings such as this one and KfxDbRetryTime throw rather than return 0, so no
      /// default locking or retry value reaches the code under test.
      /// </summary>
      public int UseKcDbLocking
      {
         get { throw new System.NotImplementedException(); }
      }

      public bool DisableSQLImpersonation
      {
         get { throw new System.NotImplementedException(); }
      }

      public int KfxDbRetryTime
      {
         get { throw new System.NotImplementedException(); }
      }

      /// <summary>
      /// Getter only. It throws, so any code that reads this flag before logging cannot run against
      /// the mock.
      /// </summary>
      public bool ProcessSpecificLog
      {
         get
         {
            throw new System.NotImplementedException();
         }
      }
   }
}
