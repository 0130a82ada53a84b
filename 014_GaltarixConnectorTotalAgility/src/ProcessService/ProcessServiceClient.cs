namespace Galtarix.Connector.TotalAgility.ProcessService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleCollection = Galtarix.Connector.TotalAgility.JobService.RoleCollection;
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ProcessServiceClient : System.ServiceModel.ClientBase<IProcessService>, IProcessService {
        
        public ProcessServiceClient() {
        }
        
        public ProcessServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ProcessServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ProcessServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ProcessServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity SaveProcess(string sessionId, Process process, SaveProcessOptions saveProcessOptions) {
            return base.Channel.SaveProcess(sessionId, process, saveProcessOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SavedProcess SaveProcess2(string sessionId, Process process, SaveProcessOptions saveProcessOptions) {
            return base.Channel.SaveProcess2(sessionId, process, saveProcessOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ImportProcessDataCollection GetImportProcessesData(string sessionId, ExportedProcessCollection processesToImport) {
            return base.Channel.GetImportProcessesData(sessionId, processesToImport);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.Process GetProcess(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcess(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessImportError ImportProcess(string sessionId, ExportedProcess processToImport, ProcessImportOptions importOptions) {
            return base.Channel.ImportProcess(sessionId, processToImport, importOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessImportError2 ImportProcess2(string sessionId, ExportedProcess processToImport, ProcessImportOptions importOptions) {
            return base.Channel.ImportProcess2(sessionId, processToImport, importOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection GetProcessNodes(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessNodes(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.StateIdentityCollection GetProcessStatesSummary(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessStatesSummary(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessInfo GetProcessInfo(string sessionId, ProcessIdentity processIdentity, short processInfoFilter) {
            return base.Channel.GetProcessInfo(sessionId, processIdentity, processInfoFilter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummaryCollection GetRecentProcesses(string sessionId, RecentProcessFilter filter) {
            return base.Channel.GetRecentProcesses(sessionId, filter);
        }
        
        public string GetEmbeddedProcessViewerData(string sessionId, ProcessIdentity processIdentity, short dataFormat) {
            return base.Channel.GetEmbeddedProcessViewerData(sessionId, processIdentity, dataFormat);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummaryCollection GetProcessMilestones(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessMilestones(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummaryCollection GetProcesses(string sessionId, ProcessFilter filter) {
            return base.Channel.GetProcesses(sessionId, filter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.StateIdentityCollection GetAllProcessStates(string sessionId) {
            return base.Channel.GetAllProcessStates(sessionId);
        }
        
        public void DeleteSkin(string sessionId, SkinIdentity skinIdentity) {
            base.Channel.DeleteSkin(sessionId, skinIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.VariableSummaryCollection GetSkinRuleVariables(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetSkinRuleVariables(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinSummaryCollection GetSkinsSummaryByTemplate(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetSkinsSummaryByTemplate(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinNodeCollection GetSkinNodes(string sessionId, ProcessIdentity processIdentity, SkinIdentity skinIdentity) {
            return base.Channel.GetSkinNodes(sessionId, processIdentity, skinIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinVariableCollection GetSkinVariables(string sessionId, SkinIdentity skinIdentity) {
            return base.Channel.GetSkinVariables(sessionId, skinIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary GetProcessSummary(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessSummary(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessTemplate GetProcessTemplate(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessTemplate(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.JobService.VariableCollection GetProcessVariables(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessVariables(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinIdentity AddSkin(string sessionId, Skin skin) {
            return base.Channel.AddSkin(sessionId, skin);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.Skin GetSkin(string sessionId, SkinIdentity skinIdentity) {
            return base.Channel.GetSkin(sessionId, skinIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessInitialization GetProcessInitialization(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessInitialization(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessInitialization GetProcessInitialization2(string sessionId, ProcessIdentity processIdentity, ProcessInitializationOptions initializationOptions) {
            return base.Channel.GetProcessInitialization2(sessionId, processIdentity, initializationOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessViewerData GetProcessViewerData(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessViewerData(sessionId, processIdentity);
        }
        
        public double GetLatestProcessVersion(string sessionId, ProcessIdentity processIdentity, short status) {
            return base.Channel.GetLatestProcessVersion(sessionId, processIdentity, status);
        }
        
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity AddAlertProcess(string sessionId, CategoryIdentity category, string processName) {
            return base.Channel.AddAlertProcess(sessionId, category, processName);
        }
        
        public Galtarix.Connector.TotalAgility.JobService.RoleCollection GetProcessRoles(string sessionId, ProcessIdentity processIdentity, RoleFilter roleFilter) {
            return base.Channel.GetProcessRoles(sessionId, processIdentity, roleFilter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessActivitySummaryCollection GetActivitiesForProcess(string sessionId, ProcessIdentity processIdentity, ProcessActivityFilter processActivityFilter) {
            return base.Channel.GetActivitiesForProcess(sessionId, processIdentity, processActivityFilter);
        }
        
        public void DeleteProcess(string sessionId, ProcessIdentity processIdentity) {
            base.Channel.DeleteProcess(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkillLevelProcessRatioCollection GetProcessSkillLevelRatios(string sessionId, ProcessIdentity processIdentity, short ratioType) {
            return base.Channel.GetProcessSkillLevelRatios(sessionId, processIdentity, ratioType);
        }
        
        public System.DateTime UpdateProcessSkillLevelRatios(string sessionId, ProcessIdentity processIdentity, SkillLevelProcessRatioCollection skillLevelProcessRatioCollection, bool overwrite) {
            return base.Channel.UpdateProcessSkillLevelRatios(sessionId, processIdentity, skillLevelProcessRatioCollection, overwrite);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessVersionCollection GetProcessVersions(string sessionId, ProcessIdentity processIdentity, ProcessVersionFilter processVersionFilter) {
            return base.Channel.GetProcessVersions(sessionId, processIdentity, processVersionFilter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessVersion2Collection GetProcessVersions2(string sessionId, ProcessIdentity processIdentity, ProcessVersionFilter processVersionFilter) {
            return base.Channel.GetProcessVersions2(sessionId, processIdentity, processVersionFilter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ActivitiesSummary GetActivitiesSummary(string sessionId, ProcessActivityIdentityCollection processActivityIdentityCollection) {
            return base.Channel.GetActivitiesSummary(sessionId, processActivityIdentityCollection);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessDependencies GetProcessDependencies(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessDependencies(sessionId, processIdentity);
        }
        
        public string GetProcessHelpText(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessHelpText(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessType GetProcessType(string sessionId, string processId) {
            return base.Channel.GetProcessType(sessionId, processId);
        }
        
        public short GetProcessPriority(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessPriority(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity GetProcessIdentityForProcessName(string sessionId, string processName) {
            return base.Channel.GetProcessIdentityForProcessName(sessionId, processName);
        }
        
        public string GetProcessNameForProcessIdentity(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessNameForProcessIdentity(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessVariableAssociations GetProcessVariableAssociations(string sessionId, ProcessIdentity processIdentity, string varId, bool isProcessEvent) {
            return base.Channel.GetProcessVariableAssociations(sessionId, processIdentity, varId, isProcessEvent);
        }
        
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity IsProcessLocked(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.IsProcessLocked(sessionId, processIdentity);
        }
        
        public void LockProcess(string sessionId, ProcessIdentity processIdentity) {
            base.Channel.LockProcess(sessionId, processIdentity);
        }
        
        public void ReleaseProcess(string sessionId, ProcessIdentity processIdentity) {
            base.Channel.ReleaseProcess(sessionId, processIdentity);
        }
        
        public bool DoesProcessUseDynamicServiceStandards(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.DoesProcessUseDynamicServiceStandards(sessionId, processIdentity);
        }
        
        public short GetProcessAccessPermission(string sessionId, ProcessIdentity processIdentity, short accessType) {
            return base.Channel.GetProcessAccessPermission(sessionId, processIdentity, accessType);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinVariableCollection GetProcessTemplateSkinVariables(string sessionId, SkinIdentity skin) {
            return base.Channel.GetProcessTemplateSkinVariables(sessionId, skin);
        }
        
        public double GetLatestProcessTemplateVersion(string sessionId, ProcessIdentity processTemplate) {
            return base.Channel.GetLatestProcessTemplateVersion(sessionId, processTemplate);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinIdentityCollection GetSkinVersions(string sessionId, SkinSummary skinSummary) {
            return base.Channel.GetSkinVersions(sessionId, skinSummary);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkinSummary2Collection GetSkins(string sessionId, SkinFilter skinFilter) {
            return base.Channel.GetSkins(sessionId, skinFilter);
        }
        
        public string ExportSkin(string sessionId, SkinIdentity skinToExport) {
            return base.Channel.ExportSkin(sessionId, skinToExport);
        }
        
        public void DeleteSkins(string sessionId, ProcessTemplate processTemplate) {
            base.Channel.DeleteSkins(sessionId, processTemplate);
        }
        
        public void UpdateProcessPriority(string sessionId, ProcessIdentity processIdentity, short priority) {
            base.Channel.UpdateProcessPriority(sessionId, processIdentity, priority);
        }
        
        public void UpdateProcessExpectedDuration(string sessionId, ProcessIdentity processIdentity, Duration duration) {
            base.Channel.UpdateProcessExpectedDuration(sessionId, processIdentity, duration);
        }
        
        public void UpdateProcessBudget(string sessionId, ProcessIdentity processIdentity, Budget budget) {
            base.Channel.UpdateProcessBudget(sessionId, processIdentity, budget);
        }
        
        public void UpdateProcessExpectedCost(string sessionId, ProcessIdentity processIdentity, double expectedCost) {
            base.Channel.UpdateProcessExpectedCost(sessionId, processIdentity, expectedCost);
        }
        
        public void UpdateActivityExpectedDueDate(string sessionId, ProcessActivityIdentity processActivityIdentity, Duration duration) {
            base.Channel.UpdateActivityExpectedDueDate(sessionId, processActivityIdentity, duration);
        }
        
        public void UpdateActivityPriority(string sessionId, ProcessActivityIdentity activityIdentity, short priority) {
            base.Channel.UpdateActivityPriority(sessionId, activityIdentity, priority);
        }
        
        public void UpdateActivityExpectedDuration(string sessionId, ProcessActivityIdentity activityIdentity, Duration duration) {
            base.Channel.UpdateActivityExpectedDuration(sessionId, activityIdentity, duration);
        }
        
        public void UpdateProcessActivityResources(string sessionId, Process businessProcess) {
            base.Channel.UpdateProcessActivityResources(sessionId, businessProcess);
        }
        
        public void UpdateActivityResources(string sessionId, ProcessActivityIdentity processActivityIdentity, ActivityResources activityResources) {
            base.Channel.UpdateActivityResources(sessionId, processActivityIdentity, activityResources);
        }
        
        public void AddProcessRoles(string sessionId, ProcessIdentity processIdentity, RoleCollection roles) {
            base.Channel.AddProcessRoles(sessionId, processIdentity, roles);
        }
        
        public ProcessPerformanceStats GetProcessPerformanceStats(string sessionId, ProcessPerformanceStatsFilter processPerformanceStatsFilter) {
            return base.Channel.GetProcessPerformanceStats(sessionId, processPerformanceStatsFilter);
        }
        
        public void ReplaceProcessRoleMembers(string sessionId, ProcessIdentity processIdentity, RoleIdentity roleIdentity, ResourceIdentityCollection resources) {
            base.Channel.ReplaceProcessRoleMembers(sessionId, processIdentity, roleIdentity, resources);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessEventCollection GetProcessEvents(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessEvents(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessIdentityCollection GetProcessTemplates(string sessionId, ProcessTemplateFilter filter) {
            return base.Channel.GetProcessTemplates(sessionId, filter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessIdentityCollection GetCaseDefinitionAssociatedProcesses(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetCaseDefinitionAssociatedProcesses(sessionId, processIdentity);
        }
        
        public bool CanCaseDefinitionBeCopied(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.CanCaseDefinitionBeCopied(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.EventAssociationCollection GetCaseProcessEventAssociations(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetCaseProcessEventAssociations(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneAssociationCollection GetCaseProcessMilestoneAssociations(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetCaseProcessMilestoneAssociations(sessionId, processIdentity);
        }
        
        public void UpdateRagForProcess(string sessionId, ProcessIdentity processIdentity, RagStatus ragStatus) {
            base.Channel.UpdateRagForProcess(sessionId, processIdentity, ragStatus);
        }
        
        public string IsSkinLocked(string sessionId, SkinIdentity skinIdentity) {
            return base.Channel.IsSkinLocked(sessionId, skinIdentity);
        }
        
        public void LockSkin(string sessionId, SkinIdentity skinIdentity) {
            base.Channel.LockSkin(sessionId, skinIdentity);
        }
        
        public void UnlockSkin(string sessionId, SkinIdentity skinIdentity, bool force) {
            base.Channel.UnlockSkin(sessionId, skinIdentity, force);
        }
        
        public void UnlockProcess(string sessionId, ProcessIdentity processIdentity, ResourceIdentity lockResourceInfo, bool force) {
            base.Channel.UnlockProcess(sessionId, processIdentity, lockResourceInfo, force);
        }
        
        public bool IsSkinVariableInUse(string sessionId, VariableIdentity variable, ProcessIdentity processIdentity) {
            return base.Channel.IsSkinVariableInUse(sessionId, variable, processIdentity);
        }
        
        public void ResetQualityCounts(string sessionId) {
            base.Channel.ResetQualityCounts(sessionId);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ImportProcessData GetImportProcessData(string sessionId, ExportedProcess processToImport) {
            return base.Channel.GetImportProcessData(sessionId, processToImport);
        }
        
        public void ImportSkin(string sessionId, string skinXml) {
            base.Channel.ImportSkin(sessionId, skinXml);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.DeleteProcessErrorCollection DeleteProcesses(string sessionId, ProcessIdentityCollection processes) {
            return base.Channel.DeleteProcesses(sessionId, processes);
        }
        
        public string GetLatestProcessName(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetLatestProcessName(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ExportedProcessCollection ExportProcess(string sessionId, ProcessIdentity processToExport, ProcessExportOptions exportOptions) {
            return base.Channel.ExportProcess(sessionId, processToExport, exportOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ExportedProcessCollection ExportProcesses(string sessionId, ProcessIdentityCollection processesToExport, ProcessExportOptions exportOptions) {
            return base.Channel.ExportProcesses(sessionId, processesToExport, exportOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessImportErrorCollection ImportProcesses(string sessionId, ExportedProcessCollection processesToImport, ProcessImportOptions importOptions) {
            return base.Channel.ImportProcesses(sessionId, processesToImport, importOptions);
        }
        
        public void UpdateActivitiesAssociatedFile(string sessionId, ProcessActivityAssociatedFileCollection processActivityAssociatedFiles) {
            base.Channel.UpdateActivitiesAssociatedFile(sessionId, processActivityAssociatedFiles);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ExportedProcessDocument ExportProcessDocument(ProcessIdentityCollection processesToExport, ProcessDocumentExportOptions options) {
            return base.Channel.ExportProcessDocument(processesToExport, options);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessDocument GetProcessDocument(string sessionId, ProcessDocumentSettings processDocumentSettings) {
            return base.Channel.GetProcessDocument(sessionId, processDocumentSettings);
        }
        
        public void RemoveProcessSkillLevelRatio(string sessionId, ProcessIdentity processIdentity, short skillLevel, short ratioType) {
            base.Channel.RemoveProcessSkillLevelRatio(sessionId, processIdentity, skillLevel, ratioType);
        }
        
        public bool IsMilestoneInUse(string sessionId, ProcessIdentity processIdentity, short processType, MilestoneIdentity milestoneIdentity) {
            return base.Channel.IsMilestoneInUse(sessionId, processIdentity, processType, milestoneIdentity);
        }
        
        public bool IsVariableInUse(string sessionId, ProcessIdentity processIdentity, short processType, VariableIdentity variableIdentity) {
            return base.Channel.IsVariableInUse(sessionId, processIdentity, processType, variableIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.WorkQueueDefinitionIdentity GetProcessWorkQueueDefinition(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessWorkQueueDefinition(sessionId, processIdentity);
        }
        
        public bool IsRoleInUse(string sessionId, ProcessIdentity processIdentity, short processType, RoleIdentity roleIdentity) {
            return base.Channel.IsRoleInUse(sessionId, processIdentity, processType, roleIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.InputOutputVariables GetActivityInputsOutputs(string sessionId, ProcessActivityIdentity processActivityIdentity) {
            return base.Channel.GetActivityInputsOutputs(sessionId, processActivityIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.XpdlImportErrorCollection ImportXpdl(string sessionId, string xpdlToImport) {
            return base.Channel.ImportXpdl(sessionId, xpdlToImport);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary2Collection GetProcesses2(string sessionId, ProcessFilter2 processFilter) {
            return base.Channel.GetProcesses2(sessionId, processFilter);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetProcessCaptureSettings(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.SkillLevelProcessRatio GetSkillLevelProcessRatio(string sessionId, ProcessIdentity processIdentity, short skillLevel, short ratioType) {
            return base.Channel.GetSkillLevelProcessRatio(sessionId, processIdentity, skillLevel, ratioType);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessImportErrorCollection ImportProcesses2(string sessionId, ExportedProcessData exportedProcessData, ProcessImportOptions2 importOptions) {
            return base.Channel.ImportProcesses2(sessionId, exportedProcessData, importOptions);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ActivityNotification GetActivityEmailSettings(string sessionId, ProcessIdentity processIdentity, NodeIdentity nodeIdentity) {
            return base.Channel.GetActivityEmailSettings(sessionId, processIdentity, nodeIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessActivity2 GetActivityDetails(string sessionId, ProcessIdentity processIdentity, NodeIdentity nodeIdentity) {
            return base.Channel.GetActivityDetails(sessionId, processIdentity, nodeIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessInfo2 GetProcessInfo2(string sessionId, ProcessIdentity processIdentity, short processInfoFilter) {
            return base.Channel.GetProcessInfo2(sessionId, processIdentity, processInfoFilter);
        }
        
        public bool IsProcessInUseAsChildProcess(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.IsProcessInUseAsChildProcess(sessionId, processIdentity);
        }
        
        public bool IsStateInUseAssociatedProcesses(string sessionId, ProcessIdentity processIdentity, short processType, StateIdentity stateIdentity) {
            return base.Channel.IsStateInUseAssociatedProcesses(sessionId, processIdentity, processType, stateIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeCollection GetDocumentTypesForProcess(string sessionId, ProcessIdentity processIdentity) {
            return base.Channel.GetDocumentTypesForProcess(sessionId, processIdentity);
        }
        
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary3Collection GetProcesses3(string sessionId, ProcessFilter4 processFilter) {
            return base.Channel.GetProcesses3(sessionId, processFilter);
        }
    }
}
