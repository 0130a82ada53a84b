/*
 * On DB2 only, finds every table in the current schema that SYSIBMADM.ADMINTABINFO marks as reorg
 * pending and reorganizes each one through SYSPROC.ADMIN_CMD. Other DBMS types return at once. Any
 * error is logged rather than thrown, so the upgrade carries on.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version11_1
{
    class DB2ReorgUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            if (Database.Dbms.GetDataArchitecture() != KfxDbmsType.kKdoDbms_DB2_IBM)
            {
                return;
            }

            try
            {
                // Find table missing reorg and run
                KdoRecordset rs = Database.OpenRecordset("SELECT TABNAME FROM SYSIBMADM.ADMINTABINFO WHERE TABSCHEMA=CURRENT_SCHEMA AND REORG_PENDING = 'Y'");
                // All table names are collected into this list first; the reorg calls are issued
                // only after the read loop has finished.
                List<string> orgTables = new List<string>();

                while (rs.EOF != true)
                {
                    orgTables.Add( rs.get_FieldValueString("TABNAME") );
                    rs.MoveNext();
                }

                // do reorg now
                foreach (string table in orgTables)
                {
                    Database.Execute(String.Format("CALL SYSPROC.ADMIN_CMD ('REORG TABLE {0}')", table), false);
                }
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
