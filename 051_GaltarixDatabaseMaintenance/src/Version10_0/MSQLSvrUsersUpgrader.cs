/*
 * SQL Server version of the USERS password upgrade. USERPWD is changed to nvarchar(80), then each
 * non-empty password is read, passed through CEncryption.ConvertEncodeFormToNumberForm and written
 * back by ProfilePrimaryKey. The ALTER comes first so the rewritten values land in the widened
 * column. The transaction cache is flushed only once, after the recordset is closed.
 */
using System;
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    class MSQLSvrUsersUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for MS SQL
            DoModifyingUsersTable();
        }

        private void DoModifyingUsersTable()
        {
            string sqlModifyColLen =   "ALTER TABLE USERS " +
                                        "ALTER COLUMN USERPWD nvarchar(80)";
            Database.Execute(sqlModifyColLen, false);

            // Update passowrds with new buffer
            string passwordInStr, updateScript;

            Galtarix.DBCopy.CEncryption oEncryption = new Galtarix.DBCopy.CEncryption();
            KdoRecordset recUsers = Database.OpenTable("USERS");

            // The loop advances with MoveNext until EOF, so an empty USERS table issues no UPDATE
            // statements.
            while (recUsers.EOF != true)
            {
                // Passing on only non null password values
                if (recUsers.get_FieldValue("USERPWD").ToString() != "")
                {
                    passwordInStr = recUsers.get_FieldValue("USERPWD").ToString();
                    oEncryption.ConvertEncodeFormToNumberForm(passwordInStr);

                    updateScript = String.Format(
@"update USERS set USERPWD='{0}' where ProfilePrimaryKey={1}",
                    oEncryption.ConvertEncodeFormToNumberForm(passwordInStr),
                    recUsers.get_FieldValue("ProfilePrimaryKey"));

                    Database.Execute(updateScript, false);
                }

                recUsers.MoveNext();
            }

            recUsers.Close();

            Database.FlushTransactionCache();
        }
    }
}
