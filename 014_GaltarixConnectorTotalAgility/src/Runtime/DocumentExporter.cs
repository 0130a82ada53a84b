/*
 * Releases one document into a TotalAgility process. It logs on through the connector and can
 * stage the document's images in a random temp folder. It then builds the process job variables
 * and the document type fields from the release values, creates the document and then the job, and
 * moves the staged images to a reserved export path. ReleaseData drives the other methods in a
 * fixed order, and one ExportedDataInfo instance carries the temp path, export path, image list,
 * variables and fields between the steps. Release values are split by destination into
 * job-variable values and document-field values, and each is parsed against the matching
 * TotalAgility definition. Any exception raised inside ReleaseData is reported through the release
 * data and turned into a fatal return value, while finally blocks close the session and remove the
 * temp folder.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.Extensions;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPLib;
using Logger = Galtarix.Connector.TotalAgility.Diagnostics.Logger;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public partial class DocumentExporter
    {
        /// <summary>
        /// Pairs an image's temp file name with its image number and MIME type.
        /// </summary>
        private class KCThreadImage
        {
            public string TempFileName { get; set; }
            public int ImageNumber { get; set; }
            public string MimeType { get; set; }
        }

        /// <summary>
        /// Links a staged temp file to the page image it belongs to; ReleaseData keeps a sequence
        /// of these in ExportedDataInfo.ExportImageFiles.
        /// </summary>
        private class KCImage
        {
            public string TempFileName { get; set; }
            public TAPageImage PageImage { get; set; }
        }

        /// <summary>
        /// Per-call state for one ReleaseData run. It is filled step by step and read by the
        /// variable, field, job and export methods.
        /// </summary>
        private class ExportedDataInfo
        {
            /// <summary>
            /// The empty paths keep the "no export path" and "no temp folder" checks in ReleaseData
            /// false when images are disabled. Multipage and separate job creation start as true,
            /// and the lists stay null until ReleaseData assigns them.
            /// </summary>
            public ExportedDataInfo()
            {
                ExportImagesPath = string.Empty;
                TempImagesPath = string.Empty;
                IsMultipageFile = true;
                JobVariables = null;
                ExportImageFiles = null;
                DocumentFields = null;
                NeedToCreateJobSeparately = true;
            }
            public bool NeedToCreateJobSeparately { get; set; }
            public string ExportImagesPath { get; set; }
            public string TempImagesPath { get; set; }
            public bool IsMultipageFile { get; set; }

            public IEnumerable<KCImage> ExportImageFiles { get; set; }
            public IList<TAVariable> JobVariables { get; set; }

            public IList<TADocumentField> DocumentFields { get; set; }
        }


        private readonly IScriptDataStorage _dataStorage;
        private readonly IReleaseData _releaseData;
        private readonly ITAConnector _connector;

        private static readonly Logger Logger = Logger.GetAssemblyLogger<TAConnector>();
        private static readonly ValueParser Parser = new ValueParser();
        /// <summary>
        /// Rename suffix prefix; ReserveImageNames appends a counter to it, giving "_V1", "_V2" and
        /// so on.
        /// </summary>
        private const string DuplicateFileNameTemplate = "_V";
        private const string OriginalId = "43F14EB486E140B299C8679914101812";
        private const int GaltarixMultipageTiff = 10001;
        private const int GaltarixTiff = 10002;
        private const string BmpExtension = "bmp";

        /// <summary>
        /// All three dependencies are required, and a null one throws ArgumentNullException with
        /// that parameter's name.
        /// </summary>
        public DocumentExporter(IScriptDataStorage dataStorage, IReleaseData releaseData, ITAConnector connector)
        {
            if (dataStorage == null)
            {
                throw new ArgumentNullException("dataStorage");
            }
            if (releaseData == null)
            {
                throw new ArgumentNullException("releaseData");
            }
            if (connector == null)
            {
                throw new ArgumentNullException("connector");
            }
            _dataStorage = dataStorage;
            _releaseData = releaseData;
            _connector = connector;
        }

        /// <summary>
        /// Returns KFX_REL_SUCCESS only when every step completes. An exception from the release
        /// steps is logged, sent through SendMessage and mapped to KFX_REL_FATALERROR instead of
        /// being rethrown.
        /// </summary>
        public virtual KfxReturnValue ReleaseData()
        {
            try
            {
                Logger.LogInfo("----- ReleaseData() start.");
                var sw = System.Diagnostics.Stopwatch.StartNew();

                // Configuration is loaded on each call. LogOn sits before the inner try whose
                // finally calls LogOff, so the session is closed whenever a later step fails.
                var configData = _dataStorage.Load();
                _connector.LogOn(configData.LoginConfiguration);

                // Created outside the inner try so the outer finally can still read TempImagesPath
                // and remove a temp folder left by a failed step.
                var exportInfo = new ExportedDataInfo();

                try
                {
                    Logger.LogInfo("configData.ExportImagedEnabled = {0}", configData.ExportImagedEnabled.ToString());
                    Logger.LogInfo("Incoming RepositoryDocumentID: \"{0}\"", _releaseData.RepositoryDocumentID);

                    if (configData.ExportImagedEnabled)
                    {
                        // The temp folder must exist before images are copied into it; its path is
                        // cleared later only once the folder has been deleted.
                        exportInfo.TempImagesPath = InitializeTempFolder();
                        // A separate job is flagged only when the output is not image-only and the
                        // document is not multipage; for example, multipage output gives false
                        // whatever the data type.
                        exportInfo.NeedToCreateJobSeparately = configData.ExportDataType != OutputDataType.Image && !IsMultipage();
                        exportInfo.ExportImageFiles = CopyImagesToTempFolder(configData, exportInfo.TempImagesPath);
                        exportInfo.IsMultipageFile = IsMultipage();

                        if (configData.ExportImagesToFolder)
                        {
                            // The export path is reserved here, before any variables are built,
                            // because CreateProcessTAVariables and CreateDocumentTAVariables
                            // substitute this path into values.
                            exportInfo.ExportImagesPath = SetupExportFolderPath(configData);

                            Logger.LogInfo("Exporting images to path: {0}. IsMultipageFile: {1}",
                                exportInfo.ExportImagesPath, exportInfo.IsMultipageFile.ToString());

                            // The reserved export path is written back as the repository document
                            // ID of this release.
                            _releaseData.RepositoryDocumentID = exportInfo.ExportImagesPath;
                        }
                    }

                    // Job variables must exist before the document is created, because the loop
                    // below writes the new document and folder IDs into them.
                    exportInfo.JobVariables = CreateProcessTAVariables(configData, exportInfo);
                    Logger.LogInfo("Job contains {0} variable(s)", exportInfo.JobVariables.Count);
                    exportInfo.DocumentFields = CreateDocumentTAVariables(configData, exportInfo);
                    Logger.LogInfo("Document contains {0} variable(s)", exportInfo.DocumentFields.Count);

                    // create document and job

                    TADocumentIdentity documentIdentity = null;
                    try
                    {
                        string caseRefValue = CreateCaseRef(configData);
                        // Every job type except BusinessAdmin needs a case reference.
                        // CreateCaseRef itself only throws for CaseFragment, so the other types
                        // are checked here.
                        if (configData.TAJobType != TAJobType.BusinessAdmin && string.IsNullOrEmpty(caseRefValue))
                        {
                            throw new ExportException(Resources.CaseRefIsEmpty);
                        }

                        // The identity may be null; then the init variables keep the values
                        // CreateProcessTAVariables gave them.
                        documentIdentity = CreateKTADocument(configData, exportInfo);
                        if (documentIdentity != null)
                        {
                            Logger.LogInfo("The document has been created succesfully, try to update document and folder init variables.");
                            Logger.LogInfo("Folder: {0}\nDocument = {1}", documentIdentity.FolderId, documentIdentity.DocumentId);

                            // Each document-init variable gets the new document ID and each
                            // folder-init variable gets the folder ID, so the job created next
                            // refers to this document.
                            foreach (TAVariable variable in exportInfo.JobVariables)
                            {
                                if (variable.VariableType == (int)TAVariable.Variable.TADocumentInit)
                                {
                                    variable.Value = documentIdentity.DocumentId;
                                }
                                else if (variable.VariableType == (int)TAVariable.Variable.TAFolderInit)
                                {
                                    variable.Value = documentIdentity.FolderId;
                                }
                            }
                        }

                        Logger.LogInfo("Createing job with case ref {0}", caseRefValue ?? "<null>");

                        // Passes the same variable objects that were just updated, so the job
                        // receives the document and folder IDs.
                        var jobId = _connector.CreateJob(configData.Process.Id, configData.TAJobType, caseRefValue, exportInfo.JobVariables);

                        Logger.LogInfo("Created job {0}", jobId.Id);
                    }
                    catch (Exception ex)
                    {
                        // If the document was created but the job step failed, the document is
                        // deleted before the exception is rethrown to the outer handlers.
                        if (documentIdentity != null)
                        {
                            _connector.DeleteDocument(documentIdentity);
                        }
                        Logger.LogWarning("The KEC is unable to create document and job. The error: {0}", new object[1]
                        {
                            ex
                        });
                        throw;
                    }

                    // end create document and job

                    if (configData.ExportImagedEnabled)
                    {
                        try
                        {
                            Logger.LogInfo("Exporting images to folder");

                            // Images leave the temp folder only after the job exists, and only
                            // when an export path was reserved because exporting to a folder is
                            // enabled.
                            if (!string.IsNullOrEmpty(exportInfo.ExportImagesPath))
                            {
                                ExportImagesToFolder(configData, exportInfo);
                            }
                        }
                        finally
                        {
                            // The temp folder is removed whether or not the move succeeded.
                            // Clearing the path stops the outer finally from deleting it a second
                            // time.
                            DeleteTempFolder(exportInfo.TempImagesPath);
                            exportInfo.TempImagesPath = string.Empty;
                        }
                    }
                }
                finally
                {
                    // Runs after any successful logon, including failures. The temp path is still
                    // set here only when a step before the image export threw.
                    _connector.LogOff();
                    if (!string.IsNullOrEmpty(exportInfo.TempImagesPath))
                    {
                        DeleteTempFolder(exportInfo.TempImagesPath);
                    }
                }

                sw.Stop();
                Logger.LogInfo("----- ReleaseData() finished, Elapsed: {0} ms.", new object[1] {sw.ElapsedMilliseconds});
            }
            catch (ExportException ex)
            {
                // Each handler reports through SendMessage with its own second argument: 1 for
                // ExportException, 2 for a service fault and 3 for anything else. All three return
                // KFX_REL_FATALERROR.
                Logger.LogError("ReleaseData failed: {0}", new object[1]
                {
                    ex.Message
                });
                _releaseData.SendMessage(ex.Message, 1, KfxInfoReturnValue.KFX_REL_DOC_ERROR);
                return KfxReturnValue.KFX_REL_FATALERROR;
            }
            catch (System.ServiceModel.FaultException ex)
            {
                // A FaultException is a WCF fault returned by the TotalAgility service. It is
                // caught before the general handler, which would otherwise take it.
                Logger.LogError("ReleaseData failed on KTA side with error: {0}", new object[1]
                {
                    ex.Message
                });
                _releaseData.SendMessage(ex.Message, 2, KfxInfoReturnValue.KFX_REL_DOC_ERROR);
                return KfxReturnValue.KFX_REL_FATALERROR;
            }
            catch (Exception ex)
            {
                // Unexpected exceptions are logged twice: first the message, then the whole
                // exception including its stack trace.
                Logger.LogError("ReleaseData failed with error: {0}", new object[1]
                {
                    ex.Message
                });
                Logger.LogError("Exception:: {0}", new object[1]
                {
                    ex
                });
                _releaseData.SendMessage(ex.Message, 3, KfxInfoReturnValue.KFX_REL_DOC_ERROR);
                return KfxReturnValue.KFX_REL_FATALERROR;
            }

            return KfxReturnValue.KFX_REL_SUCCESS;
        }

        /// <summary>
        /// Overridable existence check. ReserveImageNames passes its multipage flag as isFile, so a
        /// multipage or PDF target is checked as a file and a single-page target is checked as a
        /// folder.
        /// </summary>
        protected virtual bool IsDuplicate(string path, bool isFile)
        {
            return isFile ? File.Exists(path) : Directory.Exists(path);
        }

        /// <summary>
        /// Path.GetRandomFileName gives a random short name, which is combined with the system temp
        /// path.
        /// </summary>
        protected virtual string GetTempFolderName()
        {
            // This generates a temp folder name but does not actually create it.
            return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        }

        /// <summary>
        /// The comparison ignores case, so paths that differ only in case count as the same and
        /// nothing is moved. A missing source is skipped without error.
        /// </summary>
        protected virtual void MoveTempData(string source, string target, bool isFolder)
        {
            if (string.Compare(source, target, StringComparison.OrdinalIgnoreCase) != 0)
            {
                // The file/folder is moved into an existing empty folder or the folder into a new location
                Logger.LogInfo("Move {0} \n{1}-> \n{2}", (isFolder ? "folder" : "file"), source, target);
                // The existing target is deleted first because File.Move and Directory.Move fail
                // when the destination exists. This happens when duplicate handling kept a name
                // that is already in use.
                if (PathExists(target, isFolder))
                {
                    DeletePath(target, isFolder);
                }

                if (PathExists(source, isFolder))
                {
                    MovePath(source, target, isFolder);
                }
            }
        }

        protected virtual void CreateTempFolder(string path)
        {
            Directory.CreateDirectory(path);
        }

        /// <summary>
        /// Does nothing when the folder is missing; otherwise it removes the folder with all its
        /// contents.
        /// </summary>
        protected virtual void DeleteTempFolder(string path)
        {
            if (Directory.Exists(path))
            {
                Directory.Delete(path, true);
            }
        }

        private static byte[] ReadFileData(string filename)
        {
            return File.ReadAllBytes(filename);
        }

        /// <summary>
        /// Finds a usable export name by retrying with numbered suffixes, creates its parent folder
        /// if needed and returns the full path. A multipage target is a file path with an
        /// extension, and a single-page target is a folder path.
        /// </summary>
        private string ReserveImageNames(string folderName, string fileName, string extension,
            DuplicateNameHandling duplicateHandling, bool multipage)
        {
            var nameFound = false;
            var fullName = string.Empty;
            var suffix = string.Empty;
            var cnt = 0;

            while (!nameFound)
            {
                fullName = Path.Combine(folderName, string.Format("{0}{1}", fileName, suffix));
                if (multipage)
                {
                    // extension should be added separately since it can be replaced
                    var baseName = Path.ChangeExtension(Path.Combine(folderName, fileName), extension);
                    var extPart = Path.GetExtension(baseName);
                    // Example: folder "C:\Out", name "000000FF", extension "pdf" and suffix "_V1"
                    // give baseName "C:\Out\000000FF.pdf" and extPart ".pdf", so the result is
                    // "C:\Out\000000FF_V1.pdf". A single-page target would be the folder
                    // "C:\Out\000000FF_V1".
                    fullName = baseName.Substring(0, baseName.Length - extPart.Length) + suffix + extPart;
                }

                var isDuplicate = IsDuplicate(fullName, multipage);
                if (isDuplicate)
                {
                    switch (duplicateHandling)
                    {
                        // Rename increases the counter and loops; the first name that does not
                        // exist ends the search.
                        case DuplicateNameHandling.Rename:
                            suffix = string.Format("{0}{1}", DuplicateFileNameTemplate, ++cnt);
                            break;
                        case DuplicateNameHandling.Error:
                            // Error stops the release and names the path that already exists.
                            throw new ExportException(string.Format(Resources.ImageFileAlreadyExists, fullName));
                        default:
                            // Any other handling accepts the existing name; MoveTempData later
                            // deletes whatever is there before moving.
                            nameFound = true;
                            break;
                    }
                }
                else
                {
                    nameFound = true;
                }
            }

            Logger.LogInfo("Reserved file name: {0}", fullName);

            try
            {
                // Only the parent folder is created, and never a drive root such as "C:\"; a
                // folder target itself is created by the later move. Creation failures become an
                // ExportException that keeps the original exception as its inner exception.
                var dirToCreate = Path.GetDirectoryName(fullName);
                if (!string.IsNullOrEmpty(dirToCreate)
                    && (Directory.GetDirectoryRoot(dirToCreate) != dirToCreate)
                    && !Directory.Exists(dirToCreate))
                {
                    Directory.CreateDirectory(dirToCreate);
                }
            }
            catch (Exception ex)
            {
                Logger.LogError("Failed to create directory. Error: {0}", new object[] {ex.Message});
                throw new ExportException(ex.Message, ex);
            }

            return fullName;
        }

        private string InitializeTempFolder()
        {
            // Only a name is generated first, so the folder is created explicitly before the path
            // is returned.
            var path = GetTempFolderName();
            CreateTempFolder(path);
            return path;
        }

        private string SetupExportFolderPath(ConfigurationData configData)
        {
            // The folder part comes from the link storage-folder values, and the file or folder
            // name comes from CreateFileName.
            var links = ReleaseDataHelper.LoadLinks(_releaseData).ToList();
            var folderValues = ReleaseDataHelper.LinksAsStorageFolderValues(links);
            var folderName = ReleaseDataHelper.ExportValuesToPathString(folderValues, true);

            // The check is for a position greater than 0, so a doubled separator at the start, as
            // in a UNC path "\\server\share", passes. A later doubled separator, as in
            // "C:\Out\\Sub", is rejected as an invalid path.
            if (folderName.IndexOf(string.Format("{0}{0}", Path.DirectorySeparatorChar), StringComparison.Ordinal)
                > 0)
            {
                throw new ExportException(string.Format(Resources.InvalidPath, folderName));
            }

            var fileName = CreateFileName(configData, links);
            if (string.IsNullOrEmpty(fileName))
            {
                // The error text depends on the layout: multipage output needs a file name, and
                // single-page output needs a folder name.
                throw new ExportException(IsMultipage()
                    ? Resources.FileNameCannotBeEmpty
                    : Resources.FolderNameCannotBeEmpty);
            }

            var ext = GetFileExtension(configData);

            Logger.LogInfo("folderName: {0}\nfileName: {1}\next: {2}", folderName, fileName, ext);

            // PDF output is treated like multipage, so it reserves a single file with an extension
            // rather than a folder.
            return ReserveImageNames(folderName, fileName, ext, configData.DuplicateNameHandling,
                IsMultipage() || (configData.ExportDataType == OutputDataType.PDF));
        }

        private void ExportImagesToFolder(ConfigurationData configData, ExportedDataInfo exportInfo)
        {
            // The staged name is the unique document ID as eight hex digits; for example, 255
            // becomes "000000FF".
            var tempFileName = _releaseData.UniqueDocumentID.ToString("X8");
            var tempPath = Path.Combine(exportInfo.TempImagesPath, tempFileName);
            var ext = GetFileExtension(configData);

            try
            {
                var multipage = exportInfo.IsMultipageFile || (configData.ExportDataType == OutputDataType.PDF);
                // Multipage or PDF output moves the single file "000000FF.<ext>", and other output
                // moves the folder "000000FF". isFolder is therefore the inverse of multipage, and
                // any failure is wrapped in an ExportException.
                MoveTempData(multipage ? Path.ChangeExtension(tempPath, ext) : tempPath,
                    exportInfo.ExportImagesPath, !multipage);
            }
            catch (Exception ex)
            {
                Logger.LogError("Failed to export image files. Error: {0}", new object[] {ex.Message});
                throw new ExportException(ex.Message, ex);
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods",
            MessageId = "1", Justification = "configData.Process is checked above")]
        private IList<TAVariable> CreateProcessTAVariables(ConfigurationData configData, ExportedDataInfo exportInfo)
        {
            // Returns the process's variables with release values assigned. When the connector
            // already returns an IList, that same instance is updated and returned.
            var process = new TAProcess();
            TAProcessExtension.FromConfiguration(process, configData);

            var processVariables = _connector.GetProcessVariables(process);
            var variables = processVariables as IList<TAVariable> ??
                            processVariables.ToList();

            Logger.LogInfo("Process contains {0} variables", variables.Count);
            foreach (TAVariable v in variables)
            {
                Logger.LogInfo("Name {0} (ID: {1}) Type: {2} Value: {3}", v.Name, v.Id, v.VariableType, v.Value);
            }

            // A document-init or folder-init variable is required when a TotalAgility document is
            // created, because ReleaseData writes the new IDs into such variables.
            var docVar =
                variables.FirstOrDefault(
                    v => v.VariableType == (int) TAVariable.Variable.TADocumentInit ||
                         v.VariableType == (int) TAVariable.Variable.TAFolderInit);

            if (configData.CreateTADocument && (docVar == null))
            {
                throw new ExportException(Resources.ProcessHasNoDocVars);
            }

            // Values with an empty SourceName are skipped. The rest are matched by Destination
            // against the variable Id, ignoring case, and the first matching variable receives the
            // value.
            foreach (IValue galtarixValue in GetValues())
            {
                if (!string.IsNullOrEmpty(galtarixValue.SourceName))
                {
                    var taVariable = variables.FirstOrDefault(v => string.Equals(v.Id,
                        galtarixValue.Destination, StringComparison.OrdinalIgnoreCase));

                    if (taVariable != null)
                    {
                        object parsedValue = Parser.ParseValue(galtarixValue, taVariable);

                        // Substitution only applies when images are exported to a folder. For
                        // example, "__Repository_Document_ID__\page" with export path
                        // "C:\Out\000000FF" becomes "C:\Out\000000FF\page".
                        if (configData.ExportImagedEnabled && configData.ExportImagesToFolder)
                        {
                            var stringParsedValue = parsedValue as string;
                            if (stringParsedValue != null && SetupDataAdapterWrapper.ContainsEscapedRepositoryDocumentID(stringParsedValue))
                            {
                                parsedValue = stringParsedValue.Replace(
                                    "__Repository_Document_ID__", exportInfo.ExportImagesPath);
                                Logger.LogInfo("Replace field {0} to {1}", stringParsedValue, parsedValue);
                            }
                            else if (galtarixValue.SourceName == "Repository Document ID")
                            {
                                // A value whose source is the repository document ID without the
                                // placeholder is replaced entirely by the export path.
                                parsedValue = exportInfo.ExportImagesPath;
                                Logger.LogInfo("Set field {0} to {1}", taVariable.Id, parsedValue);
                            }
                        }

                        taVariable.Value = parsedValue;
                    }
                    else
                    {
                        // An unmatched value is logged and sent to the release data as a message
                        // at level 2. The release then continues with the next value.
                        var warning =
                            string.Format(
                                "Can't set value {0} since the corresponding TotalAgility variable {1} was not found.",
                                galtarixValue.SourceName,
                                string.IsNullOrEmpty(galtarixValue.Destination) ? "<none>" : galtarixValue.Destination);
                        Logger.LogWarning(warning);
                        _releaseData.SendMessage(warning, 2, KfxInfoReturnValue.KFX_REL_DOC_MESSAGE);
                    }
                }
            }

            return variables;
        }

        /// <summary>
        /// Depth-first search that returns the first field whose Id matches, ignoring case, or null
        /// when nothing matches. A table field with a matching Id is returned as it is; otherwise
        /// the search goes into its columns and stops at the first match found there.
        /// </summary>
        private TADocumentField FindField(IEnumerable<TADocumentField> fields, string searchFieldId)
        {
            TADocumentField searchResult = null;
            foreach (var field in fields)
            {
                if (string.Equals(field.Id, searchFieldId, StringComparison.OrdinalIgnoreCase))
                    searchResult = field;
                else if (field.FieldType == DocumentFieldType.Table)
                    searchResult = FindField(field.TableColumns, searchFieldId);
                if (searchResult != null)
                    break;
            }
            return searchResult;
        }

        /// <summary>
        /// Returns only the fields matched by release values, each with its Value set; type fields
        /// that no value maps to are left out. If two values map to the same field, that object is
        /// added twice and holds the later value.
        /// </summary>
        private IList<TADocumentField> CreateDocumentTAVariables(ConfigurationData configData, ExportedDataInfo exportInfo)
        {
            var docType = new TAIdentity { Id = configData.TADocumentType };

            var documentTypeFields = _connector.GetDocumentTypeFields(docType);
            var documentFields = documentTypeFields as IList<TADocumentField> ??
                                 documentTypeFields.ToList();
            var resultFields = new List<TADocumentField>();

            foreach (IValue galtarixValue in GetDocumentFieldsValues())
            {
                if (!string.IsNullOrEmpty(galtarixValue.SourceName))
                {
                    // The destination string is translated by the helper into a field ID before
                    // the lookup.
                    string destination = ReleaseDataHelper.GetDocumentFieldDestination(galtarixValue.Destination);

                    Logger.LogInfo("Parse Galtarix Value: {0} -> {1} (galtarixValue.Destination = {2})",
                        galtarixValue.SourceName, destination, galtarixValue.Destination);

                    var fieldIndex = FindField(documentFields, destination);

                    if (fieldIndex != null)
                    {
                        // table fields is needed for correct table processing. 
                        var isTable = fieldIndex.TableField != null;
                        var parsedValue = Parser.ParseValue(galtarixValue, isTable ? fieldIndex.TableField : fieldIndex);

                        if (parsedValue == null)
                        {
                            Logger.LogVerbose("Parsed value is null");
                        }
                        else
                        {
                            Logger.LogVerbose("Parsed value type: {0}, value: {1}", parsedValue.GetType().ToString(), parsedValue.ToString());
                        }

                        Logger.LogVerbose("isTable = {0}", isTable);

                        if (isTable)
                        {
                            // A table value must parse to an array; anything else stops the
                            // release with an ExportException.
                            var parsedTableValues = parsedValue as Array;
                            if (parsedTableValues == null)
                            {
                                throw new ExportException("Incorrect table values array");
                            }

                            // Each row element is parsed again, as a string, against the found
                            // field and written back in place, so the array keeps its length. For
                            // example, three rows log "Field contains 3 row(s)".
                            for (var i = 0; i < parsedTableValues.Length; i++)
                            {
                                var parsingResult = Parser.ParseValue(parsedTableValues.GetValue(i) as string, fieldIndex);
                                parsedTableValues.SetValue(parsingResult, i);
                            }
                            Logger.LogInfo("Field contains {0} row(s)", parsedTableValues.Length);
                        }

                        if (configData.ExportImagedEnabled && configData.ExportImagesToFolder)
                        {
                            var stringParsedValue = parsedValue as string;
                            if (stringParsedValue != null && SetupDataAdapterWrapper.ContainsEscapedRepositoryDocumentID(stringParsedValue))
                            {
                                parsedValue = stringParsedValue.Replace(
                                    "__Repository_Document_ID__", exportInfo.ExportImagesPath);
                                Logger.LogInfo("Replace field {0} to {1}", stringParsedValue, parsedValue);
                            }
                            else if (galtarixValue.SourceName == "Repository Document ID")
                            {
                                parsedValue = exportInfo.ExportImagesPath;
                                Logger.LogInfo("Set field {0} to {1}", fieldIndex.Id, parsedValue);
                            }
                        }

                        // The value is set on the object taken from the connector's field list,
                        // and that object is what the result list holds.
                        fieldIndex.Value = parsedValue;
                        resultFields.Add(fieldIndex);
                    }
                    else
                    {
                        var warning =
                            string.Format(
                                "Can't set value {0} since the corresponding TotalAgility variable {1} was not found.",
                                galtarixValue.SourceName,
                                string.IsNullOrEmpty(destination) ? "<none>" : destination);
                        Logger.LogWarning(warning);
                        _releaseData.SendMessage(warning, 2, KfxInfoReturnValue.KFX_REL_DOC_MESSAGE);
                    }
                }
            }

            return resultFields;
        }

        private string CreateCaseRef(ConfigurationData configData)
        {
            // BusinessAdmin jobs take no case reference, so null is returned without reading the
            // links.
            if (configData.TAJobType == TAJobType.BusinessAdmin)
            {
                return null;
            }

            var links = ReleaseDataHelper.LoadLinks(_releaseData).ToList();
            var valueList = ReleaseDataHelper.LinksAsCaseRefValues(links);
            // Built from the link case-reference values. CaseFragment rejects an empty result
            // here, while other job types may return an empty result that ReleaseData then
            // rejects.
            var caseRef = ReleaseDataHelper.ExportValuesToString(valueList, true);

            if (configData.TAJobType == TAJobType.CaseFragment && string.IsNullOrEmpty(caseRef))
            {
                throw new ExportException(Resources.CaseRefIsEmpty);
            }
            return caseRef;
        }

        private TAIdentity CreateJob(ConfigurationData configData, ExportedDataInfo exportInfo)
        {
            string mimeType = null;
            string fileName = null;
            // The document type is passed only when a TotalAgility document is to be created;
            // otherwise null is passed.
            string documentType = configData.CreateTADocument ? configData.TADocumentType : null;
            string caseRef = CreateCaseRef(configData);

            if (configData.ExportImagedEnabled)
            {
                // With images enabled and multipage output, the first staged image must exist, or
                // ElementAt throws; single-page output passes empty strings for the file
                // arguments.
                var tempFileName = exportInfo.IsMultipageFile
                    ? exportInfo.ExportImageFiles.ElementAt(0).TempFileName
                    : string.Empty;

                fileName = tempFileName;
                mimeType = tempFileName;

                Logger.LogInfo("Creating job from file: \"{0}\". IsMultipageFile: {1}, mimeType: {2}",
                    fileName, exportInfo.IsMultipageFile, mimeType);
            }

            return _connector.CreateJob(configData.Process.Id, caseRef, exportInfo.JobVariables,
                documentType, fileName, mimeType, exportInfo.DocumentFields);
        }

        /// <summary>
        /// Maps a release image format to a MIME type. Single-page and multipage TIFF variants
        /// share "image/tiff", and an unknown format logs a warning and also falls back to
        /// "image/tiff".
        /// </summary>
        private string FileTypeToMimeType(TAPConstants.TAP_IMAGE_FORMAT imageFormat)
        {
            var mimeType = string.Empty;
            switch (imageFormat)
            {
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_JPG_JPEG:
                    mimeType = "image/jpeg";
                    break;
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_SINGLE:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_MULTI:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_JPEG:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_PCX:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_GALTARIX_PDF:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF:
                    mimeType = "application/pdf";
                    break;
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_RAW:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_TIFF2:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_LZW:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_G4:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_G31D:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_G32D:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_MTIFF_JPEG:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_TIFF_G4:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_TIFF_RAW:
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_TIFF_TIFF2:
                    mimeType = "image/tiff";
                    break;
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PCX_PACKBYTES:
                    mimeType = "image/pcx";
                    break;
                case TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_BMP_PACKDIB:
                    mimeType = "image/bmp";
                    break;
                default:
                    Logger.LogWarning("Unknown file type {0}", imageFormat);
                    mimeType = "image/tiff";
                    break;
            }
            return mimeType;
        }

        private TAIdentity RetrieveDocumentIdentity(TAIdentity jobIdentity)
        {
            // Delegates to the connector to find the document belonging to a job.
            return _connector.RetrieveDocumentIdentityFromJob(jobIdentity);
        }

        private bool PathExists(string path, bool isFolder)
        {
            // The flag here means folder, which is the opposite of IsDuplicate, where the flag
            // means file.
            return isFolder ? Directory.Exists(path) : File.Exists(path);
        }

        private void DeletePath(string path, bool isFolder)
        {
            if (isFolder)
            {
                Directory.Delete(path, true);
            }
            else
            {
                File.Delete(path);
            }
        }

        /// <summary>
        /// Deletes the files first, then each subfolder recursively, and finally removes the
        /// emptied folder itself with a non-recursive Directory.Delete.
        /// </summary>
        private void DeleteFolder(string source)
        {
            var filesToDelete = Directory.GetFiles(source);
            foreach (var fileToDelete in filesToDelete)
            {
                var destFile = Path.GetFileName(fileToDelete);
                if (destFile != null)
                {
                    File.Delete(fileToDelete);
                }
            }

            var dirsToDelete = Directory.GetDirectories(source);
            foreach (var dirToDelete in dirsToDelete)
            {
                var destDir = Path.GetFileName(dirToDelete);
                if (destDir != null)
                {
                    DeleteFolder(dirToDelete);
                }
            }

            Directory.Delete(source);
        }

        /// <summary>
        /// Recursive copy that creates the destination folder when needed. File.Copy is called
        /// without overwrite, so a file that already exists at the destination throws.
        /// </summary>
        private void CopyFolder(string sourceFolder, string destFolder)
        {
            if (!Directory.Exists(destFolder))
            {
                Directory.CreateDirectory(destFolder);
            }

            var files = Directory.GetFiles(sourceFolder);
            foreach (var file in files)
            {
                var destFile = Path.GetFileName(file);
                if (destFile != null)
                {
                    var dest = Path.Combine(destFolder, destFile);
                    File.Copy(file, dest);
                }
            }

            var subDirs = Directory.GetDirectories(sourceFolder);
            foreach (var subDir in subDirs)
            {
                var destDir = Path.GetFileName(subDir);
                if (destDir != null)
                {
                    var dest = Path.Combine(destFolder, destDir);
                    CopyFolder(subDir, dest);
                }
            }
        }

        /// <summary>
        /// Folders are first moved with Directory.Move. An IOException, such as one raised when
        /// source and target are on different volumes, leads to a copy followed by a delete. Any
        /// other exception propagates, and files use File.Move.
        /// </summary>
        private void MovePath(string source, string target, bool isFolder)
        {
            if (isFolder)
            {
                var folderMoved = false;
                try
                {
                    Directory.Move(source, target);
                }
                catch (IOException ex)
                {
                    Logger.LogWarning("Failed to move folder and try different way. Error: {0}", ex.Message);
                    // Setting the flag here is what triggers the copy-and-delete path below.
                    folderMoved = true;
                }

                if (folderMoved)
                {
                    CopyFolder(source, target);
                    DeleteFolder(source);
                }
            }
            else
            {
                File.Move(source, target);
            }
        }

        private bool IsPdfImage(TAPConstants.TAP_IMAGE_FORMAT imageFormat)
        {
            // True only for the five PDF formats listed.
            return imageFormat == TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_SINGLE ||
                   imageFormat == TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_JPEG ||
                   imageFormat == TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_MULTI ||
                   imageFormat == TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF ||
                   imageFormat == TAPConstants.TAP_IMAGE_FORMAT.TAP_FORMAT_PDF_PCX;
        }

        private string CreateFileName(ConfigurationData configData, IEnumerable<FieldsLink> links)
        {
            string fileName;

            // Standard naming uses eight hex digits, so an ID of 255 gives "000000FF".
            switch (configData.FileNamingType)
            {
                case FileNamingType.Standard:
                    fileName = _releaseData.UniqueDocumentID.ToString("X8");
                    break;
                case FileNamingType.Decimal:
                    // Decimal naming with leading zeros gives "0000000255" for ID 255, and "255"
                    // without them, formatted with the invariant culture.
                    fileName = configData.LeadingZeros
                                   ? _releaseData.UniqueDocumentID.ToString("D10")
                                   : _releaseData.UniqueDocumentID.ToString(
                                       System.Globalization.CultureInfo.InvariantCulture);
                    break;
                default:
                    // Any other naming type builds the name from the link export values.
                    var valueList = ReleaseDataHelper.LinksAsExportValues(links);
                    fileName = ReleaseDataHelper.ExportValuesToString(valueList, true);
                    break;
            }

            return fileName;
        }

        /// <summary>
        /// Lazy iterator that is evaluated again on each enumeration and keeps the order of
        /// _releaseData.Values.
        /// </summary>
        private IEnumerable<IValue> GetValues()
        {
            // Filter out non-TA-values.
            foreach (IValue value in _releaseData.Values)
            {
                if (ReleaseDataHelper.IsTotalAgilityLinkValue(value.Destination))
                {
                    yield return value;
                }
            }
        }

        /// <summary>
        /// Same lazy filter as GetValues, but it keeps only values whose destination is a
        /// TotalAgility document field, and CreateDocumentTAVariables consumes them.
        /// </summary>
        private IEnumerable<IValue> GetDocumentFieldsValues()
        {
            foreach (IValue value in _releaseData.Values)
            {
                if (ReleaseDataHelper.IsTotalAgilityDocumentFieldLinkValue(value.Destination))
                {
                    yield return value;
                }
            }
        }
    }
}
