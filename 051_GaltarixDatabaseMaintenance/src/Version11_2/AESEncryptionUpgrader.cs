/*
 * Re-encrypts stored credentials in place. Every non-empty USERS.USERPWD and every non-empty
 * ReleaseSetup.UserName and Password value is passed through ACConfigUtil.ACUtilExtended2 and
 * written back with an UPDATE keyed on the row's primary key. Statistics-only databases are
 * skipped. Each table is walked inside its own ComDisposer scope, and the transaction cache is
 * flushed after each table. Any exception is logged and swallowed.
 */
using System;
using Galtarix.ACConfiguration;
using Galtarix.RENLETEC.Interop;
using Galtarix.RENLETEC.Xml;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version11_2
{
    class AESEncryptionUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // re-encrypt the stored credentials with the new encryption algorithm
            UpgradeCredentials();
        }

        private void UpgradeCredentials()
        {
            if (Database.IsStatsDatabaseOnly)
            {
                return;
            }
            try
            {
                string expressionInDb, updateString;
                // For USERS table
                ACConfigUtil encrypter = new ACConfigUtil();

                KdoRecordset recUsers = Database.OpenTable("USERS");
                using(new ComDisposer(recUsers))
                {
                    // Rows are visited in the order OpenTable returns them; updates are issued by
                    // key while the recordset is still open.
                    while (recUsers.EOF != true)
                    {
                        // Passing on only non null password values
                        if (recUsers.get_FieldValue("USERPWD").ToString() != "")
                        {
                            expressionInDb = recUsers.get_FieldValue("USERPWD").ToString();
                            updateString = String.Format(
@"update USERS set USERPWD = '{0}' where ProfilePrimaryKey={1}",
                            encrypter.ACUtilExtended2(expressionInDb),
                            recUsers.get_FieldValue("ProfilePrimaryKey"));

                            Database.Execute(updateString, false);
                        }
                        recUsers.MoveNext();
                    }
                }

                // The cache is flushed between the two tables, so the USERS updates are flushed
                // even if the ReleaseSetup pass fails later.
                Database.FlushTransactionCache();
                //For ReleaseSetup
                KdoRecordset recReleaseSetup = Database.OpenTable("ReleaseSetup");
                using(new ComDisposer(recReleaseSetup))
                {
                    while (recReleaseSetup.EOF != true)
                    {
                        // Passing on only non null User Name values
                        if (recReleaseSetup.get_FieldValue("UserName").ToString() != "")
                        {
                            expressionInDb = recReleaseSetup.get_FieldValue("UserName").ToString();
                            updateString = String.Format(
@"update ReleaseSetup set UserName='{0}' where RelSetupID={1}",
                            encrypter.ACUtilExtended2(expressionInDb),
                            recReleaseSetup.get_FieldValue("RelSetupID"));

                            Database.Execute(updateString, false);
                        }
                        //Password
                        if (recReleaseSetup.get_FieldValue("Password").ToString() != "")
                        {
                            // UserName and Password are checked separately, so a row with only one
                            // of them set gets only that field rewritten. Both updates target the
                            // same RelSetupID.
                            expressionInDb = recReleaseSetup.get_FieldValue("Password").ToString();
                            updateString = String.Format(
@"update ReleaseSetup set Password='{0}' where RelSetupID={1}",
                            encrypter.ACUtilExtended2(expressionInDb),
                            recReleaseSetup.get_FieldValue("RelSetupID"));
                            Database.Execute(updateString, false);
                        }
                        recReleaseSetup.MoveNext();
                    }
                }

                Database.FlushTransactionCache();
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
