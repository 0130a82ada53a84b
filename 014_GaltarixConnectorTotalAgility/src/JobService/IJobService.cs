namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    using System.Xml.Serialization;
    using System;
    using System.ServiceModel;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContract(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="JobService.IJobService")]
    public interface IJobService {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetMinJobDetails", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetMinJobDetailsResponse")]
        JobProperties GetMinJobDetails(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter, short maxWQFieldCount);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobResponse")]
        JobIdentity CreateJob(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobWithDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobWithDocumentsResponse")]
        JobIdentity CreateJobWithDocuments(string sessionId, ProcessIdentity processIdentity, JobWithDocumentsInitialization jobWithDocsInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseWithDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseWithDocumentsResponse")]
        JobIdentity CreateJobInCaseWithDocuments(string sessionId, ProcessIdentity caseProcessIdentity, CaseIdentity caseJobIdentity, JobWithDocumentsInitialization jobWithDocsInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetStateChangeHistory", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetStateChangeHistoryResponse")]
        StateHistoryCollection GetStateChangeHistory(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProperties", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobPropertiesResponse")]
        JobProperties GetJobProperties(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProcessIdentity", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProcessIdentityResponse")]
        ProcessIdentity GetJobProcessIdentity(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobExpectedFinishTime", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobExpectedFinishTimeResponse")]
        void UpdateJobExpectedFinishTime(string sessionId, JobIdentity jobIdentity, System.DateTime expectedFinishTime, bool resetException);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/AddJobNote", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/AddJobNoteResponse")]
        void AddJobNote(string sessionId, JobIdentity jobIdentity, NoteInfo noteInfo);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ReplaceJobRoleMembers", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ReplaceJobRoleMembersResponse")]
        void ReplaceJobRoleMembers(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentityCollection resources);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ReEvaluateSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ReEvaluateSkinResponse")]
        void ReEvaluateSkin(string sessionId, JobIdentity jobIdentity, SkinEvaluationOptions skinOptions);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/SuspendJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/SuspendJobResponse")]
        void SuspendJob(string sessionId, JobIdentity jobIdentity, JobNote jobNote);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/TerminateJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/TerminateJobResponse")]
        void TerminateJob(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ActivateJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ActivateJobResponse")]
        void ActivateJob(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/HoldJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/HoldJobResponse")]
        void HoldJob(string sessionId, JobIdentity jobIdentity, OnHoldOptions onHoldOptions);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobViewerData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobViewerDataResponse")]
        ProcessViewerData GetJobViewerData(string sessionId, JobIdentity jobIdentity, bool associatedJobs);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJobResponse")]
        void UpgradeJob(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobSpend", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobSpendResponse")]
        void UpdateJobSpend(string sessionId, JobIdentity jobIdentity, double value);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobNote", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobNoteResponse")]
        void UpdateJobNote(string sessionId, JobIdentity jobIdentity, System.DateTime dateNoteEntered, NoteInfo noteInfo);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobPriority", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobPriorityResponse")]
        void UpdateJobPriority(string sessionId, JobIdentity jobIdentity, short jobPriority);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwners", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwnersResponse")]
        void UpdateJobOwners(string sessionId, JobIdentityCollection jobIdentityCollection, ResourceIdentity resourceIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwner", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwnerResponse")]
        void UpdateJobOwner(string sessionId, JobIdentity jobIdentity, ResourceIdentity jobOwner);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/RestartJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/RestartJobResponse")]
        void RestartJob(string sessionId, JobActivityIdentity jobActivityIdentity, ProcessActivityIdentityCollection embeddedProcessList, short restartType, JobIdentity subJobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/RaiseEvent", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/RaiseEventResponse")]
        void RaiseEvent(string sessionId, JobIdentity jobIdentity, string eventName, string eventSource, InputVariableCollection updatedVariables);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobCount", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobCountResponse")]
        JobCountCollection GetJobCount(string sessionId, JobCountFilter jobCountFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobEvents", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobEventsResponse")]
        JobEventCollection GetJobEvents(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobCaseRoles", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobCaseRolesResponse")]
        JobRoleCollection GetJobCaseRoles(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariableValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariableValueResponse")]
        VariableValue GetJobVariableValue(string sessionId, JobIdentity jobIdentity, VariableIdentity variableIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/IsAccessPermitted", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/IsAccessPermittedResponse")]
        bool IsAccessPermitted(string sessionId, JobIdentity jobIdentity, short accessType);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobInfo", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobInfoResponse")]
        JobInfo GetJobInfo(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobId", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobIdResponse")]
        SubJobIdentity GetSubJobId(string sessionId, JobIdentity jobIdentity, short embeddedProcessCount);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobHistory", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobHistoryResponse")]
        JobHistoryCollection GetJobHistory(string sessionId, JobIdentity jobIdentity, bool associatedJobs);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobsResponse")]
        JobList GetJobs(string sessionId, JobFilter jobFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs2Response")]
        JobList GetJobs2(string sessionId, JobFilter2 jobFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs3", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs3Response")]
        JobList GetJobs3(string sessionId, JobFilter3 jobFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs4", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobs4Response")]
        JobList GetJobs4(string sessionId, JobFilter4 jobFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariableHistory", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariableHistoryResponse")]
        JobVariableHistoryCollection GetJobVariableHistory(string sessionId, JobNodeIdentity jobNodeIdentity, JobVariableHistoryFilter jobVariableHistoryFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobMilestones", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobMilestonesResponse")]
        JobMilestoneCollection GetJobMilestones(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobNotes", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobNotesResponse")]
        JobNoteCollection GetJobNotes(string sessionId, JobIdentity jobIdentity, JobNoteFilter jobNoteFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRoles", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRolesResponse")]
        RoleCollection GetJobRoles(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/AddRoleMember", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/AddRoleMemberResponse")]
        void AddRoleMember(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentity resourceIdentity);
        
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/AddToNumericVarValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/AddToNumericVarValueResponse")]
        [ServiceKnownType(typeof(JobType))]
        [ServiceKnownType(typeof(JobRoleCollection))]
        [ServiceKnownType(typeof(JobRole))]
        [ServiceKnownType(typeof(JobProgressOutput))]
        [ServiceKnownType(typeof(JobActivityInfoCollection))]
        [ServiceKnownType(typeof(JobActivityInfo))]
        [ServiceKnownType(typeof(UpdatedVariableCollection))]
        [ServiceKnownType(typeof(UpdatedVariable))]
        [ServiceKnownType(typeof(JobInitialization2))]
        [ServiceKnownType(typeof(RoleIdentity))]
        [ServiceKnownType(typeof(SyncJob))]
        [ServiceKnownType(typeof(JobRole2))]
        [ServiceKnownType(typeof(UpgradeJobFilter))]
        [ServiceKnownType(typeof(VariableIdentity))]
        [ServiceKnownType(typeof(ComplexVariableValue))]
        [ServiceKnownType(typeof(ComplexVariableRowCollection))]
        [ServiceKnownType(typeof(JobProperties2))]
        [ServiceKnownType(typeof(JobSummaryFilter))]
        [ServiceKnownType(typeof(JobsSummaryCollection))]
        [ServiceKnownType(typeof(JobsSummary))]
        [ServiceKnownType(typeof(JobExceptionFilter))]
        [ServiceKnownType(typeof(JobExceptionSummaryCollection))]
        [ServiceKnownType(typeof(JobActivityIdentity))]
        [ServiceKnownType(typeof(ProcessActivityIdentityCollection))]
        [ServiceKnownType(typeof(JobExceptionSummary))]
        [ServiceKnownType(typeof(JobWithDocumentsProgressOutput))]
        [ServiceKnownType(typeof(JobVariableCollection))]
        [ServiceKnownType(typeof(JobVariable))]
        [ServiceKnownType(typeof(ProcessActivityIdentity))]
        [ServiceKnownType(typeof(JobCountFilter))]
        [ServiceKnownType(typeof(JobCountCollection))]
        [ServiceKnownType(typeof(ComplexVariableRow))]
        [ServiceKnownType(typeof(ResourceIdentityCollection))]
        [ServiceKnownType(typeof(JobNoteCollection))]
        [ServiceKnownType(typeof(ChecklistVariable))]
        [ServiceKnownType(typeof(Variable))]
        [ServiceKnownType(typeof(VariableValue))]
        [ServiceKnownType(typeof(JobInfo))]
        [ServiceKnownType(typeof(SubJobIdentity))]
        [ServiceKnownType(typeof(JobFilter))]
        [ServiceKnownType(typeof(EntityIdentity))]
        [ServiceKnownType(typeof(CategoryIdentity))]
        [ServiceKnownType(typeof(Grouping))]
        [ServiceKnownType(typeof(object[]))]
        [ServiceKnownType(typeof(object[][]))]
        [ServiceKnownType(typeof(JobIdentity))]
        [ServiceKnownType(typeof(JobHistoryFilter))]
        [ServiceKnownType(typeof(GroupingIdentity))]
        [ServiceKnownType(typeof(JobNote))]
        [ServiceKnownType(typeof(VariableCollection))]
        [ServiceKnownType(typeof(ProcessSummary))]
        [ServiceKnownType(typeof(RuntimeSlaStatus))]
        [ServiceKnownType(typeof(ProcessType))]
        [ServiceKnownType(typeof(JobHistoryCollection))]
        [ServiceKnownType(typeof(JobHistory))]
        [ServiceKnownType(typeof(JobNodeIdentity))]
        [ServiceKnownType(typeof(NodeType))]
        [ServiceKnownType(typeof(ActivityType))]
        [ServiceKnownType(typeof(ResourceIdentity))]
        [ServiceKnownType(typeof(MilestoneIdentity))]
        [ServiceKnownType(typeof(WorkQueueDefinitionIdentity))]
        [ServiceKnownType(typeof(JobHistoryStatus))]
        [ServiceKnownType(typeof(JobInitialization))]
        [ServiceKnownType(typeof(InputVariableCollection))]
        [ServiceKnownType(typeof(InputVariable))]
        [ServiceKnownType(typeof(JobWithDocumentsInitialization))]
        [ServiceKnownType(typeof(RuntimeDocumentCollection))]
        [ServiceKnownType(typeof(RuntimeDocument))]
        [ServiceKnownType(typeof(RuntimeFieldCollection))]
        [ServiceKnownType(typeof(RuntimeField))]
        [ServiceKnownType(typeof(StateHistoryCollection))]
        [ServiceKnownType(typeof(ServerIdentity))]
        [ServiceKnownType(typeof(FieldFilter))]
        [ServiceKnownType(typeof(PageImageDataCollection))]
        [ServiceKnownType(typeof(VariableType))]
        [ServiceKnownType(typeof(ScoreFilter))]
        [ServiceKnownType(typeof(JobList))]
        [ServiceKnownType(typeof(MetaDataField))]
        [ServiceKnownType(typeof(JobFilter2))]
        [ServiceKnownType(typeof(JobFilter3))]
        [ServiceKnownType(typeof(VariableValue2Collection))]
        [ServiceKnownType(typeof(VariableValue2))]
        [ServiceKnownType(typeof(JobFilter4))]
        [ServiceKnownType(typeof(JobVariableHistoryFilter))]
        [ServiceKnownType(typeof(JobVariableHistoryCollection))]
        [ServiceKnownType(typeof(JobVariableHistory))]
        [ServiceKnownType(typeof(NodeIdentity))]
        [ServiceKnownType(typeof(NoteInfo))]
        [ServiceKnownType(typeof(SkinEvaluationOptions))]
        [ServiceKnownType(typeof(OnHoldOptions))]
        [ServiceKnownType(typeof(JobNoteFilter))]
        [ServiceKnownType(typeof(RoleCollection))]
        [ServiceKnownType(typeof(Role))]
        [ServiceKnownType(typeof(RuntimeFieldData))]
        [ServiceKnownType(typeof(RuntimeTableField))]
        [ServiceKnownType(typeof(ProcessViewerData))]
        [ServiceKnownType(typeof(JobIdentityCollection))]
        [ServiceKnownType(typeof(PurgeJobsOptions))]
        [ServiceKnownType(typeof(OutputVariableCollection))]
        [ServiceKnownType(typeof(OutputVariable))]
        [ServiceKnownType(typeof(SubJobProperties))]
        [ServiceKnownType(typeof(VariableIdentityCollection))]
        [ServiceKnownType(typeof(JobMilestoneCollection))]
        [ServiceKnownType(typeof(JobMilestone))]
        [ServiceKnownType(typeof(JobEventCollection))]
        [ServiceKnownType(typeof(JobEvent))]
        [ServiceKnownType(typeof(VariableValueCollection))]
        [ServiceKnownType(typeof(ComplexVariableCellCollection))]
        [ServiceKnownType(typeof(ComplexVariableCell))]
        [ServiceKnownType(typeof(JobProperties))]
        [ServiceKnownType(typeof(ProcessIdentity))]
        [ServiceKnownType(typeof(TimePeriod))]
        [ServiceKnownType(typeof(JobStatus))]
        [ServiceKnownType(typeof(CaseIdentity))]
        [ServiceKnownType(typeof(VariableIdentity2))]
        void AddToNumericVarValue(string sessionId, VariableIdentity2 variableIdentity, object variableValueToAdd);
        
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/DeleteJobNote", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/DeleteJobNoteResponse")]
        void DeleteJobNote(string sessionId, JobIdentity jobIdentity, System.DateTime dateNoteEntered);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/DeleteRoleMember", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/DeleteRoleMemberResponse")]
        void DeleteRoleMember(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentity resourceIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobMilestoneTargetDate", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobMilestoneTargetDateResponse")]
        void UpdateJobMilestoneTargetDate(string sessionId, JobIdentity jobIdentity, MilestoneIdentity milestoneIdentity, System.DateTime newTargetDate);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobMilestoneActualDate", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobMilestoneActualDateResponse")]
        void UpdateJobMilestoneActualDate(string sessionId, JobIdentity jobIdentity, MilestoneIdentity milestoneIdentity, System.DateTime newActualDate);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobState", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobStateResponse")]
        void UpdateJobState(string sessionId, JobIdentity jobIdentity, string jobState);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/PurgeJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/PurgeJobsResponse")]
        void PurgeJobs(string sessionId, PurgeJobsOptions options);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobLanguage", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobLanguageResponse")]
        string GetJobLanguage(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobSource", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobSourceResponse")]
        string GetJobSource(string sessionId, string jobId);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobLanguage", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobLanguageResponse")]
        void UpdateJobLanguage(string sessionId, JobIdentity jobIdentity, string languageName);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobSource", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobSourceResponse")]
        void UpdateJobSource(string sessionId, string jobId, string jobSource);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobCustomerData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobCustomerDataResponse")]
        void UpdateJobCustomerData(string sessionId, JobIdentity jobIdentity, string customerData, OutputVariableCollection variables);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/PerformSampling", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/PerformSamplingResponse")]
        bool PerformSampling(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/PerformChecking", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/PerformCheckingResponse")]
        bool PerformChecking(string sessionId, JobIdentity jobIdentity, ResourceIdentity resourceIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/RecoverJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/RecoverJobResponse")]
        void RecoverJob(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/RecoverJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/RecoverJobsResponse")]
        void RecoverJobs(string sessionId, JobIdentityCollection jobIdentityCollection);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCase", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseResponse")]
        JobIdentity CreateJobInCase(string sessionId, ProcessIdentity caseProcessIdentity, CaseIdentity caseJobIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobProperties", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobPropertiesResponse")]
        SubJobProperties GetSubJobProperties(string sessionId, SubJobIdentity subJobIdentity, short jobDatabase);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetUpdatedMilestones", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetUpdatedMilestonesResponse")]
        JobMilestoneCollection GetUpdatedMilestones(string sessionId, System.DateTime lastUpdatedDateTime, short databaseConnectionType);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ResetJobVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ResetJobVariablesResponse")]
        void ResetJobVariables(string sessionId, JobActivityIdentity jobActivity, JobIdentity subJob, bool useLatestHistory, System.DateTime setTime);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwnerUsingSearchCriteria", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobOwnerUsingSearchCriteriaResponse")]
        void UpdateJobOwnerUsingSearchCriteria(string sessionId, JobFilter jobFilter, ResourceIdentity jobOwner);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariablesValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariablesValuesResponse")]
        VariableValueCollection GetJobVariablesValues(string sessionId, JobIdentity jobIdentity, VariableIdentityCollection variableIdentityCollection);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UnHoldJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UnHoldJobResponse")]
        void UnHoldJob(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ActivateJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ActivateJobsResponse")]
        void ActivateJobs(string sessionId, JobIdentityCollection jobIdentityCollection);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/SuspendJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/SuspendJobsResponse")]
        void SuspendJobs(string sessionId, JobIdentityCollection jobIdentityCollection, JobNote jobNote);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/TerminateJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/TerminateJobsResponse")]
        void TerminateJobs(string sessionId, JobIdentityCollection jobIdentityCollection);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/HoldJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/HoldJobsResponse")]
        void HoldJobs(string sessionId, JobIdentityCollection jobIdentityCollection, OnHoldOptions onHoldOptions);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UnHoldJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UnHoldJobsResponse")]
        void UnHoldJobs(string sessionId, JobIdentityCollection jobIdentityCollection);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobAndProgress", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobAndProgressResponse")]
        JobProgressOutput CreateJobAndProgress(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpdateJobVariablesResponse")]
        void UpdateJobVariables(string sessionId, JobIdentity jobIdentity, UpdatedVariableCollection updatedVariables);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/ReevaluatePrecondition", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/ReevaluatePreconditionResponse")]
        void ReevaluatePrecondition(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobAndStartAt", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobAndStartAtResponse")]
        JobIdentity CreateJobAndStartAt(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization, ProcessActivityIdentity processActivityIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobUsingProcessType", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobUsingProcessTypeResponse")]
        JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, ProcessIdentity processIdentity, JobInitialization2 jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobViewerData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetSubJobViewerDataResponse")]
        string GetSubJobViewerData(string sessionId, SubJobIdentity subJobIdentity, ProcessIdentity processIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/EvaluateScore", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/EvaluateScoreResponse")]
        int EvaluateScore(string sessionId, JobIdentity job);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobSync", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobSyncResponse")]
        SyncJob CreateJobSync(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization, VariableIdentityCollection variablesToReturn);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRole", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRoleResponse")]
        JobRole GetJobRole(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRole2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobRole2Response")]
        JobRole2 GetJobRole2(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateCustomProcessForJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateCustomProcessForJobResponse")]
        string CreateCustomProcessForJob(string sessionId, string jobId, string categoryName, string newProcessName);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJobs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJobsResponse")]
        string UpgradeJobs(string sessionId, JobIdentityCollection jobsToUpgrade);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJobs2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/UpgradeJobs2Response")]
        string UpgradeJobs2(string sessionId, UpgradeJobFilter upgradeJobFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseAndProgress", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseAndProgressResponse")]
        JobProgressOutput CreateJobInCaseAndProgress(string sessionId, ProcessIdentity processIdentity, CaseIdentity caseIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProperties2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProperties2Response")]
        JobProperties2 GetJobProperties2(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobHistory2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobHistory2Response")]
        JobHistoryCollection GetJobHistory2(string sessionId, JobIdentity jobIdentity, JobHistoryFilter jobHistoryFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobsSummary", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobsSummaryResponse")]
        JobsSummaryCollection GetJobsSummary(string sessionId, JobSummaryFilter jobSummaryFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProcessIdentity2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobProcessIdentity2Response")]
        ProcessIdentity GetJobProcessIdentity2(string sessionId, JobIdentity jobIdentity, short embeddedProcessCount);
        
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetExceptionMaps", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetExceptionMapsResponse")]
        JobExceptionSummaryCollection GetExceptionMaps(string sessionId, JobExceptionFilter jobExceptionFilter);
        
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/GetJobVariablesResponse")]
        JobVariableCollection GetJobVariables(string sessionId, JobIdentity jobIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseWithDocumentsAndProgress", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseWithDocumentsAndProgressResponse")]
        JobWithDocumentsProgressOutput CreateJobInCaseWithDocumentsAndProgress(string sessionId, ProcessIdentity processIdentity, CaseIdentity caseIdentity, JobWithDocumentsInitialization jobWithDocsInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobWithDocumentsAndProgress", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobWithDocumentsAndProgressResponse")]
        JobWithDocumentsProgressOutput CreateJobWithDocumentsAndProgress(string sessionId, ProcessIdentity processIdentity, JobWithDocumentsInitialization jobWithDocsInitialization);
    }
}
