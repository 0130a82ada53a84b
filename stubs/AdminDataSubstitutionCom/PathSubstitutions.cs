// Stand-in for the native admin-data substitution library: the path rules of Config\AdminDataSubstitution.xml
// (<Paths><Path Original="..." Substitute="..."/></Paths>) applied to paths and to a batch class's image folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;

namespace AdminDataSubstitutionCom
{
    public class PathSubstitutions : IDisposable
    {
        readonly List<KeyValuePair<string, string>> m_oRules = new List<KeyValuePair<string, string>>();

        public PathSubstitutions()
        {
            string strFile = Path.Combine(Path.Combine(AscentInfo.ServerPath, "Config"), "AdminDataSubstitution.xml");
            if (!File.Exists(strFile)) return;
            XmlDocument oDocument = new XmlDocument();
            oDocument.Load(strFile);
            foreach (XmlElement oPath in oDocument.SelectNodes("//Paths/Path"))
                m_oRules.Add(new KeyValuePair<string, string>(oPath.GetAttribute("Original"), oPath.GetAttribute("Substitute")));
        }

        /// <summary>When set, a substituted path must exist.</summary>
        public bool ValidatePath { get; set; }

        public bool HasSubstitution => m_oRules.Count > 0;

        /// <summary>The path with the first rule whose original it starts with applied; "" when no rule applies.</summary>
        public string Substitution(string strPath, string strType)
        {
            foreach (KeyValuePair<string, string> oRule in m_oRules)
            {
                if (oRule.Key.Length == 0 || !strPath.StartsWith(oRule.Key, StringComparison.OrdinalIgnoreCase)) continue;
                string strResult = oRule.Value + strPath.Substring(oRule.Key.Length);
                if (ValidatePath && !Directory.Exists(strResult))
                    throw new DirectoryNotFoundException("The substituted path " + strResult + " does not exist.");
                return strResult;
            }
            return "";
        }

        /// <summary>Applies the rules to the image folder of a batch class.</summary>
        public void DoSubstitutions(KdoDatabase oDatabase, int lBatchClassId)
        {
            KdoRecordset oRows = oDatabase.OpenRecordset("SELECT BatchDefID, ImageDir FROM BatchDef WHERE BatchDefID = " + lBatchClassId);
            if (oRows.EOF) return;
            string strNew = Substitution(oRows.get_FieldValueString("ImageDir"), "");
            if (strNew.Length == 0) return;
            oRows.Edit();
            oRows.set_FieldValue("ImageDir", strNew);
            oRows.Update();
        }

        public void Dispose()
        {
        }
    }
}
