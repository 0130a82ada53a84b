namespace Galtarix.Connector.TotalAgility.ServiceClient {
    
    /// <summary>
    /// Types of document fields
    /// </summary>
    public enum DocumentFieldType {

        /// <summary>
        /// Document field contains text
        /// </summary>
        Text,

        /// <summary>
        /// Document field contains a boolean value
        /// </summary>
        Boolean,

        /// <summary>
        /// Document field contains predefined values
        /// </summary>
        Choice,

        /// <summary>
        /// Document field represents a table with rows and columns
        /// </summary>
        Table,

        /// <summary>
        /// Document field contains a date
        /// </summary>
        Date,

        /// <summary>
        /// Document field contains numerical numbers
        /// </summary>
        Number,

        /// <summary>
        /// Used to validate after last type
        /// </summary>
        Last,
    }
    
    
    /// <summary>
    /// Client interface for Capture Configuration Service.
    /// </summary>
    public interface ICaptureConfigurationService : IKTAService {
        
        /// <summary>
        /// Gets classification groups.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupSummary> GetClassificationGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupFilter filter);
        
        /// <summary>
        /// Gets a classification group.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroup GetClaasificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroup);
        
        /// <summary>
        /// Gets document types.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentType> GetDocumentTypes(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroup);
        
        /// <summary>
        /// Gets a document type as Xml.
        /// </summary>
        string GetDocumentTypeAsXml(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity);
        
        /// <summary>
        /// Gets a document group.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup GetDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroup);
        
        /// <summary>
        /// Gets the field groups defined on the server for a document type.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroup> GetDocumentFieldGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType);
        
        /// <summary>
        /// Gets the fields present on the server for a document type.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummary> GetDocumentTypeFields(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupIdentity fieldGroup);
    }
    
    /// <summary>
    /// Client interface for Capture Document Service.
    /// </summary>
    public interface ICaptureDocumentService : IKTAService {
        
        /// <summary>
        /// Creates a folder.
        /// </summary>
        string CreateFolder(string sessionId);
        
        /// <summary>
        /// Creates a document in a folder.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity CreateDocument(string sessionId, string folderId, string documentType, string fileName, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection documentFields);
        
        /// <summary>
        /// Creates documents in a folder.
        /// </summary>
        System.Collections.Generic.IList<Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity> CreateDocuments(string sessionId, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentDataInputCollection documentData);
        
        /// <summary>
        /// Updates the document type of a document.
        /// </summary>
        void UpdateDocumentType(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentType);
        
        /// <summary>
        /// Adds a table field row to a document.
        /// </summary>
        void InsertTableFieldRow(string sessionId, string documentId, string tableFieldId, int rowIndex);
        
        /// <summary>
        /// Updates document field values.
        /// </summary>
        void UpdateDocumentFieldValues(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields);
        
        /// <summary>
        /// Deletes a document.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteDocument(string sessionId, string documentId);
        
        /// <summary>
        /// Deletes a folder.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteFolder(string sessionId, string folderId);
        
        /// <summary>
        /// Creates a page.
        /// </summary>
        void CreatePage(string sessionId, string documentId, string filename, int insertIndex);
        
        /// <summary>
        /// Creates a page.
        /// </summary>
        void CreatePageWithStream(string sessionId, string documentId, byte[] fileData, string mimeType, int insertIndex);
        
        /// <summary>
        /// Gets a folder.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.Folder GetFolder(string sessionId, string folderId);
        
        /// <summary>
        /// Saves a page image.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageData SavePageImage(string sessionId, string batchId, byte[] fileData, string mimeType);
    }
    
    /// <summary>
    /// Client interface for Category Service.
    /// </summary>
    public interface ICategoryService : IKTAService {
        
        /// <summary>
        /// Gets the category summaries.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.CategoryService.CategorySummary> GetCategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryFilter categoryFilter);
    }
    
    /// <summary>
    /// Client interface for Job Service.
    /// </summary>
    public interface IJobService : IKTAService {
        
        /// <summary>
        /// Creates a job.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobIdentity CreateJob(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity process, Galtarix.Connector.TotalAgility.JobService.JobInitialization jobInitialization);
        
        /// <summary>
        /// Creates a job with a case.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobIdentity CreateJobInCase(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity process, Galtarix.Connector.TotalAgility.JobService.CaseIdentity caseIdentity, Galtarix.Connector.TotalAgility.JobService.JobInitialization jobInitialization);
        
        /// <summary>
        /// Creates a job using process type.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity process, Galtarix.Connector.TotalAgility.JobService.JobInitialization2 jobInitialization);
        
        /// <summary>
        /// Creates a job with documents.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobIdentity CreateJobWithDocuments(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity processIdentity, Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsInitialization jobWithDocsInitialization);
        
        /// <summary>
        /// Creates a job with a case and documents.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobIdentity CreateJobInCaseWithDocuments(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity processIdentity, Galtarix.Connector.TotalAgility.JobService.CaseIdentity caseIdentity, Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsInitialization jobWithDocsInitialization);
        
        /// <summary>
        /// Activates a created job.
        /// </summary>
        void ActivateJob(string sessionId, Galtarix.Connector.TotalAgility.JobService.JobIdentity jobIdentity);
        
        /// <summary>
        /// Retrieves the job variables.
        /// </summary>
        Galtarix.Connector.TotalAgility.JobService.JobVariableCollection GetJobVariables(string sessionId, Galtarix.Connector.TotalAgility.JobService.JobIdentity jobIdentity);
    }
    
    /// <summary>
    /// Common client interface for the TotalAgility services.
    /// </summary>
    public interface IKTAService {
        
        /// <summary>
        /// Connects the client to the service endpoint.
        /// </summary>
        void Connect(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress);
        
        /// <summary>
        /// Disconnects the client from the service.
        /// </summary>
        void Disconnect(string sessionId);
        
        /// <summary>
        /// Sets the credentials used by the client.
        /// </summary>
        void SetCredentials(System.Net.NetworkCredential credentials);
    }
    
    /// <summary>
    /// Client interface for Platform Manager.
    /// </summary>
    public interface IPlatformManager {
        
        /// <summary>
        /// Gets the Process and Process Template variables.
        /// </summary>
        Galtarix.Connector.TotalAgility.WebService.VariableDisplayName[] GetInitVarList(string sessionId, string processId, double processVersion);
        
        /// <summary>
        /// Creates a new job with the current logged in user and the variables specified.
        /// </summary>
        string CreateNewJob(string sessionId, string processId, Galtarix.Connector.TotalAgility.WebService.Variable[] processVariables);
    }
    
    /// <summary>
    /// Client interface for Process Service.
    /// </summary>
    public interface IProcessService : IKTAService {
        
        /// <summary>
        /// Gets processes.
        /// </summary>
        Galtarix.Connector.TotalAgility.ProcessService.ProcessSummaryCollection GetProcesses(string sessionId, Galtarix.Connector.TotalAgility.ProcessService.ProcessFilter filter);
        
        /// <summary>
        /// Gets the define dialog initialization for a process.
        /// </summary>
        Galtarix.Connector.TotalAgility.ProcessService.ProcessInitialization GetProcessInitialization(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity process);
        
        /// <summary>
        /// Gets the Job Capture settings for a process.
        /// </summary>
        Galtarix.Connector.TotalAgility.ProcessService.ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, Galtarix.Connector.TotalAgility.JobService.ProcessIdentity process);
    }
    
    /// <summary>
    /// Client interface for the TotalAgility Connector.
    /// </summary>
    public interface ITAConnector {
        
        /// <summary>
        /// Gets a value indicating whether the client is connected to the core TotalAgility server.
        /// </summary>
        bool Connected { get; }
        
        /// <summary>
        /// Gets the process variables for a given process.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAVariable> GetProcessVariables(Galtarix.Connector.TotalAgility.ServiceClient.TAProcess process);
        
        /// <summary>
        /// Gets the classification group for a given process.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity GetProcessClassificationGroup(Galtarix.Connector.TotalAgility.ServiceClient.TAProcess process);
        
        /// <summary>
        /// Logs the connector on to a Capture server.
        /// </summary>
        void LogOn(Galtarix.Connector.TotalAgility.Configuration.LoginConfigurationData loginData);
        
        /// <summary>
        /// Logs off from a Capture server.
        /// </summary>
        void LogOff();
        
        /// <summary>
        /// Creates a new job.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity CreateJob(string processId, string caseRef, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAVariable> processVariables);
        
        /// <summary>
        /// Creates a new job using job type.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity CreateJob(string processId, Galtarix.Connector.TotalAgility.Configuration.TAJobType jobType, string caseRef, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAVariable> processVariables);
        
        /// <summary>
        /// Creates a new job using document data.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity CreateJob(string processId, string caseRef, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAVariable> processVariables, string documentType, string documentFilePath, string mimeType, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TADocumentField> documentFields);
        
        /// <summary>
        /// Activates a created job.
        /// </summary>
        void ActivateJob(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity jobIdentity);
        
        /// <summary>
        /// Retrieves the document identity from a processing job.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity RetrieveDocumentIdentityFromJob(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity jobIdentity);
        
        /// <summary>
        /// Adds a page to a document.
        /// </summary>
        void AddPageToDocument(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity document, string pageFile, string mimeType, int pageIndex);
        
        /// <summary>
        /// Gets the available categories on the server.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity> GetCategories();
        
        /// <summary>
        /// Gets the available classification groups on the server.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity> GetClassificationGroups();
        
        /// <summary>
        /// Gets the available document types for a classification group on the server.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity> GetDocumentTypes(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity classificationGroup);
        
        /// <summary>
        /// Gets the available extraction groups.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity> GetExtractionGroups(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity classificationGroup);
        
        /// <summary>
        /// Gets the available document type fields on the server.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TADocumentField> GetDocumentTypeFields(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity documentType);
        
        /// <summary>
        /// Gets the available process templates for a category and a job type on the server.
        /// </summary>
        System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TAProcess> GetProcesses(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity category, Galtarix.Connector.TotalAgility.Configuration.TAJobType jobType);
        
        /// <summary>
        /// Creates a document.
        /// </summary>
        Galtarix.Connector.TotalAgility.ServiceClient.TADocumentIdentity CreateDocument(Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity documentType, byte[] fileData, string mimeType, System.Collections.Generic.List<Galtarix.Connector.TotalAgility.ServiceClient.TAPageImage> pages, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TADocumentField> documentFields, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TADocumentField> systemFields);
        
        /// <summary>
        /// Updates document table field values.
        /// </summary>
        void UpdateDocumentTableFields(Galtarix.Connector.TotalAgility.ServiceClient.TADocumentIdentity document, System.Collections.Generic.IEnumerable<Galtarix.Connector.TotalAgility.ServiceClient.TADocumentField> documentFields);
        
        /// <summary>
        /// Deletes a document.
        /// </summary>
        void DeleteDocument(Galtarix.Connector.TotalAgility.ServiceClient.TADocumentIdentity document);
        
        /// <summary>
        /// Creates a page in the document.
        /// </summary>
        void CreatePage(Galtarix.Connector.TotalAgility.ServiceClient.TADocumentIdentity document, string filename, int insertIndex);
        
        /// <summary>
        /// Creates a page in the document.
        /// </summary>
        void CreatePageWithData(Galtarix.Connector.TotalAgility.ServiceClient.TADocumentIdentity document, byte[] fileData, string mimeType, int insertIndex);
        
        /// <summary>
        /// Saves a page image.
        /// </summary>
        Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageData SavePageImage(string batchId, byte[] fileData, string mimeType);
    }
    
    /// <summary>
    /// Client interface for User Service.
    /// </summary>
    public interface IUserService : IKTAService {
        
        /// <summary>
        /// Gets a value indicating whether the client is connected to the core TotalAgility server.
        /// </summary>
        bool Connected { get; }
        
        /// <summary>
        /// Performs logon using an Interactive, Windows or Kerberos logon protocol.
        /// </summary>
        Galtarix.Connector.TotalAgility.UserService.Session LogOn(string userName, short logOnType, bool notConditional);
        
        /// <summary>
        /// Performs logon with a user name, password and authentication type.
        /// </summary>
        Galtarix.Connector.TotalAgility.UserService.Session LogOnWithPassword(string userName, string password, short logOnType, bool notConditional);
    }
}

