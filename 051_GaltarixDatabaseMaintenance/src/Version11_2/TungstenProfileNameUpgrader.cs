using System;
using System.Collections.Generic;

using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Interop;
using Galtarix.IKdoLib;
using System.Reflection;
using System.IO;
using System.Resources;

namespace Galtarix.DatabaseMaintenance.Version11_2
{
    /// <summary>
    /// Renames shipped profiles, replacing "Galtarix" with "Tungsten", but only in the Tungsten
    /// edition.
    /// </summary>
    class TungstenProfileNameUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            //update the profile name
            UpgradeImgProcOpt();
        }

        //upgrade the default profile name so they can appear in the tungsten oem customization manager, and other places
        private void UpgradeImgProcOpt()
        {
            //check the product name, if the product name is not "Tungsten", skip this step 
            bool isTungstenProduct = false;
            // Tungsten is not assumed when the OEM assembly is missing or cannot be read. The rename
            // is done only when a product name is read and it contains "Tungsten".
            try
            {
                string strOemAssemblyPath = AscentInfo.ExePath + "\\Galtarix.OEM.dll";

                // If Galtarix.OEM.dll exist, then try to retrieve the products string.
                // End if file doesn't exist (environment is not ready), then that's not Tungsten edition.
                if (File.Exists(strOemAssemblyPath))
                {
                    Assembly oemAssembly = Assembly.LoadFrom(strOemAssemblyPath);
                    ResourceManager rm = new ResourceManager("OEM.Resources", oemAssembly);
                    string productName = rm.GetString("ProductName");
                    // The Contains check is case-sensitive.
                    if (!String.IsNullOrEmpty(productName) && productName.Contains("Tungsten"))
                        isTungstenProduct = true;
                }
            }
            // Failed to retrieve the product name, 
            // current install might not be ready, leave it as is.
            catch
            {
            }

            // Each pair of table and maximum id marks the shipped profiles, for example ids 1 to 7
            // in ImgProcOpt.
            if (isTungstenProduct && !Database.IsStatsDatabaseOnly)
            {
                UpgradeProfileName("RecogOpt",
                    "RecogOptID",
                    "Name",
                    21);

                UpgradeProfileName("ImgProcOpt",
                    "ImgProcOptID",
                    "Name",
                    7);

                UpgradeProfileName("ColorImgProcOpt",
                    "ColorImgProcOptID",
                    "Name",
                    3);

                UpgradeProfileName("AutoDocSep_IDOpt",
                    "AutoDocSep_IDOptID",
                    "Name",
                    6);

                UpgradeProfileName("ImgCompressOpt",
                    "ImgCompressOptID",
                    "Name",
                    2);
            }
        }

        /// <summary>
        /// Rewrites the names of rows whose ID is at most maxId. Errors are logged per table, so
        /// one failure does not stop the other tables.
        /// </summary>
        private void UpgradeProfileName(string tableName, string idCol, string nameCol, int maxId)
        {
            try
            {
                Dictionary<int, string> records = new Dictionary<int, string>();
                bool needUpdateData = false;
                KdoRecordset rec = null;
                // maxId + 1 with < makes the limit inclusive. For maxId 21 the query uses
                // RecogOptID < 22.
                string strSql = String.Format("SELECT {0}, {1} FROM {2} WHERE {3} < {4}",
                    idCol, nameCol, tableName, idCol, maxId + 1);

                // Query latest name string for shipped profile.
                rec = Database.OpenRecordset(strSql);
                using (new ComDisposer(rec))
                {
                    while (rec.EOF == false)
                    {
                        int profileId = rec.get_FieldValueLong(idCol);
                        string profileName = rec.get_FieldValueString(nameCol);
                        // Replace "Galtarix" with "Tungsten"
                        if (profileName.Contains("Galtarix"))
                        {
                            profileName = profileName.Replace("Galtarix", "Tungsten");
                        }
                        // Names without "Galtarix" are still written back unchanged.
                        records[profileId] = profileName;
                        rec.MoveNext();
                    }
                }

                // Update latest name string to existing record.
                if (records.Count > 0)
                {
                    foreach (KeyValuePair<int, string> pair in records)
                    {
                        // Single quotes are doubled, so a name such as O'Brien stays valid SQL.
                        strSql = String.Format(@"UPDATE {0} SET {1}='{2}' WHERE {3} = {4}",
                            tableName, nameCol, (pair.Value ?? "").Replace("'", "''"), idCol, pair.Key);
                        Database.Execute(strSql, false);
                        needUpdateData = true;
                    }
                }

                // Only flush the database if we have updated profile name
                if (needUpdateData == true)
                {
                    Database.FlushTransactionCache();
                }
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
