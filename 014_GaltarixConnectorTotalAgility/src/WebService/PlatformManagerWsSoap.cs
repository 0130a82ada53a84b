namespace Galtarix.Connector.TotalAgility.WebService
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://singularity.co.uk/webservices/spp", ConfigurationName="WebService.PlatformManagerWsSoap")]
    public interface PlatformManagerWsSoap
    {

        // CODEGEN: Generating message contract since the operation GetNotes2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNotes2", ReplyAction="*")]
        GetNotes2Response GetNotes2(GetNotes2Request request);
        
        // CODEGEN: Generating message contract since the operation AddNoteType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddNoteType", ReplyAction="*")]
        AddNoteTypeResponse AddNoteType(AddNoteTypeRequest request);
        
        // CODEGEN: Generating message contract since the operation GetNoteTypeFromID is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNoteTypeFromID", ReplyAction="*")]
        GetNoteTypeFromIDResponse GetNoteTypeFromID(GetNoteTypeFromIDRequest request);
        
        // CODEGEN: Generating message contract since the operation GetIdFromNoteType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetIdFromNoteType", ReplyAction="*")]
        GetIdFromNoteTypeResponse GetIdFromNoteType(GetIdFromNoteTypeRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateNoteType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateNoteType", ReplyAction="*")]
        UpdateNoteTypeResponse UpdateNoteType(UpdateNoteTypeRequest request);
        
        // CODEGEN: Generating message contract since the operation DeleteNoteType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/DeleteNoteType", ReplyAction="*")]
        DeleteNoteTypeResponse DeleteNoteType(DeleteNoteTypeRequest request);
        
        // CODEGEN: Generating message contract since the operation GetAllNoteTypes is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetAllNoteTypes", ReplyAction="*")]
        GetAllNoteTypesResponse GetAllNoteTypes(GetAllNoteTypesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetRootCategories is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetRootCategories", ReplyAction="*")]
        GetRootCategoriesResponse GetRootCategories(GetRootCategoriesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetImmediateSubCategories is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetImmediateSubCategories", ReplyAction="*")]
        GetImmediateSubCategoriesResponse GetImmediateSubCategories(GetImmediateSubCategoriesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetBusinessUnits is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetBusinessUnits", ReplyAction="*")]
        GetBusinessUnitsResponse GetBusinessUnits(GetBusinessUnitsRequest request);
        
        // CODEGEN: Generating message contract since the operation GetCRMEntitiesList is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetCRMEntitiesList", ReplyAction="*")]
        GetCRMEntitiesListResponse GetCRMEntitiesList(GetCRMEntitiesListRequest request);
        
        // CODEGEN: Generating message contract since the operation GetCRMURL is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetCRMURL", ReplyAction="*")]
        GetCRMURLResponse GetCRMURL(GetCRMURLRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExpectedDurationForActivities is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExpectedDurationForActivities", ReplyAction="*")]
        GetExpectedDurationForActivitiesResponse GetExpectedDurationForActivities(GetExpectedDurationForActivitiesRequest request);
        
        // CODEGEN: Generating message contract since the operation EvaluateRule is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/EvaluateRule", ReplyAction="*")]
        EvaluateRuleResponse EvaluateRule(EvaluateRuleRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeNextActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeNextActivity", ReplyAction="*")]
        TakeNextActivityResponse TakeNextActivity(TakeNextActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeNextPersonalActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeNextPersonalActivity", ReplyAction="*")]
        TakeNextPersonalActivityResponse TakeNextPersonalActivity(TakeNextPersonalActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeNextActivity2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeNextActivity2", ReplyAction="*")]
        TakeNextActivity2Response TakeNextActivity2(TakeNextActivity2Request request);
        
        // CODEGEN: Generating message contract since the operation TakeNextActivity3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeNextActivity3", ReplyAction="*")]
        TakeNextActivity3Response TakeNextActivity3(TakeNextActivity3Request request);
        
        // CODEGEN: Generating message contract since the operation GetWorkqueueOverviewForResource3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkqueueOverviewForResource3", ReplyAction="*")]
        GetWorkqueueOverviewForResource3Response GetWorkqueueOverviewForResource3(GetWorkqueueOverviewForResource3Request request);
        
        // CODEGEN: Generating message contract since the operation TakePendingActivity6 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakePendingActivity6", ReplyAction="*")]
        TakePendingActivity6Response TakePendingActivity6(TakePendingActivity6Request request);
        
        // CODEGEN: Generating message contract since the operation TakePendingActivity7 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakePendingActivity7", ReplyAction="*")]
        TakePendingActivity7Response TakePendingActivity7(TakePendingActivity7Request request);
        
        // CODEGEN: Generating message contract since the operation CreateAdhocActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateAdhocActivity", ReplyAction="*")]
        CreateAdhocActivityResponse CreateAdhocActivity(CreateAdhocActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation ReevaluateSkin is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ReevaluateSkin", ReplyAction="*")]
        ReevaluateSkinResponse ReevaluateSkin(ReevaluateSkinRequest request);
        
        // CODEGEN: Generating message contract since the operation GetVariables is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetVariables", ReplyAction="*")]
        GetVariablesResponse GetVariables(GetVariablesRequest request);
        
        // CODEGEN: Generating message contract since the operation RecoverJobs is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RecoverJobs", ReplyAction="*")]
        RecoverJobsResponse RecoverJobs(RecoverJobsRequest request);
        
        // CODEGEN: Generating message contract since the operation RecoverJob is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RecoverJob", ReplyAction="*")]
        RecoverJobResponse RecoverJob(RecoverJobRequest request);
        
        // CODEGEN: Generating message contract since the operation VerifyNTUserandPassword is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/VerifyNTUserandPassword", ReplyAction="*")]
        VerifyNTUserandPasswordResponse VerifyNTUserandPassword(VerifyNTUserandPasswordRequest request);
        
        // CODEGEN: Generating message contract since the operation GetServerID is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetServerID", ReplyAction="*")]
        GetServerIDResponse GetServerID(GetServerIDRequest request);
        
        // CODEGEN: Generating message contract since the operation ValidateSession is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ValidateSession", ReplyAction="*")]
        ValidateSessionResponse ValidateSession(ValidateSessionRequest request);
        
        // CODEGEN: Generating message contract since the operation ValidateSession2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ValidateSession2", ReplyAction="*")]
        ValidateSession2Response ValidateSession2(ValidateSession2Request request);
        
        // CODEGEN: Generating message contract since the operation UpdateVariables is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateVariables", ReplyAction="*")]
        UpdateVariablesResponse UpdateVariables(UpdateVariablesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetXMLMapControlData is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetXMLMapControlData", ReplyAction="*")]
        GetXMLMapControlDataResponse GetXMLMapControlData(GetXMLMapControlDataRequest request);
        
        // CODEGEN: Generating message contract since the operation GetEmbeddedXMLMapControlData is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetEmbeddedXMLMapControlData", ReplyAction="*")]
        GetEmbeddedXMLMapControlDataResponse GetEmbeddedXMLMapControlData(GetEmbeddedXMLMapControlDataRequest request);
        
        // CODEGEN: Generating message contract since the operation GetXMLMapControlJobDataOnly is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetXMLMapControlJobDataOnly", ReplyAction="*")]
        GetXMLMapControlJobDataOnlyResponse GetXMLMapControlJobDataOnly(GetXMLMapControlJobDataOnlyRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkQueue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkQueue", ReplyAction="*")]
        GetWorkQueueResponse GetWorkQueue(GetWorkQueueRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkQueueUsingActivityName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkQueueUsingActivityName", ReplyAction="*")]
        GetWorkQueueUsingActivityNameResponse GetWorkQueueUsingActivityName(GetWorkQueueUsingActivityNameRequest request);
        
        // CODEGEN: Generating message contract since the operation GetIndividualWorkQueue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetIndividualWorkQueue", ReplyAction="*")]
        GetIndividualWorkQueueResponse GetIndividualWorkQueue(GetIndividualWorkQueueRequest request);
        
        // CODEGEN: Generating message contract since the operation AddSchedule is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddSchedule", ReplyAction="*")]
        AddScheduleResponse AddSchedule(AddScheduleRequest request);
        
        // CODEGEN: Generating message contract since the operation ModifySchedule is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ModifySchedule", ReplyAction="*")]
        ModifyScheduleResponse ModifySchedule(ModifyScheduleRequest request);
        
        // CODEGEN: Generating message contract since the operation DeleteSchedule is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/DeleteSchedule", ReplyAction="*")]
        DeleteScheduleResponse DeleteSchedule(DeleteScheduleRequest request);
        
        // CODEGEN: Generating message contract since the operation RetrieveSchedule is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RetrieveSchedule", ReplyAction="*")]
        RetrieveScheduleResponse RetrieveSchedule(RetrieveScheduleRequest request);
        
        // CODEGEN: Generating message contract since the operation RetrieveSchedulePage is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RetrieveSchedulePage", ReplyAction="*")]
        RetrieveSchedulePageResponse RetrieveSchedulePage(RetrieveSchedulePageRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobVariablesValues is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobVariablesValues", ReplyAction="*")]
        GetJobVariablesValuesResponse GetJobVariablesValues(GetJobVariablesValuesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetServerVariablesValues is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetServerVariablesValues", ReplyAction="*")]
        GetServerVariablesValuesResponse GetServerVariablesValues(GetServerVariablesValuesRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobSync is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobSync", ReplyAction="*")]
        CreateNewJobSyncResponse CreateNewJobSync(CreateNewJobSyncRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJaggedArray is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJaggedArray", ReplyAction="*")]
        GetJaggedArrayResponse GetJaggedArray(GetJaggedArrayRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue", ReplyAction="*")]
        GetExtendedWorkQueueResponse GetExtendedWorkQueue(GetExtendedWorkQueueRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue3", ReplyAction="*")]
        GetExtendedWorkQueue3Response GetExtendedWorkQueue3(GetExtendedWorkQueue3Request request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue2", ReplyAction="*")]
        GetExtendedWorkQueue2Response GetExtendedWorkQueue2(GetExtendedWorkQueue2Request request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue4 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue4", ReplyAction="*")]
        GetExtendedWorkQueue4Response GetExtendedWorkQueue4(GetExtendedWorkQueue4Request request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue7 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue7", ReplyAction="*")]
        GetExtendedWorkQueue7Response GetExtendedWorkQueue7(GetExtendedWorkQueue7Request request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueue8 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueue8", ReplyAction="*")]
        GetExtendedWorkQueue8Response GetExtendedWorkQueue8(GetExtendedWorkQueue8Request request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedWorkQueueUsingActivityName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedWorkQueueUsingActivityName", ReplyAction="*")]
        GetExtendedWorkQueueUsingActivityNameResponse GetExtendedWorkQueueUsingActivityName(GetExtendedWorkQueueUsingActivityNameRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedIndividualWorkQueue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedIndividualWorkQueue", ReplyAction="*")]
        GetExtendedIndividualWorkQueueResponse GetExtendedIndividualWorkQueue(GetExtendedIndividualWorkQueueRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedIndividualWorkQueue2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedIndividualWorkQueue2", ReplyAction="*")]
        GetExtendedIndividualWorkQueue2Response GetExtendedIndividualWorkQueue2(GetExtendedIndividualWorkQueue2Request request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobUsingStartDate is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobUsingStartDate", ReplyAction="*")]
        CreateNewJobUsingStartDateResponse CreateNewJobUsingStartDate(CreateNewJobUsingStartDateRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndStartAt is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndStartAt", ReplyAction="*")]
        CreateNewJobAndStartAtResponse CreateNewJobAndStartAt(CreateNewJobAndStartAtRequest request);
        
        // CODEGEN: Generating message contract since the operation ActivityCompleteWithTimeAndCost is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ActivityCompleteWithTimeAndCost", ReplyAction="*")]
        ActivityCompleteWithTimeAndCostResponse ActivityCompleteWithTimeAndCost(ActivityCompleteWithTimeAndCostRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobUsingVersion", ReplyAction="*")]
        CreateNewJobUsingVersionResponse CreateNewJobUsingVersion(CreateNewJobUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobSyncUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobSyncUsingVersion", ReplyAction="*")]
        CreateNewJobSyncUsingVersionResponse CreateNewJobSyncUsingVersion(CreateNewJobSyncUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMapVersions is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMapVersions", ReplyAction="*")]
        GetMapVersionsResponse GetMapVersions(GetMapVersionsRequest request);
        
        // CODEGEN: Generating message contract since the operation GetInitVarListUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetInitVarListUsingVersion", ReplyAction="*")]
        GetInitVarListUsingVersionResponse GetInitVarListUsingVersion(GetInitVarListUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation GetInitVarList3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetInitVarList3", ReplyAction="*")]
        GetInitVarList3Response GetInitVarList3(GetInitVarList3Request request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndProgressUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndProgressUsingVersion", ReplyAction="*")]
        CreateNewJobAndProgressUsingVersionResponse CreateNewJobAndProgressUsingVersion(CreateNewJobAndProgressUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndProgressUsingNameAndVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndProgressUsingNameAndVersion", ReplyAction="*")]
        CreateNewJobAndProgressUsingNameAndVersionResponse CreateNewJobAndProgressUsingNameAndVersion(CreateNewJobAndProgressUsingNameAndVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobUsingMapNameAndVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobUsingMapNameAndVersion", ReplyAction="*")]
        CreateNewJobUsingMapNameAndVersionResponse CreateNewJobUsingMapNameAndVersion(CreateNewJobUsingMapNameAndVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobUsingStartDateUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobUsingStartDateUsingVersion", ReplyAction="*")]
        CreateNewJobUsingStartDateUsingVersionResponse CreateNewJobUsingStartDateUsingVersion(CreateNewJobUsingStartDateUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndStartAtUsingVersion is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndStartAtUsingVersion", ReplyAction="*")]
        CreateNewJobAndStartAtUsingVersionResponse CreateNewJobAndStartAtUsingVersion(CreateNewJobAndStartAtUsingVersionRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobVariableHistory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobVariableHistory", ReplyAction="*")]
        GetJobVariableHistoryResponse GetJobVariableHistory(GetJobVariableHistoryRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetInstallationType", ReplyAction="*")]
        short GetInstallationType();
        
        // CODEGEN: Generating message contract since the operation GetJobVariableValue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobVariableValue", ReplyAction="*")]
        GetJobVariableValueResponse GetJobVariableValue(GetJobVariableValueRequest request);
        
        // CODEGEN: Generating message contract since the operation PlaceJobOnHold is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PlaceJobOnHold", ReplyAction="*")]
        PlaceJobOnHoldResponse PlaceJobOnHold(PlaceJobOnHoldRequest request);
        
        // CODEGEN: Generating message contract since the operation ResetJobVariables is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ResetJobVariables", ReplyAction="*")]
        ResetJobVariablesResponse ResetJobVariables(ResetJobVariablesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetSubJobXMLMapControlData is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetSubJobXMLMapControlData", ReplyAction="*")]
        GetSubJobXMLMapControlDataResponse GetSubJobXMLMapControlData(GetSubJobXMLMapControlDataRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria5 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria5", ReplyAction="*")]
        GetJobsUsingSearchCriteria5Response GetJobsUsingSearchCriteria5(GetJobsUsingSearchCriteria5Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria6 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria6", ReplyAction="*")]
        GetJobsUsingSearchCriteria6Response GetJobsUsingSearchCriteria6(GetJobsUsingSearchCriteria6Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria7 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria7", ReplyAction="*")]
        GetJobsUsingSearchCriteria7Response GetJobsUsingSearchCriteria7(GetJobsUsingSearchCriteria7Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria8 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria8", ReplyAction="*")]
        GetJobsUsingSearchCriteria8Response GetJobsUsingSearchCriteria8(GetJobsUsingSearchCriteria8Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria9 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria9", ReplyAction="*")]
        GetJobsUsingSearchCriteria9Response GetJobsUsingSearchCriteria9(GetJobsUsingSearchCriteria9Request request);
        
        // CODEGEN: Generating message contract since the operation GetSubJobDetails is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetSubJobDetails", ReplyAction="*")]
        GetSubJobDetailsResponse GetSubJobDetails(GetSubJobDetailsRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateJobPriority is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateJobPriority", ReplyAction="*")]
        UpdateJobPriorityResponse UpdateJobPriority(UpdateJobPriorityRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateActivityPriority is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateActivityPriority", ReplyAction="*")]
        UpdateActivityPriorityResponse UpdateActivityPriority(UpdateActivityPriorityRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateSpend is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateSpend", ReplyAction="*")]
        UpdateSpendResponse UpdateSpend(UpdateSpendRequest request);
        
        // CODEGEN: Generating message contract since the operation GetProcessHistory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetProcessHistory", ReplyAction="*")]
        GetProcessHistoryResponse GetProcessHistory(GetProcessHistoryRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMilestones is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMilestones", ReplyAction="*")]
        GetMilestonesResponse GetMilestones(GetMilestonesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetRoles is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetRoles", ReplyAction="*")]
        GetRolesResponse GetRoles(GetRolesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetEvents is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetEvents", ReplyAction="*")]
        GetEventsResponse GetEvents(GetEventsRequest request);
        
        // CODEGEN: Generating message contract since the operation GetNotes is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNotes", ReplyAction="*")]
        GetNotesResponse GetNotes(GetNotesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetAssociatedJobs is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetAssociatedJobs", ReplyAction="*")]
        GetAssociatedJobsResponse GetAssociatedJobs(GetAssociatedJobsRequest request);
        
        // CODEGEN: Generating message contract since the operation RaiseEvent is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RaiseEvent", ReplyAction="*")]
        RaiseEventResponse RaiseEvent(RaiseEventRequest request);
        
        // CODEGEN: Generating message contract since the operation RaiseEventUpdVars is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RaiseEventUpdVars", ReplyAction="*")]
        RaiseEventUpdVarsResponse RaiseEventUpdVars(RaiseEventUpdVarsRequest request);
        
        // CODEGEN: Generating message contract since the operation RevaluatePreconditon is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RevaluatePreconditon", ReplyAction="*")]
        RevaluatePreconditonResponse RevaluatePreconditon(RevaluatePreconditonRequest request);
        
        // CODEGEN: Generating message contract since the operation AddToNumericVarValue is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddToNumericVarValue", ReplyAction="*")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(MTSResourceDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CategoryDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PendingActivity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SessionDetailsEntity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PendingActivity2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Notes2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Notes2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(NoteType[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(NoteType))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RootSubCategory[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RootSubCategory))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessUnit[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessUnit))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CRMEntities[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CRMEntities))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityRuntimeInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityRuntimeInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExpectedDuration))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleInput[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleInput))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleOutput))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleOutput[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityFilterCriteria))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterConfig))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(NextActivity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitySummaryInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityInfo2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverview2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverviewData2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TimePeriod))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PendingActivity3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Variable2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Variable2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Variable[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Variable))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TransactionalInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TransactionalInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ArrayOfString))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PendingActivity4))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableUpdate[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableUpdate))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkQueue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkQActivity[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkQActivity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ScheduleVariable[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ScheduleVariable))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobScheduleDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobScheduleInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SchedulePageInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SchedulePageDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SchedulePageDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableValueInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableValueInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CreateNewJobSyncDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ArrayOfAnyType))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ArrayOfAnyType[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue4))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity3[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue6))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity5[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity5))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQueue7))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity6[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedWorkQActivity6))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(MapVersionDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(MapVersionDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableDisplayName))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableDisplayName[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProgressDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CNJActivityDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CNJActivityDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobVarHistoryDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobVarHistoryDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobs))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedMetaFieldDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedMetaFieldDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobs2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobs3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails3[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ExtendedJobDetails3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterConfig2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterInfo2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFilterInfo2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SubJobDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Milestones))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Milestones[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RoleInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RoleMember[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RoleMember))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RoleInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Events))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Events[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Notes))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkersInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RaiseEventVars[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RaiseEventVars))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StateHistory))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StateHistory[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverview))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverviewData[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverviewData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProcessMapDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProcessMapDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LogonDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties4))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties6))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties7))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory3[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityHistory3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobProperties8))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProcessInitialisation))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivityInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkqueueOverviewData2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Notes[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(MTSResourceDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(MinJobDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CategoryDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProcessMapData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ProcessMapData[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(EmbeddedProcessList[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(EmbeddedProcessList))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableWithCategory))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(VariableWithCategory[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus2[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus3))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ResourceDetail[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ResourceDetail))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ActivitiesForStatus3[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobStatusDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobStatusDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(EngineDetails))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(EngineDetails[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WorkersInfo))]
        AddToNumericVarValueResponse AddToNumericVarValue(AddToNumericVarValueRequest request);
        
        // CODEGEN: Generating message contract since the operation AddRoleMember is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddRoleMember", ReplyAction="*")]
        AddRoleMemberResponse AddRoleMember(AddRoleMemberRequest request);
        
        // CODEGEN: Generating message contract since the operation DeleteRoleMember is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/DeleteRoleMember", ReplyAction="*")]
        DeleteRoleMemberResponse DeleteRoleMember(DeleteRoleMemberRequest request);
        
        // CODEGEN: Generating message contract since the operation ReplaceRoleMembers is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ReplaceRoleMembers", ReplyAction="*")]
        ReplaceRoleMembersResponse ReplaceRoleMembers(ReplaceRoleMembersRequest request);
        
        // CODEGEN: Generating message contract since the operation ModifyMilestone is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ModifyMilestone", ReplyAction="*")]
        ModifyMilestoneResponse ModifyMilestone(ModifyMilestoneRequest request);
        
        // CODEGEN: Generating message contract since the operation GetStateChangeHistory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetStateChangeHistory", ReplyAction="*")]
        GetStateChangeHistoryResponse GetStateChangeHistory(GetStateChangeHistoryRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkqueueOverviewForResource is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkqueueOverviewForResource", ReplyAction="*")]
        GetWorkqueueOverviewForResourceResponse GetWorkqueueOverviewForResource(GetWorkqueueOverviewForResourceRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkqueueOverviewForResource2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkqueueOverviewForResource2", ReplyAction="*")]
        GetWorkqueueOverviewForResource2Response GetWorkqueueOverviewForResource2(GetWorkqueueOverviewForResource2Request request);
        
        // CODEGEN: Generating message contract since the operation AllocateActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AllocateActivity", ReplyAction="*")]
        AllocateActivityResponse AllocateActivity(AllocateActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation AllocateActivities is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AllocateActivities", ReplyAction="*")]
        AllocateActivitiesResponse AllocateActivities(AllocateActivitiesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetAllProcessMapStates is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetAllProcessMapStates", ReplyAction="*")]
        GetAllProcessMapStatesResponse GetAllProcessMapStates(GetAllProcessMapStatesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMapsForUserBasedOnType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMapsForUserBasedOnType", ReplyAction="*")]
        GetMapsForUserBasedOnTypeResponse GetMapsForUserBasedOnType(GetMapsForUserBasedOnTypeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PerformAutoWorkAllocation", ReplyAction="*")]
        void PerformAutoWorkAllocation(System.DateTime StartDate, System.DateTime EndDate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PerformAutoWorkAllocation2", ReplyAction="*")]
        void PerformAutoWorkAllocation2(System.DateTime StartDate, System.DateTime EndDate, short SkillLevelSettings, bool UseDesigntimeResources);
        
        // CODEGEN: Generating message contract since the operation PerformAutoWorkAllocation3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PerformAutoWorkAllocation3", ReplyAction="*")]
        PerformAutoWorkAllocation3Response PerformAutoWorkAllocation3(PerformAutoWorkAllocation3Request request);
        
        // CODEGEN: Generating message contract since the operation AddNote2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddNote2", ReplyAction="*")]
        AddNote2Response AddNote2(AddNote2Request request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJob is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJob", ReplyAction="*")]
        CreateNewJobResponse CreateNewJob(CreateNewJobRequest request);
        
        // CODEGEN: Generating message contract since the operation TakePendingActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakePendingActivity", ReplyAction="*")]
        TakePendingActivityResponse TakePendingActivity(TakePendingActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation GetSessionId is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetSessionId", ReplyAction="*")]
        GetSessionIdResponse GetSessionId(GetSessionIdRequest request);
        
        // CODEGEN: Generating message contract since the operation TakePendingActivity4 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakePendingActivity4", ReplyAction="*")]
        TakePendingActivity4Response TakePendingActivity4(TakePendingActivity4Request request);
        
        // CODEGEN: Generating message contract since the operation TakePendingActivity5 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakePendingActivity5", ReplyAction="*")]
        TakePendingActivity5Response TakePendingActivity5(TakePendingActivity5Request request);
        
        // CODEGEN: Generating message contract since the operation GetSubJobID is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetSubJobID", ReplyAction="*")]
        GetSubJobIDResponse GetSubJobID(GetSubJobIDRequest request);
        
        // CODEGEN: Generating message contract since the operation Logon is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/Logon", ReplyAction="*")]
        LogonResponse Logon(LogonRequest request);
        
        // CODEGEN: Generating message contract since the operation LogonUsingPassword is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/LogonUsingPassword", ReplyAction="*")]
        LogonUsingPasswordResponse LogonUsingPassword(LogonUsingPasswordRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobUsingMapName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobUsingMapName", ReplyAction="*")]
        CreateNewJobUsingMapNameResponse CreateNewJobUsingMapName(CreateNewJobUsingMapNameRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewCase is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewCase", ReplyAction="*")]
        CreateNewCaseResponse CreateNewCase(CreateNewCaseRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewCaseUsingMapName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewCaseUsingMapName", ReplyAction="*")]
        CreateNewCaseUsingMapNameResponse CreateNewCaseUsingMapName(CreateNewCaseUsingMapNameRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateJobInCase is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateJobInCase", ReplyAction="*")]
        CreateJobInCaseResponse CreateJobInCase(CreateJobInCaseRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateJobInCaseUsingMapName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateJobInCaseUsingMapName", ReplyAction="*")]
        CreateJobInCaseUsingMapNameResponse CreateJobInCaseUsingMapName(CreateJobInCaseUsingMapNameRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateJobInCaseUsingRef is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateJobInCaseUsingRef", ReplyAction="*")]
        CreateJobInCaseUsingRefResponse CreateJobInCaseUsingRef(CreateJobInCaseUsingRefRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateJobInCaseUsingRefMapName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateJobInCaseUsingRefMapName", ReplyAction="*")]
        CreateJobInCaseUsingRefMapNameResponse CreateJobInCaseUsingRefMapName(CreateJobInCaseUsingRefMapNameRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndProgress is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndProgress", ReplyAction="*")]
        CreateNewJobAndProgressResponse CreateNewJobAndProgress(CreateNewJobAndProgressRequest request);
        
        // CODEGEN: Generating message contract since the operation CreateNewJobAndProgressUsingName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CreateNewJobAndProgressUsingName", ReplyAction="*")]
        CreateNewJobAndProgressUsingNameResponse CreateNewJobAndProgressUsingName(CreateNewJobAndProgressUsingNameRequest request);
        
        // CODEGEN: Generating message contract since the operation LogOff is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/LogOff", ReplyAction="*")]
        LogOffResponse LogOff(LogOffRequest request);
        
        // CODEGEN: Generating message contract since the operation LogOffUsers is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/LogOffUsers", ReplyAction="*")]
        LogOffUsersResponse LogOffUsers(LogOffUsersRequest request);
        
        // CODEGEN: Generating message contract since the operation ActivityComplete is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ActivityComplete", ReplyAction="*")]
        ActivityCompleteResponse ActivityComplete(ActivityCompleteRequest request);
        
        // CODEGEN: Generating message contract since the operation SaveActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/SaveActivity", ReplyAction="*")]
        SaveActivityResponse SaveActivity(SaveActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation ActivityCompleteAndProgress is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ActivityCompleteAndProgress", ReplyAction="*")]
        ActivityCompleteAndProgressResponse ActivityCompleteAndProgress(ActivityCompleteAndProgressRequest request);
        
        // CODEGEN: Generating message contract since the operation PendingActivityComplete is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PendingActivityComplete", ReplyAction="*")]
        PendingActivityCompleteResponse PendingActivityComplete(PendingActivityCompleteRequest request);
        
        // CODEGEN: Generating message contract since the operation PendingActivityCompleteUsingActivityName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PendingActivityCompleteUsingActivityName", ReplyAction="*")]
        PendingActivityCompleteUsingActivityNameResponse PendingActivityCompleteUsingActivityName(PendingActivityCompleteUsingActivityNameRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps", ReplyAction="*")]
        GetJobPropsResponse GetJobProps(GetJobPropsRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps3", ReplyAction="*")]
        GetJobProps3Response GetJobProps3(GetJobProps3Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps4 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps4", ReplyAction="*")]
        GetJobProps4Response GetJobProps4(GetJobProps4Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps6 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps6", ReplyAction="*")]
        GetJobProps6Response GetJobProps6(GetJobProps6Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps7 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps7", ReplyAction="*")]
        GetJobProps7Response GetJobProps7(GetJobProps7Request request);
        
        // CODEGEN: Generating message contract since the operation GetJobProps8 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobProps8", ReplyAction="*")]
        GetJobProps8Response GetJobProps8(GetJobProps8Request request);
        
        // CODEGEN: Generating message contract since the operation CancelActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/CancelActivity", ReplyAction="*")]
        CancelActivityResponse CancelActivity(CancelActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation AddNote is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AddNote", ReplyAction="*")]
        AddNoteResponse AddNote(AddNoteRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateNote is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateNote", ReplyAction="*")]
        UpdateNoteResponse UpdateNote(UpdateNoteRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateJobOwner is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateJobOwner", ReplyAction="*")]
        UpdateJobOwnerResponse UpdateJobOwner(UpdateJobOwnerRequest request);
        
        // CODEGEN: Generating message contract since the operation UpdateJobOwners is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateJobOwners", ReplyAction="*")]
        UpdateJobOwnersResponse UpdateJobOwners(UpdateJobOwnersRequest request);
        
        // CODEGEN: Generating message contract since the operation ChangeJobState is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ChangeJobState", ReplyAction="*")]
        ChangeJobStateResponse ChangeJobState(ChangeJobStateRequest request);
        
        // CODEGEN: Generating message contract since the operation DeleteNote is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/DeleteNote", ReplyAction="*")]
        DeleteNoteResponse DeleteNote(DeleteNoteRequest request);
        
        // CODEGEN: Generating message contract since the operation GetActivitiesCompletedByResource is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetActivitiesCompletedByResource", ReplyAction="*")]
        GetActivitiesCompletedByResourceResponse GetActivitiesCompletedByResource(GetActivitiesCompletedByResourceRequest request);
        
        // CODEGEN: Generating message contract since the operation PerformAction is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PerformAction", ReplyAction="*")]
        PerformActionResponse PerformAction(PerformActionRequest request);
        
        // CODEGEN: Generating message contract since the operation PerformActions is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/PerformActions", ReplyAction="*")]
        PerformActionsResponse PerformActions(PerformActionsRequest request);
        
        // CODEGEN: Generating message contract since the operation GetUserCount is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetUserCount", ReplyAction="*")]
        GetUserCountResponse GetUserCount(GetUserCountRequest request);
        
        // CODEGEN: Generating message contract since the operation AccessPermitted is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/AccessPermitted", ReplyAction="*")]
        AccessPermittedResponse AccessPermitted(AccessPermittedRequest request);
        
        // CODEGEN: Generating message contract since the operation GetInitVarList is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetInitVarList", ReplyAction="*")]
        GetInitVarListResponse GetInitVarList(GetInitVarListRequest request);
        
        // CODEGEN: Generating message contract since the operation GetProcessInitialisation is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetProcessInitialisation", ReplyAction="*")]
        GetProcessInitialisationResponse GetProcessInitialisation(GetProcessInitialisationRequest request);
        
        // CODEGEN: Generating message contract since the operation GetTrustedDomains is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetTrustedDomains", ReplyAction="*")]
        GetTrustedDomainsResponse GetTrustedDomains(GetTrustedDomainsRequest request);
        
        // CODEGEN: Generating message contract since the operation DeclineOfferedActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/DeclineOfferedActivity", ReplyAction="*")]
        DeclineOfferedActivityResponse DeclineOfferedActivity(DeclineOfferedActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeAnyActivity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeAnyActivity", ReplyAction="*")]
        TakeAnyActivityResponse TakeAnyActivity(TakeAnyActivityRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeAnyActivity4 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeAnyActivity4", ReplyAction="*")]
        TakeAnyActivity4Response TakeAnyActivity4(TakeAnyActivity4Request request);
        
        // CODEGEN: Generating message contract since the operation TakeAnyActivity5 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeAnyActivity5", ReplyAction="*")]
        TakeAnyActivity5Response TakeAnyActivity5(TakeAnyActivity5Request request);
        
        // CODEGEN: Generating message contract since the operation GetResourcesWithSkillAndSecurity is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetResourcesWithSkillAndSecurity", ReplyAction="*")]
        GetResourcesWithSkillAndSecurityResponse GetResourcesWithSkillAndSecurity(GetResourcesWithSkillAndSecurityRequest request);
        
        // CODEGEN: Generating message contract since the operation GetResourcesWithSkillAndSecurityUsingGroupName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetResourcesWithSkillAndSecurityUsingGroupName", ReplyAction="*")]
        GetResourcesWithSkillAndSecurityUsingGroupNameResponse GetResourcesWithSkillAndSecurityUsingGroupName(GetResourcesWithSkillAndSecurityUsingGroupNameRequest request);
        
        // CODEGEN: Generating message contract since the operation GetNumberOfActivitiesAssignedToResource is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNumberOfActivitiesAssignedToResource", ReplyAction="*")]
        GetNumberOfActivitiesAssignedToResourceResponse GetNumberOfActivitiesAssignedToResource(GetNumberOfActivitiesAssignedToResourceRequest request);
        
        // CODEGEN: Generating message contract since the operation GetNumberOfActivitiesAssignedToResourceUsingResName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNumberOfActivitiesAssignedToResourceUsingResName", ReplyAction="*")]
        GetNumberOfActivitiesAssignedToResourceUsingResNameResponse GetNumberOfActivitiesAssignedToResourceUsingResName(GetNumberOfActivitiesAssignedToResourceUsingResNameRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMinJobDetails is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMinJobDetails", ReplyAction="*")]
        GetMinJobDetailsResponse GetMinJobDetails(GetMinJobDetailsRequest request);
        
        // CODEGEN: Generating message contract since the operation RetrieveAllCategories is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RetrieveAllCategories", ReplyAction="*")]
        RetrieveAllCategoriesResponse RetrieveAllCategories(RetrieveAllCategoriesRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMapsForUser is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMapsForUser", ReplyAction="*")]
        GetMapsForUserResponse GetMapsForUser(GetMapsForUserRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMapsForUserUsingCategory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMapsForUserUsingCategory", ReplyAction="*")]
        GetMapsForUserUsingCategoryResponse GetMapsForUserUsingCategory(GetMapsForUserUsingCategoryRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMinMapsForUser is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMinMapsForUser", ReplyAction="*")]
        GetMinMapsForUserResponse GetMinMapsForUser(GetMinMapsForUserRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMinMapsForUserUsingCategory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMinMapsForUserUsingCategory", ReplyAction="*")]
        GetMinMapsForUserUsingCategoryResponse GetMinMapsForUserUsingCategory(GetMinMapsForUserUsingCategoryRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMinMapsForUserUsingCategory2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMinMapsForUserUsingCategory2", ReplyAction="*")]
        GetMinMapsForUserUsingCategory2Response GetMinMapsForUserUsingCategory2(GetMinMapsForUserUsingCategory2Request request);
        
        // CODEGEN: Generating message contract since the operation RestartJobUsingNodeName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RestartJobUsingNodeName", ReplyAction="*")]
        RestartJobUsingNodeNameResponse RestartJobUsingNodeName(RestartJobUsingNodeNameRequest request);
        
        // CODEGEN: Generating message contract since the operation RestartJob is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/RestartJob", ReplyAction="*")]
        RestartJobResponse RestartJob(RestartJobRequest request);
        
        // CODEGEN: Generating message contract since the operation GetVariablesWithCategory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetVariablesWithCategory", ReplyAction="*")]
        GetVariablesWithCategoryResponse GetVariablesWithCategory(GetVariablesWithCategoryRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityFromJob is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityFromJob", ReplyAction="*")]
        TakeActivityFromJobResponse TakeActivityFromJob(TakeActivityFromJobRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityFromJob2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityFromJob2", ReplyAction="*")]
        TakeActivityFromJob2Response TakeActivityFromJob2(TakeActivityFromJob2Request request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityUsingProcess is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityUsingProcess", ReplyAction="*")]
        TakeActivityUsingProcessResponse TakeActivityUsingProcess(TakeActivityUsingProcessRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityUsingActivityName is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityUsingActivityName", ReplyAction="*")]
        TakeActivityUsingActivityNameResponse TakeActivityUsingActivityName(TakeActivityUsingActivityNameRequest request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityUsingActivityName2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityUsingActivityName2", ReplyAction="*")]
        TakeActivityUsingActivityName2Response TakeActivityUsingActivityName2(TakeActivityUsingActivityName2Request request);
        
        // CODEGEN: Generating message contract since the operation TakeActivityUsingActivityNameAndProcess is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/TakeActivityUsingActivityNameAndProcess", ReplyAction="*")]
        TakeActivityUsingActivityNameAndProcessResponse TakeActivityUsingActivityNameAndProcess(TakeActivityUsingActivityNameAndProcessRequest request);
        
        // CODEGEN: Generating message contract since the operation GetActivitiesInJobWithStatus is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetActivitiesInJobWithStatus", ReplyAction="*")]
        GetActivitiesInJobWithStatusResponse GetActivitiesInJobWithStatus(GetActivitiesInJobWithStatusRequest request);
        
        // CODEGEN: Generating message contract since the operation GetActivitiesInJobWithStatus2 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetActivitiesInJobWithStatus2", ReplyAction="*")]
        GetActivitiesInJobWithStatus2Response GetActivitiesInJobWithStatus2(GetActivitiesInJobWithStatus2Request request);
        
        // CODEGEN: Generating message contract since the operation GetActivitiesInJobWithStatus3 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetActivitiesInJobWithStatus3", ReplyAction="*")]
        GetActivitiesInJobWithStatus3Response GetActivitiesInJobWithStatus3(GetActivitiesInJobWithStatus3Request request);
        
        // CODEGEN: Generating message contract since the operation ProcessAutomaticActivityFailure is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/ProcessAutomaticActivityFailure", ReplyAction="*")]
        ProcessAutomaticActivityFailureResponse ProcessAutomaticActivityFailure(ProcessAutomaticActivityFailureRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria", ReplyAction="*")]
        GetJobsUsingSearchCriteriaResponse GetJobsUsingSearchCriteria(GetJobsUsingSearchCriteriaRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobCount is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobCount", ReplyAction="*")]
        GetJobCountResponse GetJobCount(GetJobCountRequest request);
        
        // CODEGEN: Generating message contract since the operation GetExtendedJobsUsingSearchCriteria is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetExtendedJobsUsingSearchCriteria", ReplyAction="*")]
        GetExtendedJobsUsingSearchCriteriaResponse GetExtendedJobsUsingSearchCriteria(GetExtendedJobsUsingSearchCriteriaRequest request);
        
        // CODEGEN: Generating message contract since the operation GetJobsUsingSearchCriteria4 is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetJobsUsingSearchCriteria4", ReplyAction="*")]
        GetJobsUsingSearchCriteria4Response GetJobsUsingSearchCriteria4(GetJobsUsingSearchCriteria4Request request);
        
        // CODEGEN: Generating message contract since the operation UpdateJobOwnerUsingSearchCriteria is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/UpdateJobOwnerUsingSearchCriteria", ReplyAction="*")]
        UpdateJobOwnerUsingSearchCriteriaResponse UpdateJobOwnerUsingSearchCriteria(UpdateJobOwnerUsingSearchCriteriaRequest request);
        
        // CODEGEN: Generating message contract since the operation GetNumberOfActivitiesUsingCriteria is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetNumberOfActivitiesUsingCriteria", ReplyAction="*")]
        GetNumberOfActivitiesUsingCriteriaResponse GetNumberOfActivitiesUsingCriteria(GetNumberOfActivitiesUsingCriteriaRequest request);
        
        // CODEGEN: Generating message contract since the operation GetEngineList is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetEngineList", ReplyAction="*")]
        GetEngineListResponse GetEngineList(GetEngineListRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkersForServer is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkersForServer", ReplyAction="*")]
        GetWorkersForServerResponse GetWorkersForServer(GetWorkersForServerRequest request);
        
        // CODEGEN: Generating message contract since the operation GetWorkerGroupsForServer is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetWorkerGroupsForServer", ReplyAction="*")]
        GetWorkerGroupsForServerResponse GetWorkerGroupsForServer(GetWorkerGroupsForServerRequest request);
        
        // CODEGEN: Generating message contract since the operation GetMembersInGroupForServer is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://singularity.co.uk/webservices/spp/GetMembersInGroupForServer", ReplyAction="*")]
        GetMembersInGroupForServerResponse GetMembersInGroupForServer(GetMembersInGroupForServerRequest request);
    }
}
