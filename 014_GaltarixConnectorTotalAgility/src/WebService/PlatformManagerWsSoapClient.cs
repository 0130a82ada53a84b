namespace Galtarix.Connector.TotalAgility.WebService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<PlatformManagerWsSoap>, PlatformManagerWsSoap {
    
        public PlatformManagerWsSoapClient() {
        }
    
        public PlatformManagerWsSoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
    
        public PlatformManagerWsSoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
    
        public PlatformManagerWsSoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
    
        public PlatformManagerWsSoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
    
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetNotes2Response PlatformManagerWsSoap.GetNotes2(GetNotes2Request request) {
            return base.Channel.GetNotes2(request);
        }
    
        public Notes2[] GetNotes2(string SessionId, string JobId, short resourceFilter, string resourceID, bool useNoteType, string noteTypeID) {
            GetNotes2Request inValue = new GetNotes2Request();
            inValue.Body = new GetNotes2RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.resourceFilter = resourceFilter;
            inValue.Body.resourceID = resourceID;
            inValue.Body.useNoteType = useNoteType;
            inValue.Body.noteTypeID = noteTypeID;
            GetNotes2Response retVal = ((PlatformManagerWsSoap)(this)).GetNotes2(inValue);
            return retVal.Body.GetNotes2Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        AddNoteTypeResponse PlatformManagerWsSoap.AddNoteType(AddNoteTypeRequest request) {
            return base.Channel.AddNoteType(request);
        }
        
        public void AddNoteType(string sessionID, string noteDescription) {
            AddNoteTypeRequest inValue = new AddNoteTypeRequest();
            inValue.Body = new AddNoteTypeRequestBody();
            inValue.Body.sessionID = sessionID;
            inValue.Body.noteDescription = noteDescription;
            ((PlatformManagerWsSoap)(this)).AddNoteType(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetNoteTypeFromIDResponse PlatformManagerWsSoap.GetNoteTypeFromID(GetNoteTypeFromIDRequest request) {
            return base.Channel.GetNoteTypeFromID(request);
        }
        
        public string GetNoteTypeFromID(string sessionId, string noteTypeId) {
            GetNoteTypeFromIDRequest inValue = new GetNoteTypeFromIDRequest();
            inValue.Body = new GetNoteTypeFromIDRequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.noteTypeId = noteTypeId;
            GetNoteTypeFromIDResponse retVal = ((PlatformManagerWsSoap)(this)).GetNoteTypeFromID(inValue);
            return retVal.Body.GetNoteTypeFromIDResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetIdFromNoteTypeResponse PlatformManagerWsSoap.GetIdFromNoteType(GetIdFromNoteTypeRequest request) {
            return base.Channel.GetIdFromNoteType(request);
        }
        
        public string GetIdFromNoteType(string sessionId, string noteTypeDescription) {
            GetIdFromNoteTypeRequest inValue = new GetIdFromNoteTypeRequest();
            inValue.Body = new GetIdFromNoteTypeRequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.noteTypeDescription = noteTypeDescription;
            GetIdFromNoteTypeResponse retVal = ((PlatformManagerWsSoap)(this)).GetIdFromNoteType(inValue);
            return retVal.Body.GetIdFromNoteTypeResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateNoteTypeResponse PlatformManagerWsSoap.UpdateNoteType(UpdateNoteTypeRequest request) {
            return base.Channel.UpdateNoteType(request);
        }
        
        public void UpdateNoteType(string sessionID, string noteTypeID, string noteDescription, System.DateTime lastModifiedDate) {
            UpdateNoteTypeRequest inValue = new UpdateNoteTypeRequest();
            inValue.Body = new UpdateNoteTypeRequestBody();
            inValue.Body.sessionID = sessionID;
            inValue.Body.noteTypeID = noteTypeID;
            inValue.Body.noteDescription = noteDescription;
            inValue.Body.lastModifiedDate = lastModifiedDate;
            ((PlatformManagerWsSoap)(this)).UpdateNoteType(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteNoteTypeResponse PlatformManagerWsSoap.DeleteNoteType(DeleteNoteTypeRequest request) {
            return base.Channel.DeleteNoteType(request);
        }
        
        public void DeleteNoteType(string sessionID, string noteTypeID) {
            DeleteNoteTypeRequest inValue = new DeleteNoteTypeRequest();
            inValue.Body = new DeleteNoteTypeRequestBody();
            inValue.Body.sessionID = sessionID;
            inValue.Body.noteTypeID = noteTypeID;
            ((PlatformManagerWsSoap)(this)).DeleteNoteType(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetAllNoteTypesResponse PlatformManagerWsSoap.GetAllNoteTypes(GetAllNoteTypesRequest request) {
            return base.Channel.GetAllNoteTypes(request);
        }
        
        public NoteType[] GetAllNoteTypes(string sessionID) {
            GetAllNoteTypesRequest inValue = new GetAllNoteTypesRequest();
            inValue.Body = new GetAllNoteTypesRequestBody();
            inValue.Body.sessionID = sessionID;
            GetAllNoteTypesResponse retVal = ((PlatformManagerWsSoap)(this)).GetAllNoteTypes(inValue);
            return retVal.Body.GetAllNoteTypesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetRootCategoriesResponse PlatformManagerWsSoap.GetRootCategories(GetRootCategoriesRequest request) {
            return base.Channel.GetRootCategories(request);
        }
        
        public RootSubCategory[] GetRootCategories(string sessionId) {
            GetRootCategoriesRequest inValue = new GetRootCategoriesRequest();
            inValue.Body = new GetRootCategoriesRequestBody();
            inValue.Body.sessionId = sessionId;
            GetRootCategoriesResponse retVal = ((PlatformManagerWsSoap)(this)).GetRootCategories(inValue);
            return retVal.Body.GetRootCategoriesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetImmediateSubCategoriesResponse PlatformManagerWsSoap.GetImmediateSubCategories(GetImmediateSubCategoriesRequest request) {
            return base.Channel.GetImmediateSubCategories(request);
        }
        
        public RootSubCategory[] GetImmediateSubCategories(string sessionId, string parentCategoryId) {
            GetImmediateSubCategoriesRequest inValue = new GetImmediateSubCategoriesRequest();
            inValue.Body = new GetImmediateSubCategoriesRequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.parentCategoryId = parentCategoryId;
            GetImmediateSubCategoriesResponse retVal = ((PlatformManagerWsSoap)(this)).GetImmediateSubCategories(inValue);
            return retVal.Body.GetImmediateSubCategoriesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetBusinessUnitsResponse PlatformManagerWsSoap.GetBusinessUnits(GetBusinessUnitsRequest request) {
            return base.Channel.GetBusinessUnits(request);
        }
        
        public BusinessUnit[] GetBusinessUnits(string SessionID) {
            GetBusinessUnitsRequest inValue = new GetBusinessUnitsRequest();
            inValue.Body = new GetBusinessUnitsRequestBody();
            inValue.Body.SessionID = SessionID;
            GetBusinessUnitsResponse retVal = ((PlatformManagerWsSoap)(this)).GetBusinessUnits(inValue);
            return retVal.Body.GetBusinessUnitsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetCRMEntitiesListResponse PlatformManagerWsSoap.GetCRMEntitiesList(GetCRMEntitiesListRequest request) {
            return base.Channel.GetCRMEntitiesList(request);
        }
        
        public CRMEntities[] GetCRMEntitiesList(string SessionID, string BusinessUnit) {
            GetCRMEntitiesListRequest inValue = new GetCRMEntitiesListRequest();
            inValue.Body = new GetCRMEntitiesListRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.BusinessUnit = BusinessUnit;
            GetCRMEntitiesListResponse retVal = ((PlatformManagerWsSoap)(this)).GetCRMEntitiesList(inValue);
            return retVal.Body.GetCRMEntitiesListResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetCRMURLResponse PlatformManagerWsSoap.GetCRMURL(GetCRMURLRequest request) {
            return base.Channel.GetCRMURL(request);
        }
        
        public string GetCRMURL(string SessionID, string Entity, string InstanceID) {
            GetCRMURLRequest inValue = new GetCRMURLRequest();
            inValue.Body = new GetCRMURLRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.Entity = Entity;
            inValue.Body.InstanceID = InstanceID;
            GetCRMURLResponse retVal = ((PlatformManagerWsSoap)(this)).GetCRMURL(inValue);
            return retVal.Body.GetCRMURLResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExpectedDurationForActivitiesResponse PlatformManagerWsSoap.GetExpectedDurationForActivities(GetExpectedDurationForActivitiesRequest request) {
            return base.Channel.GetExpectedDurationForActivities(request);
        }
        
        public ExpectedDuration GetExpectedDurationForActivities(string SessionID, ActivityRuntimeInfo[] Activities) {
            GetExpectedDurationForActivitiesRequest inValue = new GetExpectedDurationForActivitiesRequest();
            inValue.Body = new GetExpectedDurationForActivitiesRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.Activities = Activities;
            GetExpectedDurationForActivitiesResponse retVal = ((PlatformManagerWsSoap)(this)).GetExpectedDurationForActivities(inValue);
            return retVal.Body.GetExpectedDurationForActivitiesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        EvaluateRuleResponse PlatformManagerWsSoap.EvaluateRule(EvaluateRuleRequest request) {
            return base.Channel.EvaluateRule(request);
        }
        
        public BusinessRuleOutput[] EvaluateRule(string RuleID, double Version, BusinessRuleInput[] RuleInputs) {
            EvaluateRuleRequest inValue = new EvaluateRuleRequest();
            inValue.Body = new EvaluateRuleRequestBody();
            inValue.Body.RuleID = RuleID;
            inValue.Body.Version = Version;
            inValue.Body.RuleInputs = RuleInputs;
            EvaluateRuleResponse retVal = ((PlatformManagerWsSoap)(this)).EvaluateRule(inValue);
            return retVal.Body.EvaluateRuleResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakeNextActivityResponse PlatformManagerWsSoap.TakeNextActivity(TakeNextActivityRequest request) {
            return base.Channel.TakeNextActivity(request);
        }
        
        public NextActivity TakeNextActivity(string SessionID, ActivityFilterCriteria ActivityFilterCriteria) {
            TakeNextActivityRequest inValue = new TakeNextActivityRequest();
            inValue.Body = new TakeNextActivityRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.ActivityFilterCriteria = ActivityFilterCriteria;
            TakeNextActivityResponse retVal = ((PlatformManagerWsSoap)(this)).TakeNextActivity(inValue);
            return retVal.Body.TakeNextActivityResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakeNextPersonalActivityResponse PlatformManagerWsSoap.TakeNextPersonalActivity(TakeNextPersonalActivityRequest request) {
            return base.Channel.TakeNextPersonalActivity(request);
        }
        
        public NextActivity TakeNextPersonalActivity(string SessionID, ActivityFilterCriteria ActivityFilterCriteria) {
            TakeNextPersonalActivityRequest inValue = new TakeNextPersonalActivityRequest();
            inValue.Body = new TakeNextPersonalActivityRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.ActivityFilterCriteria = ActivityFilterCriteria;
            TakeNextPersonalActivityResponse retVal = ((PlatformManagerWsSoap)(this)).TakeNextPersonalActivity(inValue);
            return retVal.Body.TakeNextPersonalActivityResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakeNextActivity2Response PlatformManagerWsSoap.TakeNextActivity2(TakeNextActivity2Request request) {
            return base.Channel.TakeNextActivity2(request);
        }
        
        public NextActivity TakeNextActivity2(string SessionID) {
            TakeNextActivity2Request inValue = new TakeNextActivity2Request();
            inValue.Body = new TakeNextActivity2RequestBody();
            inValue.Body.SessionID = SessionID;
            TakeNextActivity2Response retVal = ((PlatformManagerWsSoap)(this)).TakeNextActivity2(inValue);
            return retVal.Body.TakeNextActivity2Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakeNextActivity3Response PlatformManagerWsSoap.TakeNextActivity3(TakeNextActivity3Request request) {
            return base.Channel.TakeNextActivity3(request);
        }
        
        public NextActivity TakeNextActivity3(string SessionID, bool CombinedWorkqueue) {
            TakeNextActivity3Request inValue = new TakeNextActivity3Request();
            inValue.Body = new TakeNextActivity3RequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            TakeNextActivity3Response retVal = ((PlatformManagerWsSoap)(this)).TakeNextActivity3(inValue);
            return retVal.Body.TakeNextActivity3Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetWorkqueueOverviewForResource3Response PlatformManagerWsSoap.GetWorkqueueOverviewForResource3(GetWorkqueueOverviewForResource3Request request) {
            return base.Channel.GetWorkqueueOverviewForResource3(request);
        }
        
        public WorkqueueOverview2 GetWorkqueueOverviewForResource3(string sessionId, string resourceId, bool getIndividualWorkLoad, bool getCombinedWorkLoad, bool getWorkqueueDefinitionWorkLoads, bool useStartDate, System.DateTime startDate, bool useEndDate, System.DateTime endDate, bool useCategory, string categoryId) {
            GetWorkqueueOverviewForResource3Request inValue = new GetWorkqueueOverviewForResource3Request();
            inValue.Body = new GetWorkqueueOverviewForResource3RequestBody();
            inValue.Body.sessionId = sessionId;
            inValue.Body.resourceId = resourceId;
            inValue.Body.getIndividualWorkLoad = getIndividualWorkLoad;
            inValue.Body.getCombinedWorkLoad = getCombinedWorkLoad;
            inValue.Body.getWorkqueueDefinitionWorkLoads = getWorkqueueDefinitionWorkLoads;
            inValue.Body.useStartDate = useStartDate;
            inValue.Body.startDate = startDate;
            inValue.Body.useEndDate = useEndDate;
            inValue.Body.endDate = endDate;
            inValue.Body.useCategory = useCategory;
            inValue.Body.categoryId = categoryId;
            GetWorkqueueOverviewForResource3Response retVal = ((PlatformManagerWsSoap)(this)).GetWorkqueueOverviewForResource3(inValue);
            return retVal.Body.GetWorkqueueOverviewForResource3Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakePendingActivity6Response PlatformManagerWsSoap.TakePendingActivity6(TakePendingActivity6Request request) {
            return base.Channel.TakePendingActivity6(request);
        }
        
        public PendingActivity3 TakePendingActivity6(string SessionId, string JobId, short EPCount, short NodeId) {
            TakePendingActivity6Request inValue = new TakePendingActivity6Request();
            inValue.Body = new TakePendingActivity6RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.EPCount = EPCount;
            inValue.Body.NodeId = NodeId;
            TakePendingActivity6Response retVal = ((PlatformManagerWsSoap)(this)).TakePendingActivity6(inValue);
            return retVal.Body.TakePendingActivity6Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        TakePendingActivity7Response PlatformManagerWsSoap.TakePendingActivity7(TakePendingActivity7Request request) {
            return base.Channel.TakePendingActivity7(request);
        }
        
        public PendingActivity4 TakePendingActivity7(string SessionId, string JobId, short EPCount, short NodeId) {
            TakePendingActivity7Request inValue = new TakePendingActivity7Request();
            inValue.Body = new TakePendingActivity7RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.EPCount = EPCount;
            inValue.Body.NodeId = NodeId;
            TakePendingActivity7Response retVal = ((PlatformManagerWsSoap)(this)).TakePendingActivity7(inValue);
            return retVal.Body.TakePendingActivity7Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateAdhocActivityResponse PlatformManagerWsSoap.CreateAdhocActivity(CreateAdhocActivityRequest request) {
            return base.Channel.CreateAdhocActivity(request);
        }
        
        public void CreateAdhocActivity(string SessionId, string JobId, string Name, string HelpText, System.DateTime DueDate, short Priority, string AssociatedFile, ArrayOfString UsableResources) {
            CreateAdhocActivityRequest inValue = new CreateAdhocActivityRequest();
            inValue.Body = new CreateAdhocActivityRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.Name = Name;
            inValue.Body.HelpText = HelpText;
            inValue.Body.DueDate = DueDate;
            inValue.Body.Priority = Priority;
            inValue.Body.AssociatedFile = AssociatedFile;
            inValue.Body.UsableResources = UsableResources;
            ((PlatformManagerWsSoap)(this)).CreateAdhocActivity(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ReevaluateSkinResponse PlatformManagerWsSoap.ReevaluateSkin(ReevaluateSkinRequest request) {
            return base.Channel.ReevaluateSkin(request);
        }
        
        public void ReevaluateSkin(string SessionId, string JobId, bool UpdateVariableValues, bool UpdateLiveActivities) {
            ReevaluateSkinRequest inValue = new ReevaluateSkinRequest();
            inValue.Body = new ReevaluateSkinRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.UpdateVariableValues = UpdateVariableValues;
            inValue.Body.UpdateLiveActivities = UpdateLiveActivities;
            ((PlatformManagerWsSoap)(this)).ReevaluateSkin(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetVariablesResponse PlatformManagerWsSoap.GetVariables(GetVariablesRequest request) {
            return base.Channel.GetVariables(request);
        }
        
        public Variable[] GetVariables(string SessionId, string OwnerId, double Version) {
            GetVariablesRequest inValue = new GetVariablesRequest();
            inValue.Body = new GetVariablesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.OwnerId = OwnerId;
            inValue.Body.Version = Version;
            GetVariablesResponse retVal = ((PlatformManagerWsSoap)(this)).GetVariables(inValue);
            return retVal.Body.GetVariablesResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RecoverJobsResponse PlatformManagerWsSoap.RecoverJobs(RecoverJobsRequest request) {
            return base.Channel.RecoverJobs(request);
        }
        
        public ArrayOfString RecoverJobs(string SessionId) {
            RecoverJobsRequest inValue = new RecoverJobsRequest();
            inValue.Body = new RecoverJobsRequestBody();
            inValue.Body.SessionId = SessionId;
            RecoverJobsResponse retVal = ((PlatformManagerWsSoap)(this)).RecoverJobs(inValue);
            return retVal.Body.RecoverJobsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RecoverJobResponse PlatformManagerWsSoap.RecoverJob(RecoverJobRequest request) {
            return base.Channel.RecoverJob(request);
        }
        
        public void RecoverJob(string SessionId, string JobId) {
            RecoverJobRequest inValue = new RecoverJobRequest();
            inValue.Body = new RecoverJobRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            ((PlatformManagerWsSoap)(this)).RecoverJob(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        VerifyNTUserandPasswordResponse PlatformManagerWsSoap.VerifyNTUserandPassword(VerifyNTUserandPasswordRequest request) {
            return base.Channel.VerifyNTUserandPassword(request);
        }
        
        public bool VerifyNTUserandPassword(string UserName, string DomainName, string Password) {
            VerifyNTUserandPasswordRequest inValue = new VerifyNTUserandPasswordRequest();
            inValue.Body = new VerifyNTUserandPasswordRequestBody();
            inValue.Body.UserName = UserName;
            inValue.Body.DomainName = DomainName;
            inValue.Body.Password = Password;
            VerifyNTUserandPasswordResponse retVal = ((PlatformManagerWsSoap)(this)).VerifyNTUserandPassword(inValue);
            return retVal.Body.VerifyNTUserandPasswordResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetServerIDResponse PlatformManagerWsSoap.GetServerID(GetServerIDRequest request) {
            return base.Channel.GetServerID(request);
        }
        
        public string GetServerID(string SessionId) {
            GetServerIDRequest inValue = new GetServerIDRequest();
            inValue.Body = new GetServerIDRequestBody();
            inValue.Body.SessionId = SessionId;
            GetServerIDResponse retVal = ((PlatformManagerWsSoap)(this)).GetServerID(inValue);
            return retVal.Body.GetServerIDResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ValidateSessionResponse PlatformManagerWsSoap.ValidateSession(ValidateSessionRequest request) {
            return base.Channel.ValidateSession(request);
        }
        
        public bool ValidateSession(string SessionId) {
            ValidateSessionRequest inValue = new ValidateSessionRequest();
            inValue.Body = new ValidateSessionRequestBody();
            inValue.Body.SessionId = SessionId;
            ValidateSessionResponse retVal = ((PlatformManagerWsSoap)(this)).ValidateSession(inValue);
            return retVal.Body.ValidateSessionResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ValidateSession2Response PlatformManagerWsSoap.ValidateSession2(ValidateSession2Request request) {
            return base.Channel.ValidateSession2(request);
        }
        
        public bool ValidateSession2(string SessionId, ref string ResourceId) {
            ValidateSession2Request inValue = new ValidateSession2Request();
            inValue.Body = new ValidateSession2RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ResourceId = ResourceId;
            ValidateSession2Response retVal = ((PlatformManagerWsSoap)(this)).ValidateSession2(inValue);
            ResourceId = retVal.Body.ResourceId;
            return retVal.Body.ValidateSession2Result;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateVariablesResponse PlatformManagerWsSoap.UpdateVariables(UpdateVariablesRequest request) {
            return base.Channel.UpdateVariables(request);
        }
        
        public void UpdateVariables(string SessionId, string OwnerID, VariableUpdate[] UpdatedVariables) {
            UpdateVariablesRequest inValue = new UpdateVariablesRequest();
            inValue.Body = new UpdateVariablesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.OwnerID = OwnerID;
            inValue.Body.UpdatedVariables = UpdatedVariables;
            ((PlatformManagerWsSoap)(this)).UpdateVariables(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetXMLMapControlDataResponse PlatformManagerWsSoap.GetXMLMapControlData(GetXMLMapControlDataRequest request) {
            return base.Channel.GetXMLMapControlData(request);
        }
        
        public string GetXMLMapControlData(string SessionId, string JobId) {
            GetXMLMapControlDataRequest inValue = new GetXMLMapControlDataRequest();
            inValue.Body = new GetXMLMapControlDataRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            GetXMLMapControlDataResponse retVal = ((PlatformManagerWsSoap)(this)).GetXMLMapControlData(inValue);
            return retVal.Body.GetXMLMapControlDataResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetEmbeddedXMLMapControlDataResponse PlatformManagerWsSoap.GetEmbeddedXMLMapControlData(GetEmbeddedXMLMapControlDataRequest request) {
            return base.Channel.GetEmbeddedXMLMapControlData(request);
        }
        
        public string GetEmbeddedXMLMapControlData(string SessionId, string ProcessId, double Version, bool LoadLatestVersion) {
            GetEmbeddedXMLMapControlDataRequest inValue = new GetEmbeddedXMLMapControlDataRequest();
            inValue.Body = new GetEmbeddedXMLMapControlDataRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.Version = Version;
            inValue.Body.LoadLatestVersion = LoadLatestVersion;
            GetEmbeddedXMLMapControlDataResponse retVal = ((PlatformManagerWsSoap)(this)).GetEmbeddedXMLMapControlData(inValue);
            return retVal.Body.GetEmbeddedXMLMapControlDataResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetXMLMapControlJobDataOnlyResponse PlatformManagerWsSoap.GetXMLMapControlJobDataOnly(GetXMLMapControlJobDataOnlyRequest request) {
            return base.Channel.GetXMLMapControlJobDataOnly(request);
        }
        
        public string GetXMLMapControlJobDataOnly(string SessionId, string JobId) {
            GetXMLMapControlJobDataOnlyRequest inValue = new GetXMLMapControlJobDataOnlyRequest();
            inValue.Body = new GetXMLMapControlJobDataOnlyRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            GetXMLMapControlJobDataOnlyResponse retVal = ((PlatformManagerWsSoap)(this)).GetXMLMapControlJobDataOnly(inValue);
            return retVal.Body.GetXMLMapControlJobDataOnlyResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetWorkQueueResponse PlatformManagerWsSoap.GetWorkQueue(GetWorkQueueRequest request) {
            return base.Channel.GetWorkQueue(request);
        }
        
        public WorkQueue GetWorkQueue(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDateDue, short ActivityTypeFilter) {
            GetWorkQueueRequest inValue = new GetWorkQueueRequest();
            inValue.Body = new GetWorkQueueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDateDue = StartDateDue;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            GetWorkQueueResponse retVal = ((PlatformManagerWsSoap)(this)).GetWorkQueue(inValue);
            return retVal.Body.GetWorkQueueResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetWorkQueueUsingActivityNameResponse PlatformManagerWsSoap.GetWorkQueueUsingActivityName(GetWorkQueueUsingActivityNameRequest request) {
            return base.Channel.GetWorkQueueUsingActivityName(request);
        }
        
        public WorkQueue GetWorkQueueUsingActivityName(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDateDue, short ActivityTypeFilter, string ActivityName) {
            GetWorkQueueUsingActivityNameRequest inValue = new GetWorkQueueUsingActivityNameRequest();
            inValue.Body = new GetWorkQueueUsingActivityNameRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDateDue = StartDateDue;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.ActivityName = ActivityName;
            GetWorkQueueUsingActivityNameResponse retVal = ((PlatformManagerWsSoap)(this)).GetWorkQueueUsingActivityName(inValue);
            return retVal.Body.GetWorkQueueUsingActivityNameResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetIndividualWorkQueueResponse PlatformManagerWsSoap.GetIndividualWorkQueue(GetIndividualWorkQueueRequest request) {
            return base.Channel.GetIndividualWorkQueue(request);
        }
        
        public WorkQueue GetIndividualWorkQueue(string SessionId, int NumberOfActivitiesRq, bool UseStartDueDate, System.DateTime StartDueDate, short ActivityTypeFilter, bool UseActivityName, string ActivityName) {
            GetIndividualWorkQueueRequest inValue = new GetIndividualWorkQueueRequest();
            inValue.Body = new GetIndividualWorkQueueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivitiesRq = NumberOfActivitiesRq;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.UseActivityName = UseActivityName;
            inValue.Body.ActivityName = ActivityName;
            GetIndividualWorkQueueResponse retVal = ((PlatformManagerWsSoap)(this)).GetIndividualWorkQueue(inValue);
            return retVal.Body.GetIndividualWorkQueueResult;
        }
    }
}