namespace Galtarix.Connector.TotalAgility.UserService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="UserService.IUserService")]
    public interface IUserService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOn", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnResponse")]
        Session LogOn(UserIdentity userIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPassword", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPasswordResponse")]
        Session LogOnWithPassword(UserIdentityWithPassword userIdentityWithPassword);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithWindowsAuthentica" +
            "tion", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithWindowsAuthentica" +
            "tionResponse")]
        Session LogOnWithWindowsAuthentication(short logOnProtocol, bool unconditionalLogOn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOff", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOffResponse")]
        void LogOff(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/ValidateSession", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/ValidateSessionResponse")]
        Session ValidateSession(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/UpdateUserSettings", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/UpdateUserSettingsResponse")]
        void UpdateUserSettings(string sessionId, UserSettings userSettings);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/GetUserSettings", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/GetUserSettingsResponse")]
        UserSettings GetUserSettings(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/GetLoggedOnUsers", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/GetLoggedOnUsersResponse")]
        LoggedOnUserCollection GetLoggedOnUsers(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOffUsers", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOffUsersResponse")]
        void LogOffUsers(string sessionId, StringCollection sessionIds);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/GetSession", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/GetSessionResponse")]
        Session GetSession(UserIdentity2 userIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/GetSessionWithPassword", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/GetSessionWithPasswordResponse")]
        Session GetSessionWithPassword(UserIdentityWithPassword userIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithEmailAddress", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithEmailAddressResponse")]
        Session LogOnWithEmailAddress(UserEmailIdentity userEmailIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOn2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOn2Response")]
        Session2 LogOn2(UserIdentity userIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPassword2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPassword2Response")]
        Session2 LogOnWithPassword2(UserIdentityWithPassword userIdentityWithPassword);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithWindowsAuthentica" +
            "tion2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithWindowsAuthentica" +
            "tion2Response")]
        Session2 LogOnWithWindowsAuthentication2(short logOnProtocol, bool unconditionalLogOn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithEmailAddress2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithEmailAddress2Response")]
        Session2 LogOnWithEmailAddress2(UserEmailIdentity userEmailIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IUserService/GetWindowsUser", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/GetWindowsUserResponse")]
        string GetWindowsUser();
    }
}
