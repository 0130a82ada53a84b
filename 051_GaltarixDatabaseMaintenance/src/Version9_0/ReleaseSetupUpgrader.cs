/*
 * Base class for DBMS-specific upgrades of the UserName and Password columns in ReleaseSetup.
 * Perform first rebuilds both columns with the type given to the constructor, then encrypts both
 * values in every row. The rebuild copies the data into temporary columns, drops and recreates the
 * originals with the new type, copies the data back and drops the temporaries. Subclasses can
 * override ConvertColumnsToBlob or DropColumns to add DBMS-specific steps.
 */
using System;
using Galtarix.ACConfiguration;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version9_0
{
    abstract class ReleaseSetupUpgrader : CustomUpgrader
    {
        /* member variables */
        private string m_strDataType;
        /// <summary>
        /// m_oColumnNames and m_oTempColumnNames are paired by index: element 0 of each holds the
        /// user name and element 1 the password. Move relies on there being exactly two entries.
        /// </summary>
        private String[] m_oColumnNames = new string[] { "UserName", "Password" };
        private String[] m_oTempColumnNames = new string[] { "TempUserName", "TempPassword" };
        private ACConfigUtil m_oEncrypter = new ACConfigUtil();

        /* methods */
        protected ReleaseSetupUpgrader(string strDataType)
        {
            m_strDataType = strDataType;
        }

        protected override void Perform()
        {
            ConvertColumnsToBlob();
            Encrypt();
        }

        /* accessor methods */
        protected string DataType { get { return m_strDataType; } }

        /* protected methods */
        protected void Encrypt()
        {
            KdoRecordset oRecordSet = Database.OpenRecordset("SELECT * FROM ReleaseSetup");
            while (!oRecordSet.EOF)
            {
                Encrypt(oRecordSet, "UserName");
                Encrypt(oRecordSet, "Password");
                // Update writes both new field values of the current row before the cursor moves
                // on.
                oRecordSet.Update();
                oRecordSet.MoveNext();
            }
        }

        protected void Encrypt(KdoRecordset oRecordset, string strField)
        {
            string strValue = oRecordset.get_FieldValueString(strField);
            // ACUtilExtended is called with 1 as its first argument and a fixed key string; its
            // result replaces the field value in the current row.
            string strEncrypted = m_oEncrypter.ACUtilExtended(
                1,
                "ENCRYPTION_KEY_PLACEHOLDER",
                strValue);
            oRecordset.set_FieldValue(strField, strEncrypted);
        }

        protected virtual void ConvertColumnsToBlob()
        {
            CreateColumns(m_oTempColumnNames);
            Move(m_oTempColumnNames, m_oColumnNames);
            DropColumns(m_oColumnNames);
            CreateColumns(m_oColumnNames);
            Move(m_oColumnNames, m_oTempColumnNames);
            DropColumns(m_oTempColumnNames);
        }

        protected void CreateColumns(string[] oColumnNames)
        {
            foreach (String strColumn in oColumnNames)
            {
                // DataType is inserted verbatim into the ALTER statement, so the subclass's type
                // string must be valid SQL for the target DBMS.
                SqlStatement alterTable = new SqlStatement(
                    String.Format(
@"ALTER TABLE ReleaseSetup ADD {0} {1} DEFAULT ''",
                    strColumn,
                    DataType));
                alterTable.Execute(Database);
            }
        }

        protected void Move(string[] oDestinationColumNames, string[] oSourceColumnNames)
        {
            // A single UPDATE without a WHERE clause copies both columns for every row. For
            // example, Move(temp, original) sets TempUserName=UserName and TempPassword=Password.
            SqlStatement update = new SqlStatement(
                String.Format(
@"UPDATE ReleaseSetup SET {0}={1}, {2}={3}",
                    oDestinationColumNames[0], oSourceColumnNames[0],
                    oDestinationColumNames[1], oSourceColumnNames[1]));
            update.Execute(Database);
        }

        /// <summary>Drops the given columns.</summary>
        protected virtual void DropColumns(string[] oColumnNames)
        {
            foreach (String strColumn in oColumnNames)
            {
                SqlStatement alterTable = new SqlStatement(
                    String.Format(
@"ALTER TABLE ReleaseSetup DROP COLUMN {0}",
                    strColumn));
                alterTable.Execute(Database);
            }
        }
    }
}
