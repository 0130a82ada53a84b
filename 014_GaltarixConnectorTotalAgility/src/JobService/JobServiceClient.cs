namespace Galtarix.Connector.TotalAgility.JobService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    /// <summary>
    /// Generated JobService client.
    /// </summary>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class JobServiceClient : System.ServiceModel.ClientBase<IJobService>, IJobService
    {
        
        public JobServiceClient()
        {
        }
        
        public JobServiceClient(string endpointConfigurationName) :
                base(endpointConfigurationName)
        {
        }
        
        public JobServiceClient(string endpointConfigurationName, string remoteAddress) :
                base(endpointConfigurationName, remoteAddress)
        {
        }
        
        public JobServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) :
                base(endpointConfigurationName, remoteAddress)
        {
        }
        
        public JobServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) :
                base(binding, remoteAddress)
        {
        }
        
        public JobProperties GetMinJobDetails(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter, short maxWQFieldCount)
        {
            return base.Channel.GetMinJobDetails(sessionId, jobIdentity, filter, maxWQFieldCount);
        }
        
        public JobIdentity CreateJob(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization)
        {
            return base.Channel.CreateJob(sessionId, processIdentity, jobInitialization);
        }
        
        public JobIdentity CreateJobWithDocuments(string sessionId, ProcessIdentity processIdentity, JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return base.Channel.CreateJobWithDocuments(sessionId, processIdentity, jobWithDocsInitialization);
        }
        
        public JobIdentity CreateJobInCaseWithDocuments(string sessionId, ProcessIdentity caseProcessIdentity, CaseIdentity caseJobIdentity, JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return base.Channel.CreateJobInCaseWithDocuments(sessionId, caseProcessIdentity, caseJobIdentity, jobWithDocsInitialization);
        }
        
        public StateHistoryCollection GetStateChangeHistory(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetStateChangeHistory(sessionId, jobIdentity);
        }
        
        public JobProperties GetJobProperties(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter)
        {
            return base.Channel.GetJobProperties(sessionId, jobIdentity, filter);
        }
        
        public ProcessIdentity GetJobProcessIdentity(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobProcessIdentity(sessionId, jobIdentity);
        }
        
        public void UpdateJobExpectedFinishTime(string sessionId, JobIdentity jobIdentity, System.DateTime expectedFinishTime, bool resetException)
        {
            base.Channel.UpdateJobExpectedFinishTime(sessionId, jobIdentity, expectedFinishTime, resetException);
        }
        
        public void AddJobNote(string sessionId, JobIdentity jobIdentity, NoteInfo noteInfo)
        {
            base.Channel.AddJobNote(sessionId, jobIdentity, noteInfo);
        }
        
        public void ReplaceJobRoleMembers(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentityCollection resources)
        {
            base.Channel.ReplaceJobRoleMembers(sessionId, jobIdentity, roleIdentity, resources);
        }
        
        public void ReEvaluateSkin(string sessionId, JobIdentity jobIdentity, SkinEvaluationOptions skinOptions)
        {
            base.Channel.ReEvaluateSkin(sessionId, jobIdentity, skinOptions);
        }
        
        public void SuspendJob(string sessionId, JobIdentity jobIdentity, JobNote jobNote)
        {
            base.Channel.SuspendJob(sessionId, jobIdentity, jobNote);
        }
        
        public void TerminateJob(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.TerminateJob(sessionId, jobIdentity);
        }
        
        public void ActivateJob(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.ActivateJob(sessionId, jobIdentity);
        }
        
        public void HoldJob(string sessionId, JobIdentity jobIdentity, OnHoldOptions onHoldOptions)
        {
            base.Channel.HoldJob(sessionId, jobIdentity, onHoldOptions);
        }
        
        public ProcessViewerData GetJobViewerData(string sessionId, JobIdentity jobIdentity, bool associatedJobs)
        {
            return base.Channel.GetJobViewerData(sessionId, jobIdentity, associatedJobs);
        }
        
        public void UpgradeJob(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.UpgradeJob(sessionId, jobIdentity);
        }
        
        public void UpdateJobSpend(string sessionId, JobIdentity jobIdentity, double value)
        {
            base.Channel.UpdateJobSpend(sessionId, jobIdentity, value);
        }
        
        public void UpdateJobNote(string sessionId, JobIdentity jobIdentity, System.DateTime dateNoteEntered, NoteInfo noteInfo)
        {
            base.Channel.UpdateJobNote(sessionId, jobIdentity, dateNoteEntered, noteInfo);
        }
        
        public void UpdateJobPriority(string sessionId, JobIdentity jobIdentity, short jobPriority)
        {
            base.Channel.UpdateJobPriority(sessionId, jobIdentity, jobPriority);
        }
        
        public void UpdateJobOwners(string sessionId, JobIdentityCollection jobIdentityCollection, ResourceIdentity resourceIdentity)
        {
            base.Channel.UpdateJobOwners(sessionId, jobIdentityCollection, resourceIdentity);
        }
        
        public void UpdateJobOwner(string sessionId, JobIdentity jobIdentity, ResourceIdentity jobOwner)
        {
            base.Channel.UpdateJobOwner(sessionId, jobIdentity, jobOwner);
        }
        
        public void RestartJob(string sessionId, JobActivityIdentity jobActivityIdentity, ProcessActivityIdentityCollection embeddedProcessList, short restartType, JobIdentity subJobIdentity)
        {
            base.Channel.RestartJob(sessionId, jobActivityIdentity, embeddedProcessList, restartType, subJobIdentity);
        }
        
        public void RaiseEvent(string sessionId, JobIdentity jobIdentity, string eventName, string eventSource, InputVariableCollection updatedVariables)
        {
            base.Channel.RaiseEvent(sessionId, jobIdentity, eventName, eventSource, updatedVariables);
        }
        
        public JobCountCollection GetJobCount(string sessionId, JobCountFilter jobCountFilter)
        {
            return base.Channel.GetJobCount(sessionId, jobCountFilter);
        }
        
        public JobEventCollection GetJobEvents(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobEvents(sessionId, jobIdentity);
        }
        
        public JobRoleCollection GetJobCaseRoles(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobCaseRoles(sessionId, jobIdentity);
        }
        
        public VariableValue GetJobVariableValue(string sessionId, JobIdentity jobIdentity, VariableIdentity variableIdentity)
        {
            return base.Channel.GetJobVariableValue(sessionId, jobIdentity, variableIdentity);
        }
        
        public bool IsAccessPermitted(string sessionId, JobIdentity jobIdentity, short accessType)
        {
            return base.Channel.IsAccessPermitted(sessionId, jobIdentity, accessType);
        }
        
        public JobInfo GetJobInfo(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter)
        {
            return base.Channel.GetJobInfo(sessionId, jobIdentity, filter);
        }
        
        public SubJobIdentity GetSubJobId(string sessionId, JobIdentity jobIdentity, short embeddedProcessCount)
        {
            return base.Channel.GetSubJobId(sessionId, jobIdentity, embeddedProcessCount);
        }
        
        public JobHistoryCollection GetJobHistory(string sessionId, JobIdentity jobIdentity, bool associatedJobs)
        {
            return base.Channel.GetJobHistory(sessionId, jobIdentity, associatedJobs);
        }
        
        public JobList GetJobs(string sessionId, JobFilter jobFilter)
        {
            return base.Channel.GetJobs(sessionId, jobFilter);
        }
        
        public JobList GetJobs2(string sessionId, JobFilter2 jobFilter)
        {
            return base.Channel.GetJobs2(sessionId, jobFilter);
        }
        
        public JobList GetJobs3(string sessionId, JobFilter3 jobFilter)
        {
            return base.Channel.GetJobs3(sessionId, jobFilter);
        }
        
        public JobList GetJobs4(string sessionId, JobFilter4 jobFilter)
        {
            return base.Channel.GetJobs4(sessionId, jobFilter);
        }
        
        public JobVariableHistoryCollection GetJobVariableHistory(string sessionId, JobNodeIdentity jobNodeIdentity, JobVariableHistoryFilter jobVariableHistoryFilter)
        {
            return base.Channel.GetJobVariableHistory(sessionId, jobNodeIdentity, jobVariableHistoryFilter);
        }
        
        public JobMilestoneCollection GetJobMilestones(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobMilestones(sessionId, jobIdentity);
        }
        
        public JobNoteCollection GetJobNotes(string sessionId, JobIdentity jobIdentity, JobNoteFilter jobNoteFilter)
        {
            return base.Channel.GetJobNotes(sessionId, jobIdentity, jobNoteFilter);
        }
        
        public RoleCollection GetJobRoles(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobRoles(sessionId, jobIdentity);
        }
        
        public void AddRoleMember(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentity resourceIdentity)
        {
            base.Channel.AddRoleMember(sessionId, jobIdentity, roleIdentity, resourceIdentity);
        }
        
        public void AddToNumericVarValue(string sessionId, VariableIdentity2 variableIdentity, object variableValueToAdd)
        {
            base.Channel.AddToNumericVarValue(sessionId, variableIdentity, variableValueToAdd);
        }
        
        public void DeleteJobNote(string sessionId, JobIdentity jobIdentity, System.DateTime dateNoteEntered)
        {
            base.Channel.DeleteJobNote(sessionId, jobIdentity, dateNoteEntered);
        }
        
        public void DeleteRoleMember(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity, ResourceIdentity resourceIdentity)
        {
            base.Channel.DeleteRoleMember(sessionId, jobIdentity, roleIdentity, resourceIdentity);
        }
        
        public void UpdateJobMilestoneTargetDate(string sessionId, JobIdentity jobIdentity, MilestoneIdentity milestoneIdentity, System.DateTime newTargetDate)
        {
            base.Channel.UpdateJobMilestoneTargetDate(sessionId, jobIdentity, milestoneIdentity, newTargetDate);
        }
        
        public void UpdateJobMilestoneActualDate(string sessionId, JobIdentity jobIdentity, MilestoneIdentity milestoneIdentity, System.DateTime newActualDate)
        {
            base.Channel.UpdateJobMilestoneActualDate(sessionId, jobIdentity, milestoneIdentity, newActualDate);
        }
        
        public void UpdateJobState(string sessionId, JobIdentity jobIdentity, string jobState)
        {
            base.Channel.UpdateJobState(sessionId, jobIdentity, jobState);
        }
        
        public void PurgeJobs(string sessionId, PurgeJobsOptions options)
        {
            base.Channel.PurgeJobs(sessionId, options);
        }
        
        public string GetJobLanguage(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobLanguage(sessionId, jobIdentity);
        }
        
        public string GetJobSource(string sessionId, string jobId)
        {
            return base.Channel.GetJobSource(sessionId, jobId);
        }
        
        public void UpdateJobLanguage(string sessionId, JobIdentity jobIdentity, string languageName)
        {
            base.Channel.UpdateJobLanguage(sessionId, jobIdentity, languageName);
        }
        
        public void UpdateJobSource(string sessionId, string jobId, string jobSource)
        {
            base.Channel.UpdateJobSource(sessionId, jobId, jobSource);
        }
        
        public void UpdateJobCustomerData(string sessionId, JobIdentity jobIdentity, string customerData, OutputVariableCollection variables)
        {
            base.Channel.UpdateJobCustomerData(sessionId, jobIdentity, customerData, variables);
        }
        
        public bool PerformSampling(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.PerformSampling(sessionId, jobIdentity);
        }
        
        public bool PerformChecking(string sessionId, JobIdentity jobIdentity, ResourceIdentity resourceIdentity)
        {
            return base.Channel.PerformChecking(sessionId, jobIdentity, resourceIdentity);
        }
        
        public void RecoverJob(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.RecoverJob(sessionId, jobIdentity);
        }
        
        public void RecoverJobs(string sessionId, JobIdentityCollection jobIdentityCollection)
        {
            base.Channel.RecoverJobs(sessionId, jobIdentityCollection);
        }
        
        public JobIdentity CreateJobInCase(string sessionId, ProcessIdentity caseProcessIdentity, CaseIdentity caseJobIdentity, JobInitialization jobInitialization)
        {
            return base.Channel.CreateJobInCase(sessionId, caseProcessIdentity, caseJobIdentity, jobInitialization);
        }
        
        public SubJobProperties GetSubJobProperties(string sessionId, SubJobIdentity subJobIdentity, short jobDatabase)
        {
            return base.Channel.GetSubJobProperties(sessionId, subJobIdentity, jobDatabase);
        }
        
        public JobMilestoneCollection GetUpdatedMilestones(string sessionId, System.DateTime lastUpdatedDateTime, short databaseConnectionType)
        {
            return base.Channel.GetUpdatedMilestones(sessionId, lastUpdatedDateTime, databaseConnectionType);
        }
        
        public void ResetJobVariables(string sessionId, JobActivityIdentity jobActivity, JobIdentity subJob, bool useLatestHistory, System.DateTime setTime)
        {
            base.Channel.ResetJobVariables(sessionId, jobActivity, subJob, useLatestHistory, setTime);
        }
        
        public void UpdateJobOwnerUsingSearchCriteria(string sessionId, JobFilter jobFilter, ResourceIdentity jobOwner)
        {
            base.Channel.UpdateJobOwnerUsingSearchCriteria(sessionId, jobFilter, jobOwner);
        }
        
        public VariableValueCollection GetJobVariablesValues(string sessionId, JobIdentity jobIdentity, VariableIdentityCollection variableIdentityCollection)
        {
            return base.Channel.GetJobVariablesValues(sessionId, jobIdentity, variableIdentityCollection);
        }
        
        public void UnHoldJob(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.UnHoldJob(sessionId, jobIdentity);
        }
        
        public void ActivateJobs(string sessionId, JobIdentityCollection jobIdentityCollection)
        {
            base.Channel.ActivateJobs(sessionId, jobIdentityCollection);
        }
        
        public void SuspendJobs(string sessionId, JobIdentityCollection jobIdentityCollection, JobNote jobNote)
        {
            base.Channel.SuspendJobs(sessionId, jobIdentityCollection, jobNote);
        }
        
        public void TerminateJobs(string sessionId, JobIdentityCollection jobIdentityCollection)
        {
            base.Channel.TerminateJobs(sessionId, jobIdentityCollection);
        }
        
        public void HoldJobs(string sessionId, JobIdentityCollection jobIdentityCollection, OnHoldOptions onHoldOptions)
        {
            base.Channel.HoldJobs(sessionId, jobIdentityCollection, onHoldOptions);
        }
        
        public void UnHoldJobs(string sessionId, JobIdentityCollection jobIdentityCollection)
        {
            base.Channel.UnHoldJobs(sessionId, jobIdentityCollection);
        }
        
        public JobProgressOutput CreateJobAndProgress(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization)
        {
            return base.Channel.CreateJobAndProgress(sessionId, processIdentity, jobInitialization);
        }
        
        public void UpdateJobVariables(string sessionId, JobIdentity jobIdentity, UpdatedVariableCollection updatedVariables)
        {
            base.Channel.UpdateJobVariables(sessionId, jobIdentity, updatedVariables);
        }
        
        public void ReevaluatePrecondition(string sessionId, JobIdentity jobIdentity)
        {
            base.Channel.ReevaluatePrecondition(sessionId, jobIdentity);
        }
        
        public JobIdentity CreateJobAndStartAt(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization, ProcessActivityIdentity processActivityIdentity)
        {
            return base.Channel.CreateJobAndStartAt(sessionId, processIdentity, jobInitialization, processActivityIdentity);
        }
        
        public JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, ProcessIdentity processIdentity, JobInitialization2 jobInitialization)
        {
            return base.Channel.CreateJobUsingProcessType(sessionId, processType, caseReference, processIdentity, jobInitialization);
        }
        
        public string GetSubJobViewerData(string sessionId, SubJobIdentity subJobIdentity, ProcessIdentity processIdentity)
        {
            return base.Channel.GetSubJobViewerData(sessionId, subJobIdentity, processIdentity);
        }
        
        public int EvaluateScore(string sessionId, JobIdentity job)
        {
            return base.Channel.EvaluateScore(sessionId, job);
        }
        
        public SyncJob CreateJobSync(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization, VariableIdentityCollection variablesToReturn)
        {
            return base.Channel.CreateJobSync(sessionId, processIdentity, jobInitialization, variablesToReturn);
        }
        
        public JobRole GetJobRole(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity)
        {
            return base.Channel.GetJobRole(sessionId, jobIdentity, roleIdentity);
        }
        
        public JobRole2 GetJobRole2(string sessionId, JobIdentity jobIdentity, RoleIdentity roleIdentity)
        {
            return base.Channel.GetJobRole2(sessionId, jobIdentity, roleIdentity);
        }
        
        public string CreateCustomProcessForJob(string sessionId, string jobId, string categoryName, string newProcessName)
        {
            return base.Channel.CreateCustomProcessForJob(sessionId, jobId, categoryName, newProcessName);
        }
        
        public string UpgradeJobs(string sessionId, JobIdentityCollection jobsToUpgrade)
        {
            return base.Channel.UpgradeJobs(sessionId, jobsToUpgrade);
        }
        
        public string UpgradeJobs2(string sessionId, UpgradeJobFilter upgradeJobFilter)
        {
            return base.Channel.UpgradeJobs2(sessionId, upgradeJobFilter);
        }
        
        public JobProgressOutput CreateJobInCaseAndProgress(string sessionId, ProcessIdentity processIdentity, CaseIdentity caseIdentity, JobInitialization jobInitialization)
        {
            return base.Channel.CreateJobInCaseAndProgress(sessionId, processIdentity, caseIdentity, jobInitialization);
        }
        
        public JobProperties2 GetJobProperties2(string sessionId, JobIdentity jobIdentity, JobHistoryFilter filter)
        {
            return base.Channel.GetJobProperties2(sessionId, jobIdentity, filter);
        }
        
        public JobHistoryCollection GetJobHistory2(string sessionId, JobIdentity jobIdentity, JobHistoryFilter jobHistoryFilter)
        {
            return base.Channel.GetJobHistory2(sessionId, jobIdentity, jobHistoryFilter);
        }
        
        public JobsSummaryCollection GetJobsSummary(string sessionId, JobSummaryFilter jobSummaryFilter)
        {
            return base.Channel.GetJobsSummary(sessionId, jobSummaryFilter);
        }
        
        public ProcessIdentity GetJobProcessIdentity2(string sessionId, JobIdentity jobIdentity, short embeddedProcessCount)
        {
            return base.Channel.GetJobProcessIdentity2(sessionId, jobIdentity, embeddedProcessCount);
        }
        
        public JobExceptionSummaryCollection GetExceptionMaps(string sessionId, JobExceptionFilter jobExceptionFilter)
        {
            return base.Channel.GetExceptionMaps(sessionId, jobExceptionFilter);
        }
        
        public JobVariableCollection GetJobVariables(string sessionId, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobVariables(sessionId, jobIdentity);
        }
        
        public JobWithDocumentsProgressOutput CreateJobInCaseWithDocumentsAndProgress(string sessionId, ProcessIdentity processIdentity, CaseIdentity caseIdentity, JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return base.Channel.CreateJobInCaseWithDocumentsAndProgress(sessionId, processIdentity, caseIdentity, jobWithDocsInitialization);
        }
        
        public JobWithDocumentsProgressOutput CreateJobWithDocumentsAndProgress(string sessionId, ProcessIdentity processIdentity, JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return base.Channel.CreateJobWithDocumentsAndProgress(sessionId, processIdentity, jobWithDocsInitialization);
        }
    }
}
