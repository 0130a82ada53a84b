/*
 * Oracle version of the USERS password upgrade. USERPWD becomes nvarchar2(80), then every row with
 * a non-empty password has that value converted by CEncryption.ConvertEncodeFormToNumberForm and
 * stored back with an UPDATE keyed on ProfilePrimaryKey. There is no try/catch here, so a failure
 * in the ALTER, the conversion or an UPDATE propagates to the caller of Perform.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    internal class OracleUsersUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for Oracle 
            DoModifyingUsersTable();
        }

        private void DoModifyingUsersTable()
        {
            string sqlModifyColLen =   "ALTER TABLE USERS " +
                                        "MODIFY (USERPWD nvarchar2(80))";
            Database.Execute(sqlModifyColLen, false);

            // Update passowrds with new buffer
            string passwordInStr, updateScript;

            Galtarix.DBCopy.CEncryption oEncryption = new Galtarix.DBCopy.CEncryption();
            KdoRecordset recUsers = Database.OpenTable("USERS");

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

            // The recordset is closed before the single flush that follows the whole loop.
            recUsers.Close();

            Database.FlushTransactionCache();
        }
    }
}
