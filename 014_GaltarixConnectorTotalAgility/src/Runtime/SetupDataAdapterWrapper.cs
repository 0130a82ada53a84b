/*
 * Wraps a ReleaseSetupDataAdapter made from the given setup data and passes nearly every property
 * and method straight through to it. Batch variable names are the exception: the constructor
 * copies the adapter's names into a sorted string list, adding "Repository Document ID" when it is
 * absent and recording that in FakeRepositoryDocumentID. BatchVariableNames and
 * GaltarixValuesExists both read that list rather than the adapter. The wrapper owns the adapter
 * and disposes it in Dispose.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Logger = Galtarix.Connector.TotalAgility.Diagnostics.Logger;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    // Ignored because we had to extend it
    // ReSharper disable once InconsistentNaming
    public class SetupDataAdapterWrapper : IReleaseSetupDataNet, IDisposable
    {
        #region Constants and Constructor

        /// <summary>
        /// ContainsRepositoryDocumentID looks for this name in braces, the same form the Galtarix
        /// value template produces, such as "{Repository Document ID}".
        /// </summary>
        public const string RepositoryDocumentID = "Repository Document ID";
        /// <summary>
        /// Underscored form of the name; ContainsEscapedRepositoryDocumentID looks for it without
        /// braces.
        /// </summary>
        public const string EscapedRepositoryDocumentID = "__Repository_Document_ID__";
        private static readonly Logger Logger = Logger.GetAssemblyLogger<ScriptDataStorage>();
        /// <summary>
        /// Created in the constructor and released by Dispose(true); every forwarded member goes
        /// through it.
        /// </summary>
        private readonly ReleaseSetupDataAdapter _setupDataAdapter;

        /// <summary>
        /// This empty list is replaced at the end of the constructor, so afterwards it holds the
        /// adapter's names plus any added ID.
        /// </summary>
        private readonly IList<string> _batchVariables = new List<string>();

        public SetupDataAdapterWrapper(IReleaseSetupData setupData)
        {
            _setupDataAdapter = new ReleaseSetupDataAdapter(setupData);

            var batchVariableNames = new List<string>();
            // The adapter exposes the names only as object, so they are enumerated through the
            // non-generic interface and each item is turned into a string; when the adapter gives
            // null the list starts empty and ends up holding only the added ID.
            if (_setupDataAdapter.BatchVariableNames != null)
                batchVariableNames.AddRange(((IEnumerable)_setupDataAdapter.BatchVariableNames).Cast<object>().Select(batchVariableName => batchVariableName.ToString()));

            // List.Contains compares case-sensitively, so a variable spelled with other casing
            // does not count and the exact name is still added.
            if (!batchVariableNames.Contains(RepositoryDocumentID))
            {
                FakeRepositoryDocumentID = true;
                Logger.LogInfo("The list of batch variables doesn't have Repository Document ID. Added fake one.");
                batchVariableNames.Add(RepositoryDocumentID);
            }

            // Sorted with the default string comparer and duplicates kept, so ["Zeta", "Alpha"]
            // with the ID added becomes ["Alpha", "Repository Document ID", "Zeta"].
            _batchVariables = batchVariableNames.OrderBy(s => s).ToList();
        }

        #endregion

        #region Implementation of IReleaseSetupDataNet and IReleaseSetupData

        /// <summary>
        /// The setter replaces the setup data inside the adapter; the name list built in the
        /// constructor is not rebuilt.
        /// </summary>
        public IReleaseSetupData IReleaseSetupData
        {
            get { return _setupDataAdapter.IReleaseSetupData; }
            set { _setupDataAdapter.IReleaseSetupData = value; }
        }

        public int _Separators
        {
            get { return _setupDataAdapter._Separators; }
            set { _setupDataAdapter._Separators = value; }
        }

        public string BatchClassDescription
        {
            get { return _setupDataAdapter.BatchClassDescription; }
        }

        public int BatchClassID
        {
            get { return _setupDataAdapter.BatchClassID; }
        }

        public string BatchClassName
        {
            get { return _setupDataAdapter.BatchClassName; }
        }

        public int BatchClassSupportsNonImageFiles
        {
            get { return _setupDataAdapter.BatchClassSupportsNonImageFiles; }
        }

        /// <summary>
        /// Returns the same adapter object as CustomProperties.
        /// </summary>
        public CustomPropertiesAdapter ICustomPropertiesNet
        {
            get { return _setupDataAdapter.CustomProperties; }
        }

        /// <summary>
        /// Returns the same adapter object as IndexFields.
        /// </summary>
        public IndexFieldsAdapter IIndexFieldsNet
        {
            get { return _setupDataAdapter.IndexFields; }
        }

        public BatchFieldsAdapter IBatchFieldsNet
        {
            get { return _setupDataAdapter.IBatchFieldsNet; }
        }

        /// <summary>
        /// The only getter not forwarded: it returns the wrapper's own sorted list, the same
        /// instance GaltarixValuesExists searches, so callers see the added ID.
        /// </summary>
        public object BatchVariableNames
        {
            get { return _batchVariables; }
        }

        public string ConnectString
        {
            get { return _setupDataAdapter.ConnectString; }
            set { _setupDataAdapter.ConnectString = value; }
        }

        public CustomPropertiesAdapter CustomProperties
        {
            get { return _setupDataAdapter.CustomProperties; }
        }

        public int DocClassID
        {
            get { return _setupDataAdapter.DocClassID; }
        }

        public string DocClassName
        {
            get { return _setupDataAdapter.DocClassName; }
        }

        public int ExternalBatchClassID
        {
            get { return _setupDataAdapter.ExternalBatchClassID; }
        }

        public string ImageFilePath
        {
            get { return _setupDataAdapter.ImageFilePath; }
            set { _setupDataAdapter.ImageFilePath = value; }
        }

        public AC_IMAGE_TYPE ImageType
        {
            get { return _setupDataAdapter.ImageType; }
            set { _setupDataAdapter.ImageType = value; }
        }

        public object ImageTypes
        {
            get { return _setupDataAdapter.ImageTypes; }
        }

        public IndexFieldsAdapter IndexFields
        {
            get { return _setupDataAdapter.IndexFields; }
        }

        public int GaltarixPDFDocClassEnabled
        {
            get { return _setupDataAdapter.GaltarixPDFDocClassEnabled; }
        }

        public string GaltarixPDFPath
        {
            get { return _setupDataAdapter.GaltarixPDFPath; }
            set { _setupDataAdapter.GaltarixPDFPath = value; }
        }

        public bool GaltarixPDFReleaseScriptEnabled
        {
            get { return _setupDataAdapter.GaltarixPDFReleaseScriptEnabled; }
            set { _setupDataAdapter.GaltarixPDFReleaseScriptEnabled = value; }
        }

        public LinksAdapter Links
        {
            get { return _setupDataAdapter.Links; }
        }

        public string Name
        {
            get { return _setupDataAdapter.Name; }
            set { _setupDataAdapter.Name = value; }
        }

        public int New
        {
            get { return _setupDataAdapter.New; }
        }

        public string Password
        {
            get { return _setupDataAdapter.Password; }
            set { _setupDataAdapter.Password = value; }
        }

        public string RowSeparator
        {
            get { return _setupDataAdapter.RowSeparator; }
        }

        public int ServicePackVersion
        {
            get { return _setupDataAdapter.ServicePackVersion; }
        }

        public int SkipFirstPage
        {
            get { return _setupDataAdapter.SkipFirstPage; }
            set { _setupDataAdapter.SkipFirstPage = value; }
        }

        public KfxStorageType StorageType
        {
            get { return _setupDataAdapter.StorageType; }
            set { _setupDataAdapter.StorageType = value; }
        }

        public string TableName
        {
            get { return _setupDataAdapter.TableName; }
            set { _setupDataAdapter.TableName = value; }
        }

        public int TextFileEnabled
        {
            get { return _setupDataAdapter.TextFileEnabled; }
        }

        public string TextFilePath
        {
            get { return _setupDataAdapter.TextFilePath; }
            set { _setupDataAdapter.TextFilePath = value; }
        }

        public int UseOriginalFileNames
        {
            get { return _setupDataAdapter.UseOriginalFileNames; }
        }

        public string UserName
        {
            get { return _setupDataAdapter.UserName; }
            set { _setupDataAdapter.UserName = value; }
        }

        #endregion

        /// <summary>
        /// Set only by the constructor, true when the ID name was added to the list rather than
        /// supplied by the adapter.
        /// </summary>
        public bool FakeRepositoryDocumentID { get; private set; }

        /// <summary>
        /// Ordinal search for the braced name anywhere in the text: "Doc_{Repository Document ID}"
        /// gives true, while the bare name without braces gives false.
        /// </summary>
        public static bool ContainsRepositoryDocumentID(string fieldName)
        {
            return fieldName.IndexOf(string.Format("{{{0}}}", RepositoryDocumentID), StringComparison.Ordinal) != -1;
        }

        public static bool ContainsEscapedRepositoryDocumentID(string fieldName)
        {
            return fieldName.IndexOf(EscapedRepositoryDocumentID, StringComparison.Ordinal) != -1;
        }

        public void Apply()
        {
            _setupDataAdapter.Apply();
        }

        public void LogError(int err1, int err2, int err3, string errorMessage, string codeModule, int lineNumber)
        {
            _setupDataAdapter.LogError(err1, err2, err3, errorMessage, codeModule, lineNumber);
        }

        /// <summary>
        /// The transaction flag defaults to 1 and is passed unchanged to the adapter.
        /// </summary>
        public void Refresh(int doTransaction = 1)
        {
            _setupDataAdapter.Refresh(doTransaction);
        }

        /// <summary>
        /// Case-sensitive lookup in the wrapper's list, so it also returns true for the Repository
        /// Document ID name when that entry was added here.
        /// </summary>
        public bool GaltarixValuesExists(string valueName)
        {
            return _batchVariables.Contains(valueName);
        }

        #region IDisposable Implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the disposing path releases the adapter.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                _setupDataAdapter.Dispose();
            }
        }
        #endregion
    }
}
