/*
 * Wraps the Platform Manager SOAP service's job-search, job-count, activity-count, engine and
 * worker operations on a WCF `ClientBase` proxy. Each operation comes as a pair. An explicit
 * interface implementation takes the request message and forwards it to `base.Channel`. A public
 * overload takes flat arguments, builds the request and its `Body`, calls the interface version,
 * and unwraps the single result field from the response body. The search methods pass many
 * criteria values alongside `Use*` booleans; these are copied unchanged and never checked or
 * combined on this side.
 */
namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Xml.Serialization;
    using System;
    
    
    public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<PlatformManagerWsSoap>, PlatformManagerWsSoap {
        
        /// <summary>
        /// Copies each argument into a new request body in order. Values and their `Use*` flags are
        /// sent exactly as given, so a default `DateTime` with its flag false is still serialized.
        /// `WorkerResource`, `Status` and `MaxNumToRetrieve` have no paired flag and are always
        /// sent. Unlike the extended searches, this overload carries `ProcTemplateVariables` and
        /// has no priority, due-date, queue or filter criteria.
        /// </summary>
        public JobDetails[] GetJobsUsingSearchCriteria(string SessionId, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, Variable[] ProcTemplateVariables, string CategoryId, bool UseCategoryId) {
            GetJobsUsingSearchCriteriaRequest inValue = new GetJobsUsingSearchCriteriaRequest();
            inValue.Body = new GetJobsUsingSearchCriteriaRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.StartTimeFrom = StartTimeFrom;
            inValue.Body.UseStartTimeFrom = UseStartTimeFrom;
            inValue.Body.StartTimeTo = StartTimeTo;
            inValue.Body.UseStartTimeTo = UseStartTimeTo;
            inValue.Body.FinishTimeFrom = FinishTimeFrom;
            inValue.Body.UseFinishTimeFrom = UseFinishTimeFrom;
            inValue.Body.FinishTimeTo = FinishTimeTo;
            inValue.Body.UseFinishTimeTo = UseFinishTimeTo;
            inValue.Body.CreatorId = CreatorId;
            inValue.Body.UseCreatorId = UseCreatorId;
            inValue.Body.WorkerResource = WorkerResource;
            inValue.Body.Status = Status;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.UseProcessId = UseProcessId;
            inValue.Body.Version = Version;
            inValue.Body.UseVersion = UseVersion;
            inValue.Body.OriginServerId = OriginServerId;
            inValue.Body.UseOriginServerId = UseOriginServerId;
            inValue.Body.MaxNumToRetrieve = MaxNumToRetrieve;
            inValue.Body.ProcTemplateVariables = ProcTemplateVariables;
            inValue.Body.CategoryId = CategoryId;
            inValue.Body.UseCategoryId = UseCategoryId;
            // The cast is needed because the request-taking overload is an explicit interface
            // implementation, reachable only through the interface type. Without it, the call
            // would not bind to the message-based method.
            GetJobsUsingSearchCriteriaResponse retVal = ((PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria(inValue);
            // If the service returns a response whose `Body` is null, this dereference throws
            // `NullReferenceException`. The array itself is returned as deserialized and may be
            // null or empty.
            return retVal.Body.GetJobsUsingSearchCriteriaResult;
        }
        
        /// <summary>
        /// Explicit interface implementation that hands the whole request to the channel proxy held
        /// by `ClientBase`. `EditorBrowsableState.Advanced` can hide it from IntelliSense, so the
        /// flat overload below is the one normally seen.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetJobCountResponse PlatformManagerWsSoap.GetJobCount(GetJobCountRequest request) {
            return base.Channel.GetJobCount(request);
        }
        
        /// <summary>
        /// Despite the name, returns an array of `JobStatusDetails` rather than a single number.
        /// Both filters are plain shorts with no `Use` flag, so they are always sent.
        /// </summary>
        public JobStatusDetails[] GetJobCount(string sessionId, short jobStatusFilter, short jobTypeFilter) {
            GetJobCountRequest inValue = new GetJobCountRequest();
            inValue.Body = new GetJobCountRequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.jobStatusFilter = jobStatusFilter;
            inValue.Body.jobTypeFilter = jobTypeFilter;
            GetJobCountResponse retVal = ((PlatformManagerWsSoap)(this)).GetJobCount(inValue);
            return retVal.Body.GetJobCountResult;
        }
        
        /// <summary>
        /// Forwards the extended search request unchanged to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedJobsUsingSearchCriteriaResponse PlatformManagerWsSoap.GetExtendedJobsUsingSearchCriteria(GetExtendedJobsUsingSearchCriteriaRequest request) {
            return base.Channel.GetExtendedJobsUsingSearchCriteria(request);
        }
        
        /// <summary>
        /// Extends the basic search with `Priority`, due-date range, work queue name and a field
        /// filter, each date or priority paired with a `Use` flag. `ProcTemplateVariables` is not
        /// part of this request. `WorkQueueDefnName` and `FieldFilter` have no flag and are passed
        /// as given, including null.
        /// </summary>
        public ExtendedJobs GetExtendedJobsUsingSearchCriteria(string SessionId, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, FieldFilterConfig FieldFilter) {
            GetExtendedJobsUsingSearchCriteriaRequest inValue = new GetExtendedJobsUsingSearchCriteriaRequest();
            inValue.Body = new GetExtendedJobsUsingSearchCriteriaRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.StartTimeFrom = StartTimeFrom;
            inValue.Body.UseStartTimeFrom = UseStartTimeFrom;
            inValue.Body.StartTimeTo = StartTimeTo;
            inValue.Body.UseStartTimeTo = UseStartTimeTo;
            inValue.Body.FinishTimeFrom = FinishTimeFrom;
            inValue.Body.UseFinishTimeFrom = UseFinishTimeFrom;
            inValue.Body.FinishTimeTo = FinishTimeTo;
            inValue.Body.UseFinishTimeTo = UseFinishTimeTo;
            inValue.Body.CreatorId = CreatorId;
            inValue.Body.UseCreatorId = UseCreatorId;
            inValue.Body.WorkerResource = WorkerResource;
            inValue.Body.Status = Status;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.UseProcessId = UseProcessId;
            inValue.Body.Version = Version;
            inValue.Body.UseVersion = UseVersion;
            inValue.Body.OriginServerId = OriginServerId;
            inValue.Body.UseOriginServerId = UseOriginServerId;
            inValue.Body.MaxNumToRetrieve = MaxNumToRetrieve;
            inValue.Body.CategoryId = CategoryId;
            inValue.Body.UseCategoryId = UseCategoryId;
            inValue.Body.Priority = Priority;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.DueDateFrom = DueDateFrom;
            inValue.Body.UseDueDateFrom = UseDueDateFrom;
            inValue.Body.DueDateTo = DueDateTo;
            inValue.Body.UseDueDateTo = UseDueDateTo;
            inValue.Body.WorkQueueDefnName = WorkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            // Same interface cast as the other overloads, to reach the explicit implementation
            // that talks to the channel.
            GetExtendedJobsUsingSearchCriteriaResponse retVal = ((PlatformManagerWsSoap)(this)).GetExtendedJobsUsingSearchCriteria(inValue);
            return retVal.Body.GetExtendedJobsUsingSearchCriteriaResult;
        }
        
        /// <summary>
        /// Forwards the fourth search variant's request to the channel unchanged.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetJobsUsingSearchCriteria4Response PlatformManagerWsSoap.GetJobsUsingSearchCriteria4(GetJobsUsingSearchCriteria4Request request) {
            return base.Channel.GetJobsUsingSearchCriteria4(request);
        }
        
        /// <summary>
        /// Same criteria as the extended search plus job owner and job state, each with a `Use`
        /// flag. The result type is `ExtendedJobs`, the same as
        /// `GetExtendedJobsUsingSearchCriteria`.
        /// </summary>
        public ExtendedJobs GetJobsUsingSearchCriteria4(string SessionId, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName) {
            GetJobsUsingSearchCriteria4Request inValue = new GetJobsUsingSearchCriteria4Request();
            inValue.Body = new GetJobsUsingSearchCriteria4RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.StartTimeFrom = StartTimeFrom;
            inValue.Body.UseStartTimeFrom = UseStartTimeFrom;
            inValue.Body.StartTimeTo = StartTimeTo;
            inValue.Body.UseStartTimeTo = UseStartTimeTo;
            inValue.Body.FinishTimeFrom = FinishTimeFrom;
            inValue.Body.UseFinishTimeFrom = UseFinishTimeFrom;
            inValue.Body.FinishTimeTo = FinishTimeTo;
            inValue.Body.UseFinishTimeTo = UseFinishTimeTo;
            inValue.Body.CreatorId = CreatorId;
            inValue.Body.UseCreatorId = UseCreatorId;
            inValue.Body.WorkerResource = WorkerResource;
            inValue.Body.Status = Status;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.UseProcessId = UseProcessId;
            inValue.Body.Version = Version;
            inValue.Body.UseVersion = UseVersion;
            inValue.Body.OriginServerId = OriginServerId;
            inValue.Body.UseOriginServerId = UseOriginServerId;
            inValue.Body.MaxNumToRetrieve = MaxNumToRetrieve;
            inValue.Body.CategoryId = CategoryId;
            inValue.Body.UseCategoryId = UseCategoryId;
            inValue.Body.Priority = Priority;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.DueDateFrom = DueDateFrom;
            inValue.Body.UseDueDateFrom = UseDueDateFrom;
            inValue.Body.DueDateTo = DueDateTo;
            inValue.Body.UseDueDateTo = UseDueDateTo;
            inValue.Body.WorkQueueDefnName = WorkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            // The owner and state pairs are set last, after the fields shared with the extended
            // search.
            inValue.Body.UseJobOwner = UseJobOwner;
            inValue.Body.JobOwnerID = JobOwnerID;
            inValue.Body.UseJobState = UseJobState;
            inValue.Body.JobStateName = JobStateName;
            GetJobsUsingSearchCriteria4Response retVal = ((PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria4(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria4Result;
        }
        
        /// <summary>
        /// Forwards the owner-update request to the channel; the response message is returned here
        /// but dropped by the flat overload.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateJobOwnerUsingSearchCriteriaResponse PlatformManagerWsSoap.UpdateJobOwnerUsingSearchCriteria(UpdateJobOwnerUsingSearchCriteriaRequest request) {
            return base.Channel.UpdateJobOwnerUsingSearchCriteria(request);
        }
        
        /// <summary>
        /// Takes the same search criteria as the fourth search, with `sJobOwnerID` as the owner
        /// used in the search and `newJobOwnerID` as the owner to assign. Returns nothing, so the
        /// caller gets no count or list of updated jobs, and only an exception from the channel
        /// signals a failure.
        /// </summary>
        public void UpdateJobOwnerUsingSearchCriteria(string SessionId, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, FieldFilterConfig FieldFilter, bool UseJobOwner, string sJobOwnerID, string newJobOwnerID, bool UseJobState, string JobStateName) {
            UpdateJobOwnerUsingSearchCriteriaRequest inValue = new UpdateJobOwnerUsingSearchCriteriaRequest();
            inValue.Body = new UpdateJobOwnerUsingSearchCriteriaRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.StartTimeFrom = StartTimeFrom;
            inValue.Body.UseStartTimeFrom = UseStartTimeFrom;
            inValue.Body.StartTimeTo = StartTimeTo;
            inValue.Body.UseStartTimeTo = UseStartTimeTo;
            inValue.Body.FinishTimeFrom = FinishTimeFrom;
            inValue.Body.UseFinishTimeFrom = UseFinishTimeFrom;
            inValue.Body.FinishTimeTo = FinishTimeTo;
            inValue.Body.UseFinishTimeTo = UseFinishTimeTo;
            inValue.Body.CreatorId = CreatorId;
            inValue.Body.UseCreatorId = UseCreatorId;
            inValue.Body.WorkerResource = WorkerResource;
            inValue.Body.Status = Status;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.UseProcessId = UseProcessId;
            inValue.Body.Version = Version;
            inValue.Body.UseVersion = UseVersion;
            inValue.Body.OriginServerId = OriginServerId;
            inValue.Body.UseOriginServerId = UseOriginServerId;
            inValue.Body.MaxNumToRetrieve = MaxNumToRetrieve;
            inValue.Body.CategoryId = CategoryId;
            inValue.Body.UseCategoryId = UseCategoryId;
            inValue.Body.Priority = Priority;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.DueDateFrom = DueDateFrom;
            inValue.Body.UseDueDateFrom = UseDueDateFrom;
            inValue.Body.DueDateTo = DueDateTo;
            inValue.Body.UseDueDateTo = UseDueDateTo;
            inValue.Body.WorkQueueDefnName = WorkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.UseJobOwner = UseJobOwner;
            inValue.Body.sJobOwnerID = sJobOwnerID;
            // The search owner and the new owner are separate body fields, so both must be
            // supplied; passing the same id in both is not rejected here.
            inValue.Body.newJobOwnerID = newJobOwnerID;
            inValue.Body.UseJobState = UseJobState;
            inValue.Body.JobStateName = JobStateName;
            ((PlatformManagerWsSoap)(this)).UpdateJobOwnerUsingSearchCriteria(inValue);
        }
        
        /// <summary>
        /// Forwards the activity-count request to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetNumberOfActivitiesUsingCriteriaResponse PlatformManagerWsSoap.GetNumberOfActivitiesUsingCriteria(GetNumberOfActivitiesUsingCriteriaRequest request) {
            return base.Channel.GetNumberOfActivitiesUsingCriteria(request);
        }
        
        /// <summary>
        /// Two optional criteria, each gated by its own `Using*` flag rather than the `Use*` naming
        /// of the job searches. For example, `UsingJobId` true with `UsingStatus` false sends the
        /// job id together with whatever `Status` value was given.
        /// </summary>
        public int GetNumberOfActivitiesUsingCriteria(string SessionId, bool UsingJobId, string JobId, bool UsingStatus, short Status) {
            GetNumberOfActivitiesUsingCriteriaRequest inValue = new GetNumberOfActivitiesUsingCriteriaRequest();
            inValue.Body = new GetNumberOfActivitiesUsingCriteriaRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.UsingJobId = UsingJobId;
            inValue.Body.JobId = JobId;
            inValue.Body.UsingStatus = UsingStatus;
            inValue.Body.Status = Status;
            GetNumberOfActivitiesUsingCriteriaResponse retVal = ((PlatformManagerWsSoap)(this)).GetNumberOfActivitiesUsingCriteria(inValue);
            // Unwraps the integer count from the response body.
            return retVal.Body.GetNumberOfActivitiesUsingCriteriaResult;
        }
        
        /// <summary>
        /// Forwards the engine-list request to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetEngineListResponse PlatformManagerWsSoap.GetEngineList(GetEngineListRequest request) {
            return base.Channel.GetEngineList(request);
        }
        
        /// <summary>
        /// Needs only a session id; every other operation here also takes a session id as its first
        /// value.
        /// </summary>
        public EngineDetails[] GetEngineList(string SessionId) {
            GetEngineListRequest inValue = new GetEngineListRequest();
            inValue.Body = new GetEngineListRequestBody();
            inValue.Body.SessionId = SessionId;
            GetEngineListResponse retVal = ((PlatformManagerWsSoap)(this)).GetEngineList(inValue);
            return retVal.Body.GetEngineListResult;
        }
        
        /// <summary>
        /// Forwards the workers-for-server request to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetWorkersForServerResponse PlatformManagerWsSoap.GetWorkersForServer(GetWorkersForServerRequest request) {
            return base.Channel.GetWorkersForServer(request);
        }
        
        /// <summary>
        /// Returns individual workers for one server as `WorkersInfo` entries.
        /// </summary>
        public WorkersInfo[] GetWorkersForServer(string SessionId, string ServerId) {
            GetWorkersForServerRequest inValue = new GetWorkersForServerRequest();
            inValue.Body = new GetWorkersForServerRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ServerId = ServerId;
            GetWorkersForServerResponse retVal = ((PlatformManagerWsSoap)(this)).GetWorkersForServer(inValue);
            return retVal.Body.GetWorkersForServerResult;
        }
        
        /// <summary>
        /// Forwards the worker-groups request to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetWorkerGroupsForServerResponse PlatformManagerWsSoap.GetWorkerGroupsForServer(GetWorkerGroupsForServerRequest request) {
            return base.Channel.GetWorkerGroupsForServer(request);
        }
        
        /// <summary>
        /// Same arguments and `WorkersInfo[]` result type as `GetWorkersForServer`; only the
        /// operation called differs, so callers must not mix the two lists up by type alone.
        /// </summary>
        public WorkersInfo[] GetWorkerGroupsForServer(string SessionId, string ServerId) {
            GetWorkerGroupsForServerRequest inValue = new GetWorkerGroupsForServerRequest();
            inValue.Body = new GetWorkerGroupsForServerRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ServerId = ServerId;
            GetWorkerGroupsForServerResponse retVal = ((PlatformManagerWsSoap)(this)).GetWorkerGroupsForServer(inValue);
            return retVal.Body.GetWorkerGroupsForServerResult;
        }
        
        /// <summary>
        /// Forwards the group-members request to the channel.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetMembersInGroupForServerResponse PlatformManagerWsSoap.GetMembersInGroupForServer(GetMembersInGroupForServerRequest request) {
            return base.Channel.GetMembersInGroupForServer(request);
        }
        
        /// <summary>
        /// `ResourceId` selects the group whose members are listed on the given server. A group id
        /// from `GetWorkerGroupsForServer` is the natural input, though nothing here checks that.
        /// </summary>
        public WorkersInfo[] GetMembersInGroupForServer(string SessionId, string ResourceId, string ServerId) {
            GetMembersInGroupForServerRequest inValue = new GetMembersInGroupForServerRequest();
            inValue.Body = new GetMembersInGroupForServerRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            inValue.Body.ServerId = ServerId;
            GetMembersInGroupForServerResponse retVal = ((PlatformManagerWsSoap)(this)).GetMembersInGroupForServer(inValue);
            // Returns the members' array exactly as it came from the response body.
            return retVal.Body.GetMembersInGroupForServerResult;
        }
    }
}
