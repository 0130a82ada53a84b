/*
 * Wraps the TotalAgility SOAP services (user, process, category, capture configuration, capture
 * document and job) behind one connector. It logs on, lists processes, categories, classification
 * and extraction groups, document types and fields, and creates documents, pages and jobs. LogOn
 * must come first: it binds every service proxy to an endpoint derived from the server URL, may
 * set explicit credentials on all of them, and stores the session whose SessionId almost every
 * later call sends. Field values pass through the private TARuntimeField type before being copied
 * into the RuntimeField type of whichever service receives them. Some operations that fail with a
 * FaultException are tried once more after logging off and on again with the stored login data,
 * and Dispose logs off.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using System.Threading;
using Galtarix.Connector.TotalAgility.CaptureConfigurationService;
using Galtarix.Connector.TotalAgility.CaptureDocumentService;
using Galtarix.Connector.TotalAgility.CategoryService;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.JobService;
using Galtarix.Connector.TotalAgility.ProcessService;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.Connector.TotalAgility.UserService;
using System.Configuration;
using Action = System.Action;
using JobIdentity = Galtarix.Connector.TotalAgility.JobService.JobIdentity;
using ProcessSummary = Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary;
using TableField = Galtarix.Connector.TotalAgility.CaptureConfigurationService.TableField;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    /// <summary>
    /// Most public members send _currentSession.SessionId, so they need a prior successful LogOn;
    /// some check this through CheckSession, while the others read the session directly.
    /// </summary>
    public class TAConnector : ITAConnector, IDisposable
    {
        /// <summary>
        /// Relative file names that Connect resolves against the server URL to build each service's
        /// endpoint address.
        /// </summary>
        private const string UserServiceName = "UserService.svc";
        private const string ProcessServiceName = "ProcessService.svc";
        private const string CategoryServiceName = "CategoryService.svc";
        private const string CaptureConfigurationServiceName = "CaptureConfigurationService.svc";
        private const string CaptureDocumentServiceName = "CaptureDocumentService.svc";
        private const string JobServiceName = "JobService.svc";

        /// <summary>
        /// Category id put in the filter by GetClassificationGroups, and by GetProcesses when the
        /// given category has no id.
        /// </summary>
        private const string AllCategoriesId = "DF6F07856D1D47BBB68F35901162EAD1";

        /// <summary>
        /// Logon type value passed to both user-service logon calls in LogOn.
        /// </summary>
        private const short InternetLogonType = 7;

        /// <summary>
        /// The only dependency the constructor checks for null; CheckSession and LogOff also ask it
        /// whether it is connected.
        /// </summary>
        private readonly IUserService _userService;
        /// <summary>
        /// Set only when LogOn uses explicit credentials; the same instance is handed to all six
        /// services.
        /// </summary>
        private NetworkCredential _credentials;

        private IProcessService _processService = null;

        private ICategoryService _categoryService = null;

        private ICaptureConfigurationService _captureConfigurationService = null;

        private ICaptureDocumentService _captureDocumentService = null;

        private IJobService _jobService = null;

        /// <summary>
        /// Set by a successful LogOn and cleared by LogOff; while it is null, Connected is false
        /// and CheckSession throws.
        /// </summary>
        private Session _currentSession = null;
        /// <summary>
        /// Login data of the last successful LogOn, replayed by RetryWithLogon to log on again;
        /// LogOff leaves it in place.
        /// </summary>
        private LoginConfigurationData _currentLoginData = null;

        /// <summary>
        /// Stores the six service proxies; they are first used when LogOn connects them to a server
        /// and configures their credentials.
        /// </summary>
        public TAConnector(IUserService userService, IProcessService processService, ICategoryService categoryService, 
            ICaptureConfigurationService captureConfigurationService, ICaptureDocumentService captureDocumentService, IJobService jobService)
        {
            if (userService == null)
            {
                throw new ArgumentNullException("userService");
            }
            _userService = userService;

            // ServicePointManager.ServerCertificateValidationCallback is static, so this
            // assignment affects the whole application domain, not just this connector's services.
            // Each new connector assigns it again.
            ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback(CertificateValidator);

            _processService = processService;
            _categoryService = categoryService;
            _captureConfigurationService = captureConfigurationService;
            _captureDocumentService = captureDocumentService;
            _jobService = jobService;
        }

        public bool Connected
        {
            // Looks only at the session; CheckSession also requires the user service to report
            // itself connected, so Connected can be true while CheckSession still throws.
            get { return _currentSession != null; }
        }

        public IEnumerable<TAVariable> GetProcessVariables(TAProcess process)
        {
            // The activity message copes with a null process by logging empty strings, because the
            // argument check only runs inside the activity.
            using (Logger.StartNewActivity("Retrieving the list of variables for process \"{0}\" (ID: {1})",
                                           process != null ? process.Name : string.Empty,
                                           process != null ? process.Id : string.Empty))
            {
                if (process == null)
                {
                    throw new ArgumentException(Resources.InvalidArgumentValue, "process");
                }

                CheckSession();

                // The reply's InputVariables become the returned list; the reply is logged first
                // through DumpVariables.
                ProcessInitialization inputVariables =
                    _processService.GetProcessInitialization(_currentSession.SessionId, process.ToProcessIdentity());
                DumpVariables(process.Id, inputVariables);

                // A null reply gives an empty sequence; each input variable becomes a TAVariable
                // built from its display name, id and type, with no value.
                return inputVariables == null
                           ? Enumerable.Empty<TAVariable>()
                           : inputVariables.InputVariables.Select(v => new TAVariable(v.DisplayName, v.Id, v.VariableType));
            }
        }

        public TAIdentity GetProcessClassificationGroup(TAProcess process)
        {
            using (Logger.StartNewActivity("Retrieving process's classification group"))
            {
                if (process == null)
                {
                    throw new ArgumentException(Resources.InvalidArgumentValue, "process");
                }
                CheckSession();

                // Only the service call and the reading of its result are guarded. A null process
                // or a missing session still throws, while any service failure is logged as a
                // warning and returns null, the same result as when no classification group is
                // set.
                try
                {
                    var captureSettings = _processService.GetProcessCaptureSettings(_currentSession.SessionId, process.ToProcessIdentity());
                    if (captureSettings != null)
                    {
                        var classificationGroup = captureSettings.ClassificationGroup;
                        if (classificationGroup != null)
                        {
                            return new TAIdentity {Id = classificationGroup.Id, Name = classificationGroup.Name};
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogWarning("Failed to retrieve capture settings. Error: {0}", ex);
                }
                return null;
            }
        }

        /// <summary>
        /// Validates the arguments, drops any current session, rebinds every service to the new
        /// server, then logs on and stores the new session and login data.
        /// </summary>
        public void LogOn(LoginConfigurationData loginData)
        {
            using (Logger.StartNewActivity("Login to the TotalAgility service"))
            {
                if (loginData == null)
                {
                    throw new ArgumentNullException("loginData");
                }
                if (loginData.ServerUrl == null)
                {
                    throw new ArgumentNullException("loginData.ServerUrl");
                }
                if (loginData.UserName == null)
                {
                    throw new ArgumentNullException("loginData.UserName");
                }

                // Ending the old session first means a failed LogOn leaves the connector logged
                // off instead of holding a session on the previous server.
                LogOff();
                // Connect is outside the try, so its failures reach the caller unwrapped instead
                // of as ExportException. One example is the InvalidOperationException for a URL
                // that is neither http nor https.
                Connect(loginData.ServerUrl);

                try
                {
                    // With WebServiceWindowsAuth false, the AuthUserName/AuthPassword pair
                    // authenticates the HTTP calls to every service, separately from the
                    // TotalAgility user named by UserName.
                    if (!loginData.WebServiceWindowsAuth)
                    {
                        _credentials = new NetworkCredential(loginData.AuthUserName, loginData.AuthPassword);
#pragma warning disable 618
                        Logger.LogInfo("Authenticate on server with username: {0}", loginData.AuthUserName);
#pragma warning restore 618
                        _userService.SetCredentials(_credentials);
                        _processService.SetCredentials(_credentials);
                        _categoryService.SetCredentials(_credentials);
                        _captureConfigurationService.SetCredentials(_credentials);
                        _captureDocumentService.SetCredentials(_credentials);
                        _jobService.SetCredentials(_credentials);
                    }
                    else
                    {
                        Logger.LogInfo("Use current user credentials to authenticate on server");
                    }

                    // A null or empty UserPassword selects the password-less logon; both calls
                    // pass the same logon type and true as their last argument.
                    if (string.IsNullOrEmpty(loginData.UserPassword))
                    {
                        Logger.LogInfo("Trying to login to {0} with username: {1}", loginData.ServerUrl, loginData.UserName);
                        _currentSession = this._userService.LogOn(loginData.UserName, InternetLogonType, true);
                    }
                    else
                    {
                        Logger.LogInfo("Trying to login with password to {0} with username: {1}", loginData.ServerUrl, loginData.UserName);
                        _currentSession = _userService.LogOnWithPassword(loginData.UserName, loginData.UserPassword, InternetLogonType, true);
                    }

                    // Stored only after a session was obtained, so RetryWithLogon replays data
                    // that once succeeded.
                    _currentLoginData = loginData;
                }
                catch (EndpointNotFoundException ex)
                {
                    throw new ExportException(Resources.TotalAgilityServerDoesNotExist, ex);
                }
                catch (Exception ex)
                {
                    throw new ExportException(Resources.UnableToConnectTotalAgility, ex);
                }
            }
        }

        /// <summary>
        /// Can be called repeatedly and before any LogOn. A remote disconnect is sent only when the
        /// user service is connected and a session exists, and the local session is cleared in
        /// every case that reaches the end.
        /// </summary>
        public void LogOff()
        {
            using (Logger.StartNewActivity("Logout of the TotalAgility service"))
            {
                // If we don't check the connection status then errors will occur if we
                // have not been able to connect to the Total Agility Services.
                if (_userService.Connected && _currentSession != null)
                {
                    _userService.Disconnect(_currentSession.SessionId);
                }
                _currentSession = null;
            }
        }

        /// <summary>
        /// Creates a job through CreateJobUsingProcessType, mapping the job type to a byte and
        /// sending only the variables that have a value.
        /// </summary>
        public TAIdentity CreateJob(string processId, TAJobType jobType, string caseRef, IEnumerable<TAVariable> processVariables)
        {
            using (Logger.StartNewActivity("Create TotalAgility job of {0} jobType", jobType.ToString()))
            {
                if (String.IsNullOrEmpty(processId))
                {
                    throw new ArgumentException(Resources.InvalidArgumentValue, "processId");
                }
                if (processVariables == null)
                {
                    throw new ArgumentNullException("processVariables");
                }

                CheckSession();

                var processIdentity = new JobService.ProcessIdentity { Id = processId };

                var jobVariables = processVariables.Select(v => new InputVariable
                    {
                        Id = v.Id,
                        Value = v.Value
                    }).ToArray();

                var collection = new InputVariableCollection();
                // Variables whose Value is null are left out; if every value is null the job is
                // still created with an empty variable collection.
                collection.AddRange(jobVariables.Where(jobVariable => jobVariable.Value != null));

                Logger.LogInfo("Job contains {0} input variable(s)", collection.Count());

                foreach (var inputVariable in collection)
                {
                    // Values are logged through "as string", so a non-string value shows as empty
                    // quotes.
                    Logger.LogInfo("Variable {0} value \"{1}\"", inputVariable.Id, inputVariable.Value as string);
                }

                var jobInitialization = new JobInitialization2
                    {
                        InputVariables = collection,
                    };

                // Case maps to 1, CaseFragment to 2 and every other job type to 0, the same
                // numbering GetProcesses uses to filter processes. For example,
                // TAJobType.CaseFragment sends 2.
                byte enumJobType = 0;
                if (jobType == TAJobType.Case)
                {
                    enumJobType = 1;
                }
                else if (jobType == TAJobType.CaseFragment)
                {
                    enumJobType = 2;
                }

                // caseRef is passed as given, null or empty included; this overload has no
                // separate in-case call.
                JobIdentity identity = _jobService.CreateJobUsingProcessType(
                    _currentSession.SessionId, enumJobType, caseRef, processIdentity, jobInitialization);

                return new TAIdentity { Id = identity.Id };
            }
        }

        /// <summary>
        /// Unlike the job-type overload, every variable is sent, null values included, and a
        /// non-empty caseRef switches to CreateJobInCase.
        /// </summary>
        public TAIdentity CreateJob(string processId, string caseRef, IEnumerable<TAVariable> processVariables)
        {
            using (Logger.StartNewActivity("Create TotalAgility job"))
            {
                if (String.IsNullOrEmpty(processId))
                {
                    throw new ArgumentException(Resources.InvalidArgumentValue, "processId");
                }
                if (processVariables == null)
                {
                    throw new ArgumentNullException("processVariables");
                }

                CheckSession();

                var processIdentity = new JobService.ProcessIdentity {Id = processId};

                var jobVariables = processVariables.Select(v=>new InputVariable
                    {
                        Id = v.Id,
                        Value = v.Value
                    }).ToArray();
                var collection = new InputVariableCollection();
                collection.AddRange(jobVariables);

                Logger.LogInfo("Job contains {0} input variable(s)", collection.Count());
                foreach (var inputVariable in collection)
                {
                    Logger.LogInfo("Variable {0} value \"{1}\"", inputVariable.Id, inputVariable.Value as string);
                }

                var jobInitialization = new JobInitialization
                    {
                        InputVariables = collection,
                    };

                JobIdentity identity;
                // A null or empty caseRef creates a job on its own; any other value adds the job
                // to the case with that reference.
                if (!string.IsNullOrEmpty(caseRef))
                {
                    Logger.LogInfo("Creating job in case (case ref: {0})", caseRef);

                    var caseIdentity = new CaseIdentity { CaseReference = caseRef };
                    identity = this._jobService.CreateJobInCase(_currentSession.SessionId, processIdentity, caseIdentity,
                                                              jobInitialization);
                }
                else
                {
                    Logger.LogInfo("Creating job");
                    // Only this path logs the message and the inner exception before rethrowing;
                    // the bare throw keeps the original stack trace.
                    try
                    {
                        identity = this._jobService.CreateJob(_currentSession.SessionId, processIdentity, jobInitialization);
                    }
                    catch(Exception e)
                    {
                        Logger.LogError("error: {0}", e.Message);
                        if (e.InnerException != null)
                        {
                            Logger.LogError("Inner exception: {0}", e.InnerException);
                        }
                        throw;
                    }
                }
                return new TAIdentity { Id = identity.Id };
            }
        }

        /// <summary>
        /// Creates a job that starts with one document, built from an optional file, a document
        /// type id, a MIME type and field values, using the job service's runtime types.
        /// </summary>
        public TAIdentity CreateJob(string processId, string caseRef, IEnumerable<TAVariable> processVariables, string documentType, string documentFilePath, string mimeType, IEnumerable<TADocumentField> documentFields)
        {
            using(Logger.StartNewActivity("Create TotalAgility document and job"))
            {
                if (String.IsNullOrEmpty(processId))
                {
                    throw new ArgumentException(Resources.InvalidArgumentValue, "processId");
                }
                if (processVariables == null)
                {
                    throw new ArgumentNullException("processVariables");
                }

                CheckSession();

                Logger.LogInfo("documentFilePath = {0}", documentFilePath);
                var processIdentity = new JobService.ProcessIdentity { Id = processId };

                var fields = new JobService.RuntimeFieldCollection();
                // documentFields must not be null, because the converter calls ToList on it. Table
                // columns expand into one field per cell.
                fields.AddRange(ConvertDocumentFieldsToRuntimeFields(documentFields).Select(f => new JobService.RuntimeField
                {
                    Id = f.Id,
                    Name = f.Name,
                    TableColumn = f.TableColumn,
                    TableRow = f.TableRow,
                    Value = f.Value
                }));
                Logger.LogInfo("Document contains {0} fields", fields.Count);
                foreach (var runtimeField in fields)
                {
                    Logger.LogInfo("Field Name {0} (Id {1}) value \"{2}\"", runtimeField.Name, runtimeField.Id, runtimeField.Value);
                }

                var documents = new RuntimeDocumentCollection
                    {
                        new RuntimeDocument
                            {
                                // An empty path sends no document data; otherwise the whole file
                                // is read into memory, and a missing file throws before any
                                // service call.
                                Data = (string.IsNullOrEmpty(documentFilePath)) ? null : File.ReadAllBytes(documentFilePath),
                                DocumentTypeId = documentType, 
                                MimeType = mimeType, 
                                RuntimeFields = fields
                            }
                    };

                // Folder- and Document-typed variables are dropped, since the document travels in
                // RuntimeDocumentCollection; VariableType is compared as an int with those enum
                // values.
                var jobVariables = processVariables
                    .Where(v => v.VariableType != (int)ProcessInputVariable.InputVariableType.Folder &&
                                v.VariableType != (int)ProcessInputVariable.InputVariableType.Document)
                    .Select(v => new InputVariable
                    {
                        Id = v.Id,
                        Value = v.Value
                    }).ToArray();
                var collection = new InputVariableCollection();
                collection.AddRange(jobVariables);

                Logger.LogInfo("Job contains {0} input variable(s)", collection.Count());
                foreach (var inputVariable in collection)
                {
                    Logger.LogInfo("Variable {0} value \"{1}\"", inputVariable.Id, inputVariable.Value as String);
                }

                var initalization = new JobWithDocumentsInitialization
                {
                    RuntimeDocumentCollection = documents,
                    InputVariables = collection
                };

                JobIdentity identity;
                // Same case-reference rule as the previous overload, using the WithDocuments
                // variants of the job service calls.
                if (!string.IsNullOrEmpty(caseRef))
                {
                    Logger.LogInfo("Creating job in case (case ref: {0})", caseRef);

                    var caseIdentity = new CaseIdentity { CaseReference = caseRef };
                    identity = this._jobService.CreateJobInCaseWithDocuments(_currentSession.SessionId, processIdentity, caseIdentity,
                                                              initalization);
                }
                else
                {
                    Logger.LogInfo("Creating job");
                    try
                    {
                        identity = this._jobService.CreateJobWithDocuments(_currentSession.SessionId, processIdentity, initalization);
                    }
                    catch (Exception e)
                    {
                        Logger.LogError("error: {0}", e.Message);
                        if(e.InnerException != null)
                        {
                            Logger.LogError("Inner exception: {0}", e.InnerException);
                        }
                        throw;
                    }
                }
                return new TAIdentity { Id = identity.Id };
            }
        }

        /// <summary>
        /// Does no session check, so it needs a session from LogOn and a non-null jobIdentity.
        /// </summary>
        public void ActivateJob(TAIdentity jobIdentity)
        {
            using (Logger.StartNewActivity("Activating a job {0}", jobIdentity.Id))
            {
                _jobService.ActivateJob(_currentSession.SessionId, new JobIdentity {Id = jobIdentity.Id});
            }
        }

        /// <summary>
        /// Finds the document a job was started with. The first Document-typed job variable wins
        /// outright; otherwise the first document in the folder named by the first Folder-typed
        /// variable is used. Returns null when neither variable exists or the folder is empty.
        /// </summary>
        public TAIdentity RetrieveDocumentIdentityFromJob(TAIdentity jobIdentity)
        {
            using (Logger.StartNewActivity("Retrieving document identity from job"))
            {
                JobVariableCollection jobVariables =
                    this._jobService.GetJobVariables(_currentSession.SessionId, jobIdentity.ToJobIdentity());

                // Account for input variables of type DOCUMENT or type FOLDER.
                JobVariable documentVariable = null;
                JobVariable folderVariable = null;
                foreach (JobVariable jobVariable in jobVariables)
                {
                    // VariableType is read through .Value, so every variable visited before a
                    // Document match must carry a type.
                    if (jobVariable.VariableType.Value == (int)ProcessInputVariable.InputVariableType.Document)
                    {
                        documentVariable = jobVariable;
                        // Breaking here lets a Document variable found after a Folder variable
                        // still win, since the folder choice is only kept as a fallback.
                        break;
                    }
                    else if (jobVariable.VariableType.Value == (int)ProcessInputVariable.InputVariableType.Folder)
                    {
                        // There may be more than one FOLDER-typed input variable. Keep 
                        // the first one we encounter as our first choice to retrieve a 
                        // document, but continue to look for a DOCUMENT-typed one.
                        if (folderVariable == null)
                        {
                            folderVariable = jobVariable;
                        }
                    }
                }

                // Create the document from the ID of the input variable, or the first document 
                // in the input variable that is a FOLDER type.
                TAIdentity documentIdentity = null;
                if (documentVariable != null)
                {
                    Logger.LogInfo("Job initialization variable of DOCUMENT type contains document ({0})", documentVariable.Value);

                    // The variable's value is taken as the document id; a value that is not a
                    // string gives a null Id.
                    documentIdentity = new TAIdentity { Id = documentVariable.Value as string };
                }
                else if (folderVariable != null)
                {
                    Logger.LogInfo("Job initialization variable of FOLDER type contains document");

                    string folderId = folderVariable.Value as string;
                    // The folder is fetched only in this fallback, with the Folder variable's
                    // value as its id.
                    var folder = _captureDocumentService.GetFolder(_currentSession.SessionId, folderId);
                    Logger.LogInfo("folder contains {0} document(s)", folder.Documents.Count);
                    // Example: a folder holding three documents yields the id of Documents[0]; an
                    // empty folder leaves the result null.
                    if (folder.Documents.Count > 0)
                    {
                        documentIdentity = new TAIdentity { Id = folder.Documents[0].Id };
                    }
                }

                return documentIdentity;
            }
        }

        /// <summary>
        /// Reads the whole page file and inserts it at pageIndex in the document; there is no
        /// logging activity and no session check.
        /// </summary>
        public void AddPageToDocument(TAIdentity document, string pageFile, string mimeType, int pageIndex)
        {
            this._captureDocumentService.CreatePageWithStream(_currentSession.SessionId, document.Id,
                                                              File.ReadAllBytes(pageFile), mimeType, pageIndex);
        }

        /// <summary>
        /// Lists categories through a filter whose ParentCategory is a new CategoryIdentity with no
        /// fields set; a null reply gives an empty list.
        /// </summary>
        public IEnumerable<TAIdentity> GetCategories()
        {
            using(Logger.StartNewActivity("Retrieving the list of categories"))
            {
            var professionalCategories = _categoryService.GetCategories(_currentSession.SessionId, 
                                                                    new CategoryFilter { ParentCategory = new CategoryService.CategoryIdentity()});

            return professionalCategories == null
                    ? Enumerable.Empty<TAIdentity>()
                    : professionalCategories.Select(c => new TAIdentity {Id = c.Identity.Id, Name = c.Identity.Name});
            }
        }

        /// <summary>
        /// Asks for the classification groups of the AllCategoriesId category and returns their id,
        /// name and version; a null reply gives an empty list.
        /// </summary>
        public IEnumerable<TAIdentity> GetClassificationGroups()
        {
            using(Logger.StartNewActivity("Retrieving the list of classification groups"))
            {
            var classificationGroupFilter = new ClassificationGroupFilter
                                                {
                                                    Category = new CategoryService.CategoryIdentity
                                                                   {Id = AllCategoriesId}
                                                };
            var classificationGroups = _captureConfigurationService.GetClassificationGroups(_currentSession.SessionId, classificationGroupFilter);

            return classificationGroups == null
                    ? Enumerable.Empty<TAIdentity>()
                    : classificationGroups.Select(c => new TAIdentity { Id = c.Identity.Id, Name = c.Identity.Name, Version = c.Identity.Version});
            }
        }

        /// <summary>
        /// Looks up the document group for the given extraction group and returns its document
        /// types. A null group and a null type list both give an empty sequence.
        /// </summary>
        public IEnumerable<TAIdentity> GetDocumentTypes(TAIdentity extractionGroup)
        {
            using(Logger.StartNewActivity("Retrieving the list of document types"))
            {
                var extractorGroup = _captureConfigurationService.GetDocumentGroup(_currentSession.SessionId, extractionGroup.ToDocumentGroupIdentity());
                var documentTypes = extractorGroup != null ? extractorGroup.DocumentTypes : null;

                return documentTypes == null
                    ? Enumerable.Empty<TAIdentity>()
                    : documentTypes.Select(t => new TAIdentity {Id = t.Identity.Id, Name = t.Identity.Name, Version = t.Identity.Version});
            }
        }

        /// <summary>
        /// Reads the classification group and returns its document groups as identities;
        /// GetClaasificationGroup is the service member's name as declared.
        /// </summary>
        public IEnumerable<TAIdentity> GetExtractionGroups(TAIdentity classificationGroup)
        {
            using (Logger.StartNewActivity("Retrieving the list of extraction groups"))
            {
                var classificationGroupIdentity = classificationGroup.ToClassificationGroupIdentity();
                var extractionGroups = _captureConfigurationService.GetClaasificationGroup(_currentSession.SessionId, classificationGroupIdentity);
                var documentGroups = extractionGroups != null ? extractionGroups.DocumentGroups : null;

                return documentGroups == null
                    ? Enumerable.Empty<TAIdentity>()
                    : documentGroups.Select(t => new TAIdentity { Id = t.Id, Name = t.Name, Version = t.Version });
            }
        }

        /// <summary>
        /// Returns a list of fields that are defined on a document type.
        /// </summary>
        /// <param name="documentType">Full identity of the Document Type.</param>
        /// <returns>Enumerable list of Document Type Fields.</returns>
        public IEnumerable<TADocumentField> GetDocumentTypeFields(TAIdentity documentType)
        {
            using (Logger.StartNewActivity("Retrieving the list of document type fields"))
            {
                var fields = new List<TADocumentField>();
                // An empty or null type id returns an empty list without calling the service;
                // otherwise the fields of all field groups are flattened into one list in service
                // order.
                if (!string.IsNullOrEmpty(documentType.Id))
                {
                    var fieldGroups = _captureConfigurationService.GetDocumentFieldGroups(_currentSession.SessionId, documentType.ToDocumentTypeIdentity());
                    // Each item here is a single field, since SelectMany has already flattened the
                    // groups' Fields.
                    foreach (var fieldGroup in fieldGroups.SelectMany(fieldGroup => fieldGroup.Fields))
                    {
                        var documentField = new TADocumentField
                            {
                                Id = fieldGroup.Identity.id,
                                Name = fieldGroup.DisplayName,
                                FieldType = TADocumentField.ConvertType(fieldGroup.FieldType)
                            };
                        // A table field gets its columns only when the service object really is a
                        // TableField; otherwise TableColumns is an empty list. Each column points
                        // back to its table through TableField, which the field converter and
                        // UpdateDocumentTableFields use to group cell values by table.
                        if (documentField.FieldType == DocumentFieldType.Table)
                        {
                            documentField.TableColumns = ((fieldGroup as TableField) != null ?
                                    ((TableField) fieldGroup).FieldColumns.Select(fieldColumn => new TADocumentField
                                    {
                                        Id = fieldColumn.Identity.id,
                                        Name = fieldColumn.DisplayName,
                                        FieldType = TADocumentField.ConvertType(fieldColumn.FieldType),
                                        TableField = documentField
                                    }).ToList()
                                    : new List<TADocumentField>());
                        }
                        fields.Add(documentField);
                    }
                }
                return fields;
            }
        }

        /// <summary>
        /// Returns the processes of a category whose ProcessType matches the job type, using 0 for
        /// the default, 1 for Case and 2 for CaseFragment.
        /// </summary>
        public IEnumerable<TAProcess> GetProcesses(TAIdentity category, TAJobType jobType)
        {
            using (Logger.StartNewActivity("Retrieving Available TotalAgility Processes"))
            {
                CheckSession();

                short processType = 0;
                if (jobType == TAJobType.Case)
                {
                    processType = 1;
                }
                else if (jobType == TAJobType.CaseFragment)
                {
                    processType = 2;
                }

                // A category with a null or empty id is replaced by AllCategoriesId; the category
                // object itself must not be null.
                CategoryService.CategoryIdentity categoryIdentity = String.IsNullOrEmpty(category.Id) ? 
                    new CategoryService.CategoryIdentity () { Id = AllCategoriesId } :
                    category.ToCategoryIdentity ();

                ProcessSummaryCollection processes = this._processService.GetProcesses(this._currentSession.SessionId, new ProcessFilter {Category = categoryIdentity });

                // Example: for TAJobType.Case only summaries with ProcessType 1 are kept; a null
                // reply gives an empty sequence.
                var processs = processes == null ?
                    Enumerable.Empty<TAProcess>() :
                    processes.Where(p => p.ProcessType == processType).Select(p => new TAProcess(p.Identity.Id, p.Identity.Name, p.Identity.Version));

                return processs;
            }
        }

        /// <summary>
        /// Deletes the document first and then its folder, each only when its id is non-empty.
        /// Passing only a FolderId removes just the folder; passing only a DocumentId leaves the
        /// folder.
        /// </summary>
        public void DeleteDocument(TADocumentIdentity document)
        {
            using(Logger.StartNewActivity("Deleting document"))
            {
                // Delete file from folder
                if (!string.IsNullOrEmpty(document.DocumentId))
                {
                    Logger.LogInfo("Deleting document {0}", document.DocumentId);
                    // Document deletion is tried again after a fresh logon on a FaultException. A
                    // reply with Succeeded false becomes an ExportException carrying the server's
                    // error text.
                    RetryWithLogon(() =>
                    {
                        var result = _captureDocumentService.DeleteDocument(_currentSession.SessionId, document.DocumentId);
                        if (!result.Succeeded)
                        {
                            Logger.LogError("Failed to delete document. Error: {0}", result.ErrorInfo);
                            throw new ExportException(result.ErrorInfo);
                        }
                    });
                }
                if (!string.IsNullOrEmpty(document.FolderId))
                {
                    Logger.LogInfo("Deleting folder {0}", document.FolderId);
                    // Folder deletion is not retried, and a failed result is only logged; it does
                    // not throw.
                    var result = _captureDocumentService.DeleteFolder(_currentSession.SessionId, document.FolderId);
                    if (!result.Succeeded)
                    {
                        Logger.LogError("Failed to delete folder. Error: {0}", result.ErrorInfo);
                    }
                }
            }
        }


        /// <summary>
        /// Creates a new folder and one document in it, with system and document fields together,
        /// and returns both ids. If the first attempt with system fields fails, the document is
        /// removed and creation is tried once more without them.
        /// </summary>
        public TADocumentIdentity CreateDocument(TAIdentity documentType, byte[] fileData, 
            string mimeType, List<TAPageImage> pages, IEnumerable<TADocumentField> documentFields, 
            IEnumerable<TADocumentField> systemFields)
        {
            using (Logger.StartNewActivity("Creating TotalAgility document"))
            {
                // The folder is created before anything else, so every failure path below has a
                // folder id to clean up.
                var folderId = _captureDocumentService.CreateFolder(_currentSession.SessionId);
                Logger.LogVerbose("Created folder: {0}", folderId);

                Logger.LogInfo("Prepare document fields.");
                var fields = ConvertToRuntimeFields(documentFields);

                Logger.LogInfo("Prepare document system fields.");
                var sysFields = ConvertToRuntimeFields(systemFields);

                var identity = new TADocumentIdentity
                    {
                        FolderId = folderId
                    };

                // If there are system fields, a failed attempt is retried without them.
                bool inProgress = true;
                // Trace with two system fields: the first pass enters the call with inProgress
                // still true. If it throws, only the document is deleted, sysFields is emptied and
                // the loop repeats. The second pass sees zero system fields and sets inProgress
                // false before the call, so a second failure deletes document and folder and
                // rethrows. With no system fields there is only that final pass.
                while (inProgress)
                {
                    try
                    {
                        // join system and document fields collections.
                        var fieldsCollection = new CaptureDocumentService.RuntimeFieldCollection();
                        // System fields are placed ahead of the document fields in the combined
                        // collection.
                        fieldsCollection.AddRange(sysFields);
                        fieldsCollection.AddRange(fields);

                        if(sysFields.Count == 0)
                        {
                            inProgress = false;
                        }

                        Logger.LogInfo("Creating document in folder {0}", identity.FolderId);
                        // The document is created without data only when both fileData and pages
                        // are null; otherwise the overload that sends data and page images is
                        // used.
                        identity.DocumentId = fileData == null && pages == null
                                     ? CreateDocument(folderId, documentType, fieldsCollection)
                                     : CreateDocument(folderId, documentType, fieldsCollection, mimeType, fileData,
                                                      pages);
                        inProgress = false;

                        Logger.LogVerbose("Created document: {0}", identity.DocumentId);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogError("Failed to create document. Error: {0}", ex.Message);

                        // We should delete created folder and document, if document creation failed.
                        var documentIdentity = new TADocumentIdentity { FolderId = identity.FolderId, DocumentId = identity.DocumentId };
                        // While another attempt is still pending, the folder is kept for it, so
                        // only the document id goes to DeleteDocument. DeleteDocument skips a null
                        // or empty DocumentId, which is what remains when the create call itself
                        // threw.
                        if (inProgress)
                        {
                            documentIdentity.FolderId = string.Empty;
                        }
                        DeleteDocument(documentIdentity);

                        // we should retry creating document without system fields.
                        if (inProgress)
                        {
                            sysFields = new CaptureDocumentService.RuntimeFieldCollection();
                            Logger.LogWarning("Try to create document without system fields.");
                        }
                        else
                        {
                            throw;
                        }
                    }
                }

                return identity;
            }
        }

        /// <summary>
        /// Appends enough rows to each table for its longest column array, then writes every field
        /// value, table cells included, in one UpdateDocumentFieldValues call.
        /// </summary>
        public void UpdateDocumentTableFields(TADocumentIdentity document, IEnumerable<TADocumentField> documentFields)
        {
            using(Logger.StartNewActivity("Updating document fields"))
            {
                var fields = new CaptureDocumentService.RuntimeFieldCollection();

                var fieldsList = documentFields as IList<TADocumentField> ?? documentFields.ToList();

                // Add table rows (if needed)
                var tableLengthDict = new Dictionary<string, int>();
                // Only column fields, those with a TableField, are counted, and each table's
                // length is the longest array among its columns. Example: columns holding 3 and 2
                // values give 3 rows for that table, and a column with a non-array value adds
                // nothing.
                foreach (var field in fieldsList.Where(field => field.TableField != null))
                {
                    if (!tableLengthDict.ContainsKey(field.TableField.Id))
                    {
                        tableLengthDict.Add(field.TableField.Id, 0);
                    }
                    var array = field.Value as Array;
                    if (array != null && tableLengthDict[field.TableField.Id] < array.Length)
                    {
                        tableLengthDict[field.TableField.Id] = array.Length;
                    }
                }

                // Set the fields
                fields.AddRange(ConvertDocumentFieldsToRuntimeFields(fieldsList).Select(f => new CaptureDocumentService.RuntimeField
                    {
                        Id = f.Id,
                        Name = f.Name,
                        TableColumn = f.TableColumn,
                        TableRow = f.TableRow,
                        Value = f.Value
                    }));
                Logger.LogInfo("Document contains {0} fields", fields.Count);
                foreach (var runtimeField in fields)
                {
                    Logger.LogVerbose("{0} [{1};{2}]: {3}", runtimeField.Id, runtimeField.TableColumn,
                                      runtimeField.TableRow, runtimeField.Value);
                }

                // Rows are inserted before the values are written, because the cell fields address
                // TableRow indexes from 0 up to the row count minus one. Each insert passes -1 as
                // its last argument.
                foreach (var item in tableLengthDict)
                {
                    Logger.LogVerbose("Adding {0} row(s) for table {1}", item.Value, item.Key);
                    for (int i = 0; i < item.Value; i++)
                    {
                        _captureDocumentService.InsertTableFieldRow(_currentSession.SessionId, document.DocumentId, item.Key, -1);
                    }
                }

                Logger.LogInfo("Updating document fields");
                // A single call sends every converted field, plain fields and table cells
                // together.
                this._captureDocumentService.UpdateDocumentFieldValues(_currentSession.SessionId, document.DocumentId, fields);
            }
        }

        /// <summary>
        /// Convert DocumentFields to RuntimeFields.
        /// </summary>
        /// <param name="documentFields">
        /// Fields, which have to convert.
        /// </param>
        /// <returns>
        /// Converted fields.
        /// </returns>
        private static IEnumerable<TARuntimeField> ConvertDocumentFieldsToRuntimeFields(IEnumerable<TADocumentField> documentFields)
        {
            // Convert document field to runtime field. Local method.
            Func<IList<TADocumentField>, IList<TARuntimeField>> process =
                r =>
                    {
                        // Find all table fields in list of all document fields.
                        var tableFieldsSource = new List<TADocumentField>();
                        // Collects each parent table once, in first-seen order, from the fields
                        // that name one through TableField.
                        foreach (var t in r)
                        {
                            if (t.TableField != null && !tableFieldsSource.Contains(t.TableField))
                            {
                                tableFieldsSource.Add(t.TableField);
                            }
                        }

                        // Convert table fields
                        var tableFields = new List<TARuntimeField>();
                        foreach (var tableField in tableFieldsSource)
                        {
                            Logger.LogInfo("Table {0} (id: {1}) contains {2} column(s)", tableField.Name, tableField.Id, tableField.TableColumns.Count);
                            // columnNo is the column's position in TableColumns and advances even
                            // for columns without an array value, so cell coordinates stay
                            // aligned. Example: columns A = [x, y], B = null, C = [z] give
                            // (0,0)=x, (0,1)=y and (2,0)=z, all with the table's Id and no Name.
                            var columnNo = 0;
                            foreach (var tableColumn in tableField.TableColumns)
                            {
                                var rows = tableColumn.Value as Array;
                                if (rows != null)
                                {
                                    // Cells are read through the parent table's TableColumns, one
                                    // runtime field per array element, with TableRow set to the
                                    // element's index.
                                    tableFields.AddRange(rows.Cast<object>()
                                                             .Select((t, i) => new TARuntimeField
                                                                 {
                                                                     Id = tableField.Id,
                                                                     TableColumn = columnNo,
                                                                     TableRow = i,
                                                                     Value = rows.GetValue(i)
                                                                 }));
                                }
                                columnNo++;
                            }
                        }

                        // Every field without a TableField becomes a plain field with Id, Name and
                        // Value, with column and row left at 0. Plain fields come first and table
                        // cells are appended after them.
                        var fields = r.Where(f => f.TableField == null).Select(f => new TARuntimeField
                            {
                                Id = f.Id,
                                Name = f.Name,
                                Value = f.Value
                            }).ToList();
                        fields.AddRange(tableFields);

                        return fields;
                    };

            // An IList input is used as is; any other sequence is copied once, so the two passes
            // inside the lambda enumerate it only once. A null input throws here.
            var fieldsList = documentFields as IList<TADocumentField> ?? documentFields.ToList();

            return process(fieldsList);
        }

        /// <summary>
        /// Passes through to the capture document service, creating a page from filename at
        /// insertIndex in the document.
        /// </summary>
        public void CreatePage(TADocumentIdentity document, string filename, int insertIndex)
        {
            _captureDocumentService.CreatePage(_currentSession.SessionId, document.DocumentId, filename, insertIndex);
        }

        /// <summary>
        /// Same as CreatePage, but with the page bytes and MIME type given directly.
        /// </summary>
        public void CreatePageWithData(TADocumentIdentity document, byte[] fileData, string mimeType, int insertIndex)
        {
            _captureDocumentService.CreatePageWithStream(_currentSession.SessionId, document.DocumentId, fileData, mimeType, insertIndex);
        }

        /// <summary>
        /// Logs the managed thread id with the batch id, then passes the bytes through to the
        /// capture document service and returns its reply.
        /// </summary>
        public CaptureDocumentService.PageImageData SavePageImage(string batchId, byte[] fileData, string mimeType)
        {
            Logger.LogInfo("Thread {0}. Saving images for batch session {1}", 
                Thread.CurrentThread.ManagedThreadId, batchId);
            return _captureDocumentService.SavePageImage(this._currentSession.SessionId, batchId, fileData, mimeType);
        }

        /// <summary>
        /// Creates a job with one document made only of page images. pages must not be null, and no
        /// session check or logging activity is made.
        /// </summary>
        public TAIdentity CreateJobWithDocuments(string processId, string caseRef, string documentTypeId,
            List<TAPageImage> pages)
        {
            var processIdentity = new JobService.ProcessIdentity { Id = processId };
            var pageImages = new JobService.PageImageDataCollection();
            // Each page is copied field by field into the PageImageData type that the job service
            // call takes.
            foreach (var pageImage in pages)
            {
                pageImages.Add(new JobService.PageImageData
                {
                    BatchId = pageImage.BatchId,
                    ExtensionData = pageImage.ExtensionData,
                    ImageId = pageImage.ImageId,
                    Width = pageImage.Width,
                    Height = pageImage.Height,
                    HorizontalResolution = pageImage.HorizontalResolution,
                    VerticalResolution = pageImage.VerticalResolution
                });
            }

            var initalization = new JobWithDocumentsInitialization
            {
                RuntimeDocumentCollection = new RuntimeDocumentCollection
                {
                    new RuntimeDocument
                    {
                        // The document has no fields and an empty FilePath; its content comes only
                        // from the page images.
                        DocumentTypeId = documentTypeId,
                        RuntimeFields = new JobService.RuntimeFieldCollection(),
                        FilePath = string.Empty,
                        PageImageDataCollection = pageImages
                    }
                }
            };

            JobIdentity identity = this._jobService.CreateJobWithDocuments(
                _currentSession.SessionId, processIdentity, initalization);

            return new TAIdentity { Id = identity.Id };
        }

        /// <summary>
        /// Dispose(true) ends the session, and SuppressFinalize tells the runtime that no
        /// finalization is needed for this object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// With disposing false nothing is done; derived classes can override this to release their
        /// own resources.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                LogOff();
            }
        }

        #region Private specific methods

        /// <summary>
        /// Validate connection to server.
        /// </summary>
        /// <param name="sender">
        /// Server certificate sender.
        /// </param>
        /// <param name="certificate">
        /// Target certificate. 
        /// </param>
        /// <param name="chain">
        /// Certificate chain.
        /// </param>
        /// <param name="error">
        /// Certificate error.
        /// </param>
        private static bool CertificateValidator(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors error)
        {
            // A certificate is accepted only when no SSL policy error is reported. A name
            // mismatch, a chain error or a missing certificate is logged and the connection
            // refused.
            if (error == SslPolicyErrors.None)
            {
                return true;
            }
            Logger.LogWarning("Error in the TotalAgility Server certificate: {0}", error);
            return false;
        }

        /// <summary>
        /// Show a list of TotalAgility processes. 
        /// </summary>
        /// <param name="processes">
        /// Processes.
        /// </param>
        private static void DumpProcesses(IEnumerable<ProcessSummary> processes)
        {
            // Logs one line per process summary; a null collection logs nothing.
            if (processes != null)
            {
                foreach (var process in processes)
                {
                    Logger.LogInfo("TA Process: Id = {0}, Name = {1}", process.Identity.Id, process.Identity.Name);
                }
            }
        }

        /// <summary>
        /// Show a list of TotalAgility variables.
        /// </summary>
        /// <param name="processId">
        /// Process unique identifier.
        /// </param>
        /// <param name="variables">
        /// Variables.
        /// </param>
        private static void DumpVariables(string processId, ProcessInitialization variables)
        {
            Logger.LogInfo("Process Id: {0}", processId);
            if (variables != null)
            {
                foreach (var variable in variables.InputVariables)
                {
                    // The try covers reading and formatting Value, so a variable whose value
                    // cannot be read is still logged, with <unknown> in its place.
                    try
                    {
                        Logger.LogInfo("TA Variable: Name = {0}, Id = {1}, Type = {2}, Value = {3}",
                                       variable.DisplayName, variable.Id, variable.VariableType, variable.Value);
                    }
                    catch (Exception)
                    {
                        Logger.LogInfo("TA Variable: Name = {0}, Id = {1}, Type = {2}, Value = <unknown>",
                                       variable.DisplayName, variable.Id, variable.VariableType);
                    }
                }
            }
        }

        /// <summary>
        /// Check if it connected.
        /// </summary>
        private void CheckSession()
        {
            // Throws an InvalidOperationException without a message when the user service reports
            // no connection or no session exists.
            if (!_userService.Connected || _currentSession == null)
            {
                throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Connect to target url.
        /// </summary>
        /// <param name="uri">
        /// Target url.
        /// </param>
        private void Connect(Uri uri)
        {
            // Configure the initial parameters.
            BasicHttpSecurityMode securityMode;
            // The scheme picks the binding security. With http, credentials are sent without
            // transport encryption (TransportCredentialOnly); https uses transport security; any
            // other scheme throws.
            if (uri.Scheme == Uri.UriSchemeHttp)
            {
                securityMode = BasicHttpSecurityMode.TransportCredentialOnly;
            }
            else if (uri.Scheme == Uri.UriSchemeHttps)
            {
                securityMode = BasicHttpSecurityMode.Transport;
            }
            else
            {
                throw new InvalidOperationException();
            }

            // One binding is shared by all six services: cookies allowed, NTLM at the transport
            // level, and message and buffer sizes raised to int.MaxValue so large replies are not
            // rejected.
            var binding = new BasicHttpBinding(securityMode) { AllowCookies = true };
            binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Ntlm;
            binding.Security.Message.ClientCredentialType = BasicHttpMessageCredentialType.UserName;
            binding.MaxReceivedMessageSize = int.MaxValue;
            binding.MaxBufferSize = int.MaxValue;

            // Configure the timout period (sendTimoutPeriod). The default is 5 minutes.
            var timeoutMinutesPeriod = 5;
            // The app setting holds whole minutes. Example: "10" gives a ten-minute SendTimeout; a
            // missing, empty or non-numeric value gives 5.
            var sendTimeoutPeriod = ConfigurationManager.AppSettings["KEC-TA_request_timeout"];
            if (!string.IsNullOrEmpty(sendTimeoutPeriod))
            {
                if (!int.TryParse(sendTimeoutPeriod, out timeoutMinutesPeriod))
                {
                    // TryParse sets its out value to 0 on failure, so the default has to be
                    // restored here.
                    timeoutMinutesPeriod = 5;
                }
            }
            Logger.LogInfo("Request timeout is {0} minutes", timeoutMinutesPeriod);
            // Only SendTimeout comes from the setting; the binding's other timeouts keep their
            // defaults.
            binding.SendTimeout = new TimeSpan(0, timeoutMinutesPeriod, 0);

            // Define the endpoints.

            // User service.
            var endpointAddress = new EndpointAddress(new Uri(uri, UserServiceName));
            // Each endpoint is built by Uri's relative resolution. When the server URL ends in a
            // slash, the service file name is appended; otherwise it replaces the URL's last path
            // segment.
            this._userService.Connect(binding, endpointAddress);

            // Process service
            endpointAddress = new EndpointAddress(new Uri(uri, ProcessServiceName));
            _processService.Connect(binding, endpointAddress);

            // Category service
            endpointAddress = new EndpointAddress(new Uri(uri, CategoryServiceName));
            _categoryService.Connect(binding, endpointAddress);

            // Capture configuration service
            endpointAddress = new EndpointAddress(new Uri(uri, CaptureConfigurationServiceName));
            _captureConfigurationService.Connect(binding, endpointAddress);

            // Capture document service
            endpointAddress = new EndpointAddress(new Uri(uri, CaptureDocumentServiceName));
            _captureDocumentService.Connect(binding, endpointAddress);

            // Job service
            endpointAddress = new EndpointAddress(new Uri(uri, JobServiceName));
            _jobService.Connect(binding, endpointAddress);

            return;
        }

        /// <summary>
        /// Create document with specified fields, but without data.
        /// </summary>
        /// <param name="folderId">
        /// Folder identifier.
        /// </param>
        /// <param name="documentType">
        /// Document type.
        /// </param>
        /// <param name="fields">
        /// Fields.
        /// </param>
        private string CreateDocument(string folderId, TAIdentity documentType,
                                      CaptureDocumentService.RuntimeFieldCollection fields)
        {
            using (Logger.StartNewActivity("Creating document without data"))
            {
                // null is passed as the fourth argument, so the document gets fields only. A null
                // reply becomes a generic exception, which the caller's retry loop catches.
                var documentIdentity = _captureDocumentService.CreateDocument(_currentSession.SessionId, folderId,
                                                                        documentType.Id, null, fields);
                if (documentIdentity == null)
                {
                    throw new Exception("Unable to create document");
                }

                return documentIdentity.DocumentId;
            }
        }

        /// <summary>
        /// Create document with pages and fields.
        /// </summary>
        /// <param name="folderId">
        /// Folder unique identifier.
        /// </param>
        /// <param name="documentType">
        /// Document type.
        /// </param>
        /// <param name="fields">
        /// Fields.
        /// </param>
        /// <param name="mimeType">
        /// Mime type of data.
        /// </param>
        /// <param name="data">
        /// Data bytes.
        /// </param>
        /// <param name="pages">
        /// Pages to create with a document.
        /// </param>
        /// <returns>
        /// The string.
        /// </returns>
        private string CreateDocument(string folderId, TAIdentity documentType,
                                      CaptureDocumentService.RuntimeFieldCollection fields, 
                                      string mimeType, byte[] data, List<TAPageImage> pages)
        {
            using (Logger.StartNewActivity("Creating document with {0}", data == null ? "pages" : "data"))
            {
                var pageImages = new CaptureDocumentService.PageImageDataCollection();
                // pages may be null, which leaves the page image collection empty; each page is
                // copied into the capture document service's PageImageData type.
                if(pages != null)
                {
                    pageImages.AddRange(pages.Select(pageImage =>
                                                     new CaptureDocumentService.PageImageData
                                                     {
                                                         BatchId = pageImage.BatchId,
                                                         ExtensionData = pageImage.ExtensionData,
                                                         ImageId = pageImage.ImageId,
                                                         Width = pageImage.Width,
                                                         Height = pageImage.Height,
                                                         HorizontalResolution = pageImage.HorizontalResolution,
                                                         VerticalResolution = pageImage.VerticalResolution
                                                     }));
                }
                Logger.LogInfo("Document contains {0} pages", pageImages.Count);

                Logger.LogInfo("Document fields count: {0}", fields.Count);

                // A single DocumentDataInput carries the data, MIME type, fields, page images, an
                // empty page data list and the document type's id and name.
                var documentDataInput = new DocumentDataInputCollection
                {
                    new DocumentDataInput
                    {
                        Data = data,
                        MimeType = mimeType,
                        RuntimeFields = fields,
                        PageImages = pageImages,
                        PageDataList = new PageDataCollection(),
                        DocumentTypeIdentity = new CaptureDocumentService.DocumentTypeIdentity
                        {
                            Id = documentType.Id,
                            Name = documentType.Name
                        }
                    }
                };
                // Only the first returned identity is used, since one input was sent; an empty
                // list becomes a generic exception.
                IList<DocumentIdentity> documentIdentityList = _captureDocumentService.CreateDocuments(_currentSession.SessionId, folderId, documentDataInput);

                if (documentIdentityList.Count == 0)
                {
                    throw new Exception("Unable to create document");
                }

                var tempDocumentIdentity = new TADocumentIdentity
                    {
                        FolderId = folderId,
                        DocumentId = documentIdentityList[0].DocumentId
                    };

                // If the type update still fails after RetryWithLogon's relogon, the new document
                // and its folder are both deleted before the exception propagates.
                try
                {
                    // Model Developer thinks they need to update document type after document was created, so we 
                    // supply those options. But, that's incorrect and should not be needed. But, we can not remove it, to 
                    // sustain the backwards compatibility with older standalone documents. So, we only need to update the
                    // document type to support those cases in which we need this.
                    RetryWithLogon(() =>
                    {
                        Logger.LogInfo("Updating document type.");
                        _captureDocumentService.UpdateDocumentType(_currentSession.SessionId, tempDocumentIdentity.DocumentId, 
                            new CaptureDocumentService.DocumentTypeIdentity {Id = documentType.Id, Name = documentType.Name});
                    });
                }
                catch (Exception ex)
                {
                    Logger.LogError("Failed to update document type. Error: {0}", ex.Message);
                    DeleteDocument(tempDocumentIdentity);
                    throw;
                }

                return tempDocumentIdentity.DocumentId;
            }
        }

        /// <summary>
        /// Convert document fields to RuntimeField type.
        /// </summary>
        /// <param name="fields">
        /// Source fields.
        /// </param>
        private CaptureDocumentService.RuntimeFieldCollection ConvertToRuntimeFields(IEnumerable<TADocumentField> fields)
        {
            // Copies the converted fields into the capture document service's RuntimeField type
            // and logs each one as id [column;row]: value, so plain fields show [0;0].
            var runtimeFields = new CaptureDocumentService.RuntimeFieldCollection();
            runtimeFields.AddRange(ConvertDocumentFieldsToRuntimeFields(fields).Select(f => new CaptureDocumentService.RuntimeField
            {
                Id = f.Id,
                Name = f.Name,
                TableColumn = f.TableColumn,
                TableRow = f.TableRow,
                Value = f.Value
            }));

            Logger.LogInfo("Document fields count: {0}", runtimeFields.Count);
            foreach (var runtimeField in runtimeFields)
            {
                Logger.LogInfo("{0} [{1};{2}]: {3}", runtimeField.Id, runtimeField.TableColumn, runtimeField.TableRow, runtimeField.Value);
            }

            return runtimeFields;
        }

        /// <summary>
        /// If operation will be failed, then log on and re-try code.
        /// </summary>
        /// <param name="code">Code to retry</param>
        private void RetryWithLogon(Action code)
        {
            using (Logger.StartNewActivity("RetryWithLogon"))
            {
                // At most two attempts. retryCount goes from 2 to 1 before the first try, and a
                // FaultException there logs off, logs on again and loops. The second try runs with
                // retryCount 0, so a second FaultException is rethrown, while success sets
                // retryCount to 0 to leave the loop. Exceptions other than FaultException are not
                // caught and end the method at once.
                var retryCount = 2;
                while (retryCount-- > 0)
                {
                    try
                    {
                        code();

                        // operation was successfully finished.
                        retryCount = 0;
                    }
                    catch (FaultException fe)
                    {
                        if (retryCount == 0)
                        {
                            Logger.LogError("Operation failed. Error: {0}", fe.Message);
                            throw;
                        }

                        Logger.LogWarning("Operation failed. Retry after login. Error: {0}", fe.Message);

                        // try log in.
                        LogOff();
                        // Needs _currentLoginData from an earlier successful LogOn, since LogOn
                        // throws ArgumentNullException for null. Any LogOn failure propagates as
                        // its own exception and ends the retries.
                        LogOn(_currentLoginData);
                    }
                }
            }
        }

        #endregion Private specific methods

        #region Private fields

        /// <summary>
        /// Static readonly, so it is initialized before the type is first used and is shared by all
        /// instances and the static helpers.
        /// </summary>
        private static readonly Logger Logger = Logger.GetAssemblyLogger<TAConnector>();

        #endregion Private fields

        #region Private Types

        /// <summary>
        /// Service-neutral form of a field value, later copied into the JobService or
        /// CaptureDocumentService RuntimeField type. Plain fields carry a Name and leave
        /// TableColumn and TableRow at 0. Table cells carry the table's Id with column and row
        /// indexes and no Name.
        /// </summary>
        private class TARuntimeField
        {
            public string Id { get; set; }

            public string Name { get; set; }

            public object Value { get; set; }

            public int TableColumn { get; set; }

            public int TableRow { get; set; }
        }

        #endregion
    }
}
