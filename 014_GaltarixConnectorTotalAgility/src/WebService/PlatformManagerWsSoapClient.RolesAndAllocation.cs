namespace Galtarix.Connector.TotalAgility.WebService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap>, Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap {
        
        public Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria8(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, bool SearchInSubCategories, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables) {
            Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8Request inValue = new Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8Request();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.CaseRef = CaseRef;
            inValue.Body.UseCaseRef = UseCaseRef;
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
            inValue.Body.SearchInSubCategories = SearchInSubCategories;
            inValue.Body.Priority = Priority;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.DueDateFrom = DueDateFrom;
            inValue.Body.UseDueDateFrom = UseDueDateFrom;
            inValue.Body.DueDateTo = DueDateTo;
            inValue.Body.UseDueDateTo = UseDueDateTo;
            inValue.Body.WorkQueueDefnName = WorkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.UseJobOwner = UseJobOwner;
            inValue.Body.JobOwnerID = JobOwnerID;
            inValue.Body.UseJobState = UseJobState;
            inValue.Body.JobStateName = JobStateName;
            inValue.Body.UseJobType = UseJobType;
            inValue.Body.JobType = JobType;
            inValue.Body.ProcessTemplateVariables = ProcessTemplateVariables;
            Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8Response retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria8(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria8Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9Response Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetJobsUsingSearchCriteria9(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9Request request) {
            return base.Channel.GetJobsUsingSearchCriteria9(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria9(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, bool SearchInSubCategories, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig2 FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables) {
            Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9Request inValue = new Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9Request();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.CaseRef = CaseRef;
            inValue.Body.UseCaseRef = UseCaseRef;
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
            inValue.Body.SearchInSubCategories = SearchInSubCategories;
            inValue.Body.Priority = Priority;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.DueDateFrom = DueDateFrom;
            inValue.Body.UseDueDateFrom = UseDueDateFrom;
            inValue.Body.DueDateTo = DueDateTo;
            inValue.Body.UseDueDateTo = UseDueDateTo;
            inValue.Body.WorkQueueDefnName = WorkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.UseJobOwner = UseJobOwner;
            inValue.Body.JobOwnerID = JobOwnerID;
            inValue.Body.UseJobState = UseJobState;
            inValue.Body.JobStateName = JobStateName;
            inValue.Body.UseJobType = UseJobType;
            inValue.Body.JobType = JobType;
            inValue.Body.ProcessTemplateVariables = ProcessTemplateVariables;
            Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria9Response retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria9(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria9Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetSubJobDetails(Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsRequest request) {
            return base.Channel.GetSubJobDetails(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.SubJobDetails GetSubJobDetails(string SessionID, string JobID, string SubJobID, string SubProcessID, double SubJobVersion, short JobDatabase) {
            Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.JobID = JobID;
            inValue.Body.SubJobID = SubJobID;
            inValue.Body.SubProcessID = SubProcessID;
            inValue.Body.SubJobVersion = SubJobVersion;
            inValue.Body.JobDatabase = JobDatabase;
            Galtarix.Connector.TotalAgility.WebService.GetSubJobDetailsResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetSubJobDetails(inValue);
            return retVal.Body.GetSubJobDetailsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.UpdateJobPriorityResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.UpdateJobPriority(Galtarix.Connector.TotalAgility.WebService.UpdateJobPriorityRequest request) {
            return base.Channel.UpdateJobPriority(request);
        }
        
        public void UpdateJobPriority(string SessionId, string JobId, short JobPriority) {
            Galtarix.Connector.TotalAgility.WebService.UpdateJobPriorityRequest inValue = new Galtarix.Connector.TotalAgility.WebService.UpdateJobPriorityRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.UpdateJobPriorityRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.JobPriority = JobPriority;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).UpdateJobPriority(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.UpdateActivityPriorityResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.UpdateActivityPriority(Galtarix.Connector.TotalAgility.WebService.UpdateActivityPriorityRequest request) {
            return base.Channel.UpdateActivityPriority(request);
        }
        
        public void UpdateActivityPriority(string SessionId, string JobId, short NodeId, short EmbeddedProcessCount, short ActivityPriority) {
            Galtarix.Connector.TotalAgility.WebService.UpdateActivityPriorityRequest inValue = new Galtarix.Connector.TotalAgility.WebService.UpdateActivityPriorityRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.UpdateActivityPriorityRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.NodeId = NodeId;
            inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
            inValue.Body.ActivityPriority = ActivityPriority;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).UpdateActivityPriority(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.UpdateSpendResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.UpdateSpend(Galtarix.Connector.TotalAgility.WebService.UpdateSpendRequest request) {
            return base.Channel.UpdateSpend(request);
        }
        
        public void UpdateSpend(string SessionId, string JobID, double Value) {
            Galtarix.Connector.TotalAgility.WebService.UpdateSpendRequest inValue = new Galtarix.Connector.TotalAgility.WebService.UpdateSpendRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.UpdateSpendRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.Value = Value;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).UpdateSpend(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetProcessHistory(Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryRequest request) {
            return base.Channel.GetProcessHistory(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.ActivityHistory2[] GetProcessHistory(string SessionId, string JobID, bool AssociatedJobs) {
            Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.AssociatedJobs = AssociatedJobs;
            Galtarix.Connector.TotalAgility.WebService.GetProcessHistoryResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetProcessHistory(inValue);
            return retVal.Body.GetProcessHistoryResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetMilestonesResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetMilestones(Galtarix.Connector.TotalAgility.WebService.GetMilestonesRequest request) {
            return base.Channel.GetMilestones(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.Milestones[] GetMilestones(string SessionId, string JobID) {
            Galtarix.Connector.TotalAgility.WebService.GetMilestonesRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetMilestonesRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetMilestonesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            Galtarix.Connector.TotalAgility.WebService.GetMilestonesResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetMilestones(inValue);
            return retVal.Body.GetMilestonesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetRolesResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetRoles(Galtarix.Connector.TotalAgility.WebService.GetRolesRequest request) {
            return base.Channel.GetRoles(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.RoleInfo[] GetRoles(string SessionId, string JobID) {
            Galtarix.Connector.TotalAgility.WebService.GetRolesRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetRolesRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetRolesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            Galtarix.Connector.TotalAgility.WebService.GetRolesResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetRoles(inValue);
            return retVal.Body.GetRolesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetEventsResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetEvents(Galtarix.Connector.TotalAgility.WebService.GetEventsRequest request) {
            return base.Channel.GetEvents(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.Events[] GetEvents(string SessionId, string JobID) {
            Galtarix.Connector.TotalAgility.WebService.GetEventsRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetEventsRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetEventsRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            Galtarix.Connector.TotalAgility.WebService.GetEventsResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetEvents(inValue);
            return retVal.Body.GetEventsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetNotesResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetNotes(Galtarix.Connector.TotalAgility.WebService.GetNotesRequest request) {
            return base.Channel.GetNotes(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.Notes[] GetNotes(string SessionId, string JobID) {
            Galtarix.Connector.TotalAgility.WebService.GetNotesRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetNotesRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetNotesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            Galtarix.Connector.TotalAgility.WebService.GetNotesResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetNotes(inValue);
            return retVal.Body.GetNotesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetAssociatedJobs(Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsRequest request) {
            return base.Channel.GetAssociatedJobs(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.JobInfo[] GetAssociatedJobs(string SessionId, string JobId) {
            Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            Galtarix.Connector.TotalAgility.WebService.GetAssociatedJobsResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetAssociatedJobs(inValue);
            return retVal.Body.GetAssociatedJobsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.RaiseEventResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.RaiseEvent(Galtarix.Connector.TotalAgility.WebService.RaiseEventRequest request) {
            return base.Channel.RaiseEvent(request);
        }
        
        public void RaiseEvent(string SessionId, string jobid, string Event, string EventSource) {
            Galtarix.Connector.TotalAgility.WebService.RaiseEventRequest inValue = new Galtarix.Connector.TotalAgility.WebService.RaiseEventRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.RaiseEventRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.jobid = jobid;
            inValue.Body.Event = Event;
            inValue.Body.EventSource = EventSource;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).RaiseEvent(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.RaiseEventUpdVarsResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.RaiseEventUpdVars(Galtarix.Connector.TotalAgility.WebService.RaiseEventUpdVarsRequest request) {
            return base.Channel.RaiseEventUpdVars(request);
        }
        
        public void RaiseEventUpdVars(string SessionId, string jobid, string Event, string EventSource, Galtarix.Connector.TotalAgility.WebService.RaiseEventVars[] vVariables) {
            Galtarix.Connector.TotalAgility.WebService.RaiseEventUpdVarsRequest inValue = new Galtarix.Connector.TotalAgility.WebService.RaiseEventUpdVarsRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.RaiseEventUpdVarsRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.jobid = jobid;
            inValue.Body.Event = Event;
            inValue.Body.EventSource = EventSource;
            inValue.Body.vVariables = vVariables;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).RaiseEventUpdVars(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.RevaluatePreconditonResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.RevaluatePreconditon(Galtarix.Connector.TotalAgility.WebService.RevaluatePreconditonRequest request) {
            return base.Channel.RevaluatePreconditon(request);
        }
        
        public void RevaluatePreconditon(string SessionId, string jobid) {
            Galtarix.Connector.TotalAgility.WebService.RevaluatePreconditonRequest inValue = new Galtarix.Connector.TotalAgility.WebService.RevaluatePreconditonRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.RevaluatePreconditonRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.jobid = jobid;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).RevaluatePreconditon(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.AddToNumericVarValueResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.AddToNumericVarValue(Galtarix.Connector.TotalAgility.WebService.AddToNumericVarValueRequest request) {
            return base.Channel.AddToNumericVarValue(request);
        }
        
        public void AddToNumericVarValue(string SessionId, string OwnerId, string VarId, object VarValueToAdd) {
            Galtarix.Connector.TotalAgility.WebService.AddToNumericVarValueRequest inValue = new Galtarix.Connector.TotalAgility.WebService.AddToNumericVarValueRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.AddToNumericVarValueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.OwnerId = OwnerId;
            inValue.Body.VarId = VarId;
            inValue.Body.VarValueToAdd = VarValueToAdd;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).AddToNumericVarValue(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.AddRoleMemberResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.AddRoleMember(Galtarix.Connector.TotalAgility.WebService.AddRoleMemberRequest request) {
            return base.Channel.AddRoleMember(request);
        }
        
        public void AddRoleMember(string SessionId, string JobID, string RoleID, string ResourceID) {
            Galtarix.Connector.TotalAgility.WebService.AddRoleMemberRequest inValue = new Galtarix.Connector.TotalAgility.WebService.AddRoleMemberRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.AddRoleMemberRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.RoleID = RoleID;
            inValue.Body.ResourceID = ResourceID;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).AddRoleMember(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.DeleteRoleMemberResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.DeleteRoleMember(Galtarix.Connector.TotalAgility.WebService.DeleteRoleMemberRequest request) {
            return base.Channel.DeleteRoleMember(request);
        }
        
        public void DeleteRoleMember(string SessionId, string JobID, string RoleID, string ResourceID) {
            Galtarix.Connector.TotalAgility.WebService.DeleteRoleMemberRequest inValue = new Galtarix.Connector.TotalAgility.WebService.DeleteRoleMemberRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.DeleteRoleMemberRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.RoleID = RoleID;
            inValue.Body.ResourceID = ResourceID;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).DeleteRoleMember(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.ReplaceRoleMembersResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.ReplaceRoleMembers(Galtarix.Connector.TotalAgility.WebService.ReplaceRoleMembersRequest request) {
            return base.Channel.ReplaceRoleMembers(request);
        }
        
        public void ReplaceRoleMembers(string SessionId, string JobID, string RoleID, Galtarix.Connector.TotalAgility.WebService.ArrayOfString ResourceIDs) {
            Galtarix.Connector.TotalAgility.WebService.ReplaceRoleMembersRequest inValue = new Galtarix.Connector.TotalAgility.WebService.ReplaceRoleMembersRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.ReplaceRoleMembersRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.RoleID = RoleID;
            inValue.Body.ResourceIDs = ResourceIDs;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).ReplaceRoleMembers(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.ModifyMilestoneResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.ModifyMilestone(Galtarix.Connector.TotalAgility.WebService.ModifyMilestoneRequest request) {
            return base.Channel.ModifyMilestone(request);
        }
        
        public void ModifyMilestone(string SessionId, string JobId, string MilestoneName, System.DateTime NewTargerDate) {
            Galtarix.Connector.TotalAgility.WebService.ModifyMilestoneRequest inValue = new Galtarix.Connector.TotalAgility.WebService.ModifyMilestoneRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.ModifyMilestoneRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.MilestoneName = MilestoneName;
            inValue.Body.NewTargerDate = NewTargerDate;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).ModifyMilestone(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetStateChangeHistory(Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryRequest request) {
            return base.Channel.GetStateChangeHistory(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.StateHistory[] GetStateChangeHistory(string SessionId, string JobId) {
            Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            Galtarix.Connector.TotalAgility.WebService.GetStateChangeHistoryResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetStateChangeHistory(inValue);
            return retVal.Body.GetStateChangeHistoryResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetWorkqueueOverviewForResource(Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceRequest request) {
            return base.Channel.GetWorkqueueOverviewForResource(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.WorkqueueOverview GetWorkqueueOverviewForResource(string SessionId, string ResourceId, bool GetIndividualWorkLoad, bool GetCombinedWorkLoad, bool GetWorkqueueDefinitionWorkLoads, bool UseStartDate, System.DateTime StartDate, bool UseEndDate, System.DateTime EndDate) {
            Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            inValue.Body.GetIndividualWorkLoad = GetIndividualWorkLoad;
            inValue.Body.GetCombinedWorkLoad = GetCombinedWorkLoad;
            inValue.Body.GetWorkqueueDefinitionWorkLoads = GetWorkqueueDefinitionWorkLoads;
            inValue.Body.UseStartDate = UseStartDate;
            inValue.Body.StartDate = StartDate;
            inValue.Body.UseEndDate = UseEndDate;
            inValue.Body.EndDate = EndDate;
            Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResourceResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetWorkqueueOverviewForResource(inValue);
            return retVal.Body.GetWorkqueueOverviewForResourceResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2Response Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetWorkqueueOverviewForResource2(Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2Request request) {
            return base.Channel.GetWorkqueueOverviewForResource2(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.WorkqueueOverview GetWorkqueueOverviewForResource2(string SessionId, string ResourceId, bool GetIndividualWorkLoad, bool GetCombinedWorkLoad, bool GetWorkqueueDefinitionWorkLoads, bool UseStartDate, System.DateTime StartDate, bool UseEndDate, System.DateTime EndDate, bool UseCategory, string CategoryId) {
            Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2Request inValue = new Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2Request();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            inValue.Body.GetIndividualWorkLoad = GetIndividualWorkLoad;
            inValue.Body.GetCombinedWorkLoad = GetCombinedWorkLoad;
            inValue.Body.GetWorkqueueDefinitionWorkLoads = GetWorkqueueDefinitionWorkLoads;
            inValue.Body.UseStartDate = UseStartDate;
            inValue.Body.StartDate = StartDate;
            inValue.Body.UseEndDate = UseEndDate;
            inValue.Body.EndDate = EndDate;
            inValue.Body.UseCategory = UseCategory;
            inValue.Body.CategoryId = CategoryId;
            Galtarix.Connector.TotalAgility.WebService.GetWorkqueueOverviewForResource2Response retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetWorkqueueOverviewForResource2(inValue);
            return retVal.Body.GetWorkqueueOverviewForResource2Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.AllocateActivityResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.AllocateActivity(Galtarix.Connector.TotalAgility.WebService.AllocateActivityRequest request) {
            return base.Channel.AllocateActivity(request);
        }
        
        public void AllocateActivity(string SessionId, string ResourceId, string JobId, short NodeId, short EPCount) {
            Galtarix.Connector.TotalAgility.WebService.AllocateActivityRequest inValue = new Galtarix.Connector.TotalAgility.WebService.AllocateActivityRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.AllocateActivityRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            inValue.Body.JobId = JobId;
            inValue.Body.NodeId = NodeId;
            inValue.Body.EPCount = EPCount;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).AllocateActivity(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.AllocateActivitiesResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.AllocateActivities(Galtarix.Connector.TotalAgility.WebService.AllocateActivitiesRequest request) {
            return base.Channel.AllocateActivities(request);
        }
        
        public void AllocateActivities(string SessionId, string ResourceId, Galtarix.Connector.TotalAgility.WebService.ActivityRuntimeInfo[] Activities) {
            Galtarix.Connector.TotalAgility.WebService.AllocateActivitiesRequest inValue = new Galtarix.Connector.TotalAgility.WebService.AllocateActivitiesRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.AllocateActivitiesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            inValue.Body.Activities = Activities;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).AllocateActivities(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetAllProcessMapStates(Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesRequest request) {
            return base.Channel.GetAllProcessMapStates(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.ArrayOfString GetAllProcessMapStates(string sessionID) {
            Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesRequestBody();
            inValue.Body.sessionID = sessionID;
            Galtarix.Connector.TotalAgility.WebService.GetAllProcessMapStatesResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetAllProcessMapStates(inValue);
            return retVal.Body.GetAllProcessMapStatesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.GetMapsForUserBasedOnType(Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeRequest request) {
            return base.Channel.GetMapsForUserBasedOnType(request);
        }
        
        public Galtarix.Connector.TotalAgility.WebService.ProcessMapDetails[] GetMapsForUserBasedOnType(string SessionId, short AccessType, short ProcessType, bool AllVersions) {
            Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeRequest inValue = new Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.AccessType = AccessType;
            inValue.Body.ProcessType = ProcessType;
            inValue.Body.AllVersions = AllVersions;
            Galtarix.Connector.TotalAgility.WebService.GetMapsForUserBasedOnTypeResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).GetMapsForUserBasedOnType(inValue);
            return retVal.Body.GetMapsForUserBasedOnTypeResult;
        }

        public void PerformAutoWorkAllocation(System.DateTime StartDate, System.DateTime EndDate) {
            base.Channel.PerformAutoWorkAllocation(StartDate, EndDate);
        }
        
        public void PerformAutoWorkAllocation2(System.DateTime StartDate, System.DateTime EndDate, short SkillLevelSettings, bool UseDesigntimeResources) {
            base.Channel.PerformAutoWorkAllocation2(StartDate, EndDate, SkillLevelSettings, UseDesigntimeResources);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.PerformAutoWorkAllocation3Response Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.PerformAutoWorkAllocation3(Galtarix.Connector.TotalAgility.WebService.PerformAutoWorkAllocation3Request request) {
            return base.Channel.PerformAutoWorkAllocation3(request);
        }
        
        public void PerformAutoWorkAllocation3(System.DateTime StartDate, System.DateTime EndDate, short SkillLevelSettings, bool UseDesigntimeResources, bool LyncSupport, string UCMAPresenceServiceURL) {
            Galtarix.Connector.TotalAgility.WebService.PerformAutoWorkAllocation3Request inValue = new Galtarix.Connector.TotalAgility.WebService.PerformAutoWorkAllocation3Request();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.PerformAutoWorkAllocation3RequestBody();
            inValue.Body.StartDate = StartDate;
            inValue.Body.EndDate = EndDate;
            inValue.Body.SkillLevelSettings = SkillLevelSettings;
            inValue.Body.UseDesigntimeResources = UseDesigntimeResources;
            inValue.Body.LyncSupport = LyncSupport;
            inValue.Body.UCMAPresenceServiceURL = UCMAPresenceServiceURL;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).PerformAutoWorkAllocation3(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.AddNote2Response Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.AddNote2(Galtarix.Connector.TotalAgility.WebService.AddNote2Request request) {
            return base.Channel.AddNote2(request);
        }
        
        public void AddNote2(string sessionId, string jobId, string noteTypeID, string note) {
            Galtarix.Connector.TotalAgility.WebService.AddNote2Request inValue = new Galtarix.Connector.TotalAgility.WebService.AddNote2Request();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.AddNote2RequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.jobId = jobId;
            inValue.Body.noteTypeID = noteTypeID;
            inValue.Body.note = note;
            ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).AddNote2(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Galtarix.Connector.TotalAgility.WebService.CreateNewJobResponse Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap.CreateNewJob(Galtarix.Connector.TotalAgility.WebService.CreateNewJobRequest request) {
            return base.Channel.CreateNewJob(request);
        }
        
        public string CreateNewJob(string SessionId, string ProcessId, Galtarix.Connector.TotalAgility.WebService.Variable[] InitParams) {
            Galtarix.Connector.TotalAgility.WebService.CreateNewJobRequest inValue = new Galtarix.Connector.TotalAgility.WebService.CreateNewJobRequest();
            inValue.Body = new Galtarix.Connector.TotalAgility.WebService.CreateNewJobRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.InitParams = InitParams;
            Galtarix.Connector.TotalAgility.WebService.CreateNewJobResponse retVal = ((Galtarix.Connector.TotalAgility.WebService.PlatformManagerWsSoap)(this)).CreateNewJob(inValue);
            return retVal.Body.CreateNewJobResult;
        }
    }
}
