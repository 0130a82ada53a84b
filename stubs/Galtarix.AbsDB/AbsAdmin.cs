// Stand-in for the native AbsDB COM library: the Administration session, reading the batch classes from the suite's database.
using System.Collections.Generic;
using Galtarix.IKdoLib;

namespace Galtarix.AbsDB
{
    public partial class AbsAdminSession
    {
        /// <summary>Opens the suite's database for the caller.</summary>
        public KdoDatabase GetKdoDatabase(string strActivatePassword)
        {
            KdoDatabase oDatabase = new KdoDatabaseClass();
            oDatabase.ActivatePassword = strActivatePassword;
            oDatabase.OpenWithName("AbsAdminSession::GetKdoDatabase");
            return oDatabase;
        }

        /// <summary>The batch classes of the database as the setup holds them (not their published copies), as they stand now.</summary>
        public AbsBatchDefColl GetBatchDefColl(int nSearchType, AbsCollType eCollType)
        {
            AbsBatchDefColl oBatchDefs = new AbsBatchDefColl();
            KdoDatabase oDatabase = GetKdoDatabase(null);
            try
            {
                KdoRecordset oRows = oDatabase.OpenRecordset("SELECT BatchDefID, Name FROM BatchDef WHERE PublishedBatchDefID = 0 ORDER BY Name");
                for (; !oRows.EOF; oRows.MoveNext())
                    oBatchDefs.Add(new AbsBatchDef { BatchDefID = oRows.get_FieldValueLong("BatchDefID"), Name = oRows.get_FieldValueString("Name") });
            }
            finally
            {
                oDatabase.Close();
            }
            return oBatchDefs;
        }
    }

    public class AbsBatchDefColl : List<AbsBatchDef>
    {
    }

    public partial class AbsFieldDef
    {
        /// <summary>For a field of an external validation source: the source's name and the assembly that provides it.</summary>
        public string Name { get; set; }
        public string Assembly { get; set; }
    }
}
