// Stand-in for the import/export program's Work object: the batch classes and profiles to move, moved through 052's DbXmlConverter and AcisDbXmlConverter.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using Galtarix.DBCopy;
using Galtarix.IKdoLib;

namespace Galtarix.AscentCapture.ImportExport
{
    public class Work : IDisposable
    {
        public enum TransferModes { Overwrite, Skip, Rename }

        // The files of a package, in the working folder under the source or destination directory.
        internal const string BatchClassFile = "BatchClasses.xml";
        internal const string BatchClassRightsFile = "BatchClassRights.xml";
        internal const string KCNSProfileFile = "KCNSProfiles.xml";
        internal const string UserProfileFile = "UserProfiles.xml";
        const string cm_strWorkFolder = "ImportExport";

        readonly List<string> m_oNames = new List<string>();
        KdoDatabase m_oDatabase;
        Dictionary<int, BatchDefModifiedData> m_oBatchDefsModified = new Dictionary<int, BatchDefModifiedData>();
        // The names of the imported package's batch classes by their IDs there.
        readonly Dictionary<int, string> m_oPackageNames = new Dictionary<int, string>();

        public string SourceDirectory { get; set; }
        public string DestinationDirectory { get; set; }
        public bool ImportExportBatchClassData { get; set; }
        public bool ImportBatchClassAssignmentData { get; set; }
        public bool ImportExportKCNSProfile { get; set; }
        public bool ImportExportUserProfile { get; set; }
        public bool CopySamplePages { get; set; }
        public TransferModes TransferMode { get; set; }
        public TransferModes KCNSTransferMode { get; set; }
        public string[] TranferredBatchClassNames { get; private set; } = new string[0];
        public string[] TranferredUserProfileNames { get; private set; } = new string[0];
        public string[] TranferredGroupProfileNames { get; private set; } = new string[0];

        /// <summary>The working folder of an export (under the destination) or of an import (under the source).</summary>
        internal string ExportFolder => Path.Combine(DestinationDirectory, cm_strWorkFolder);
        internal string ImportFolder => Path.Combine(SourceDirectory, cm_strWorkFolder);

        public void SetDatabase(IKdoDatabase oDatabase)
        {
            m_oDatabase = (KdoDatabase)oDatabase;
        }

        public void ClearDestinationDirectory()
        {
            if (Directory.Exists(ExportFolder))
                Directory.Delete(ExportFolder, true);
        }

        public void CreateDestinationDirectory()
        {
            Directory.CreateDirectory(ExportFolder);
        }

        public void Add(string strName) => m_oNames.Add(strName);
        public void RemoveAll() => m_oNames.Clear();
        public int Count => m_oNames.Count;
        public string Item(int nIndex) => m_oNames[nIndex];

        public bool HaveKCNSProfiles => File.Exists(Path.Combine(ImportFolder, KCNSProfileFile));
        public bool HaveUserProfiles => File.Exists(Path.Combine(ImportFolder, UserProfileFile));
        /// <summary>Whether the package holds the assignments of its batch classes to users and groups (this stand-in's exports hold none).</summary>
        public bool HaveBatchDefRights => File.Exists(Path.Combine(ImportFolder, BatchClassRightsFile));

        /// <summary>Fills the list with the batch classes of the unpacked package.</summary>
        public void PopFromSrc()
        {
            m_oNames.Clear();
            string strFile = Path.Combine(ImportFolder, BatchClassFile);
            if (!File.Exists(strFile))
                return;
            using (DbXmlConverter oConverter = new DbXmlConverter())
                m_oNames.AddRange(oConverter.GetNamesFromXml("BatchDef", strFile, m_oDatabase));
        }

        /// <summary>The ID that the import gave the batch class of this name in the package: the one the converter noted, else the database's class of that name.</summary>
        public int GetNewBatchDefIDFromOldName(string strOldName)
        {
            foreach (BatchDefModifiedData oData in m_oBatchDefsModified.Values)
                if (m_oPackageNames.TryGetValue(oData.BatchDefID, out string strName) && string.Equals(strName, strOldName, StringComparison.OrdinalIgnoreCase))
                    return oData.DestID;
            KdoCommand oCommand = m_oDatabase.GetNewCommand("SELECT BatchDefID FROM BatchDef WHERE Name = @Name", CommandType.Text);
            oCommand.AddParameter("Name", strOldName);
            KdoRecordset oRows = oCommand.OpenRecordset();
            return oRows.EOF ? 0 : oRows.get_FieldValueLong("BatchDefID");
        }

