/*
 * On DB2, widens USERS.USERPWD to VARGRAPHIC(80) and then rewrites every non-empty stored password
 * through CEncryption.ConvertEncodeFormToNumberForm. The ALTER runs before the rewrite, so the
 * converted values are written into the widened column. Each row is updated by its
 * ProfilePrimaryKey with a separate statement while the USERS table is still open. The cache is
 * flushed once, after the table is closed.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    class Db2IbmUsersUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for DB2/IBM
            DoModifyingUsersTable();
        }

        private void DoModifyingUsersTable()
        {
            string sqlModifyColLen =   "ALTER TABLE USERS " +
                                        "ALTER COLUMN " +
                                        "USERPWD SET DATA TYPE VARGRAPHIC(80);";
            Database.Execute(sqlModifyColLen, false);

            // Update passowrds with new buffer
            string passwordInStr, updateScript;

            Galtarix.DBCopy.CEncryption oEncryption = new Galtarix.DBCopy.CEncryption();
            KdoRecordset recUsers = Database.OpenTable("USERS");

            // Rows whose USERPWD reads as an empty string are left untouched; only rows with a
            // value are converted.
            while (recUsers.EOF != true)
            {
                // Passing on only non null password values
                if (recUsers.get_FieldValue("USERPWD").ToString() != "")
                {
                    passwordInStr = recUsers.get_FieldValue("USERPWD").ToString();
                    oEncryption.ConvertEncodeFormToNumberForm(passwordInStr);

                    updateScript = String.Format(
@"update USERS set USERPWD ='{0}' where ProfilePrimaryKey={1}",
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