        DbXmlConverter.KfxAcTransferModes ConverterMode(TransferModes eMode)
        {
            switch (eMode)
            {
                case TransferModes.Skip: return DbXmlConverter.KfxAcTransferModes.SkipDuplicates;
                case TransferModes.Rename: return DbXmlConverter.KfxAcTransferModes.RenameDuplicates;
                default: return DbXmlConverter.KfxAcTransferModes.UpdateDuplicates;
            }
        }

        /// <summary>Writes the chosen data into the export folder.</summary>
        internal void Export()
        {
            if (ImportExportBatchClassData)
            {
                using (DbXmlConverter oConverter = new DbXmlConverter())
                {
                    oConverter.CopySamples = CopySamplePages;
                    oConverter.SourceExternalFilesPath = SourceDirectory;
                    foreach (string strName in m_oNames)
                        oConverter.MarkMdbSetupObject(m_oDatabase, "BatchDef", strName);
                    oConverter.ExportMarkedSetupObjects(Path.Combine(ExportFolder, BatchClassFile));
                }
                TranferredBatchClassNames = m_oNames.ToArray();
            }
            using (AcisDbXmlConverter oConverter = new AcisDbXmlConverter())
            {
                if (ImportExportKCNSProfile)
                    oConverter.ExportAcisSiteProfilesToXml(m_oDatabase, Path.Combine(ExportFolder, KCNSProfileFile));
                if (ImportExportUserProfile)
                {
                    oConverter.ExportUserProfilesToXml(m_oDatabase, Path.Combine(ExportFolder, UserProfileFile));
                    TranferredUserProfileNames = oConverter.UserProfileNames.ToArray();
                    TranferredGroupProfileNames = oConverter.GroupProfileNames.ToArray();
                }
            }
        }

        /// <summary>Reads the chosen data from the unpacked package into the database.</summary>
        internal void Import()
        {
            if (ImportExportBatchClassData)
            {
                using (DbXmlConverter oConverter = new DbXmlConverter())
                {
                    oConverter.Initialize(m_oDatabase);
                    oConverter.TransferMode = ConverterMode(TransferMode);
                    oConverter.CopySamples = CopySamplePages;
                    oConverter.SourceExternalFilesPath = ImportFolder;
                    oConverter.DestExternalFilesPath = DestinationDirectory;
                    string strFile = Path.Combine(ImportFolder, BatchClassFile);
                    foreach (string strName in m_oNames)
                        oConverter.MarkXmlSetupObject(strFile, "BatchDef", strName);
                    oConverter.ImportMarkedSetupObjectsKdo(m_oDatabase);
                    m_oBatchDefsModified = new Dictionary<int, BatchDefModifiedData>(oConverter.BatchDefsModified);
                    XmlDocument oPackage = new XmlDocument();
                    oPackage.Load(strFile);
                    foreach (XmlElement oClass in oPackage.SelectNodes("//BatchClass[@BatchDefID]"))
                        m_oPackageNames[int.Parse(oClass.GetAttribute("BatchDefID"))] = oClass.GetAttribute("Name");
                }
                if (ImportBatchClassAssignmentData)
                    using (DbXmlConverter oConverter = new DbXmlConverter())
                        oConverter.ImportBatchDefRights(m_oDatabase, m_oBatchDefsModified, Path.Combine(ImportFolder, BatchClassRightsFile));
                TranferredBatchClassNames = m_oBatchDefsModified.Values.Select(o => string.IsNullOrEmpty(o.Name) ? m_oPackageNames[o.BatchDefID] : o.Name).ToArray();
            }
            using (AcisDbXmlConverter oConverter = new AcisDbXmlConverter())
            {
                if (ImportExportKCNSProfile)
                {
                    oConverter.TransferMode = ConverterMode(KCNSTransferMode);
                    oConverter.ImportAcisSiteProfilesFromXml(m_oDatabase, Path.Combine(ImportFolder, KCNSProfileFile));
                }
                if (ImportExportUserProfile)
                {
                    oConverter.ImportUserProfilesFromXml(m_oDatabase, Path.Combine(ImportFolder, UserProfileFile));
                    TranferredUserProfileNames = oConverter.UserProfileNames.ToArray();
                    TranferredGroupProfileNames = oConverter.GroupProfileNames.ToArray();
                }
            }
        }

        public void Dispose()
        {
            m_oDatabase = null;
        }
    }
}
