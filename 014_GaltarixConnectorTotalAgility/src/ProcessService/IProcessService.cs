namespace Galtarix.Connector.TotalAgility.ProcessService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleCollection = Galtarix.Connector.TotalAgility.JobService.RoleCollection;
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="ProcessService.IProcessService")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface IProcessService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/SaveProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/SaveProcessResponse")]
        ProcessIdentity SaveProcess(string sessionId, Process process, SaveProcessOptions saveProcessOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/SaveProcess2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/SaveProcess2Response")]
        SavedProcess SaveProcess2(string sessionId, Process process, SaveProcessOptions saveProcessOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetImportProcessesData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetImportProcessesDataRespon" +
            "se")]
        ImportProcessDataCollection GetImportProcessesData(string sessionId, ExportedProcessCollection processesToImport);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessResponse")]
        Process GetProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcessResponse")]
        ProcessImportError ImportProcess(string sessionId, ExportedProcess processToImport, ProcessImportOptions importOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcess2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcess2Response")]
        ProcessImportError2 ImportProcess2(string sessionId, ExportedProcess processToImport, ProcessImportOptions importOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessNodes", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessNodesResponse")]
        NodeSummaryCollection GetProcessNodes(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessStatesSummary", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessStatesSummaryResponse" +
            "")]
        StateIdentityCollection GetProcessStatesSummary(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInfo", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInfoResponse")]
        ProcessInfo GetProcessInfo(string sessionId, ProcessIdentity processIdentity, short processInfoFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetRecentProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetRecentProcessesResponse")]
        ProcessSummaryCollection GetRecentProcesses(string sessionId, RecentProcessFilter filter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetEmbeddedProcessViewerData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetEmbeddedProcessViewerData" +
            "Response")]
        string GetEmbeddedProcessViewerData(string sessionId, ProcessIdentity processIdentity, short dataFormat);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessMilestones", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessMilestonesResponse")]
        MilestoneSummaryCollection GetProcessMilestones(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessesResponse")]
        ProcessSummaryCollection GetProcesses(string sessionId, ProcessFilter filter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetAllProcessStates", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetAllProcessStatesResponse" +
            "")]
        StateIdentityCollection GetAllProcessStates(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteSkinResponse")]
        void DeleteSkin(string sessionId, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinRuleVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinRuleVariablesRespon" +
            "se")]
        VariableSummaryCollection GetSkinRuleVariables(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinsSummaryByTemplate", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinsSummaryByTemplateResp" +
            "onse")]
        SkinSummaryCollection GetSkinsSummaryByTemplate(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinNodes", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinNodesResponse")]
        SkinNodeCollection GetSkinNodes(string sessionId, ProcessIdentity processIdentity, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinVariablesResponse")]
        SkinVariableCollection GetSkinVariables(string sessionId, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessSummary", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessSummaryResponse")]
        ProcessSummary GetProcessSummary(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplate", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplateResponse")]
        ProcessTemplate GetProcessTemplate(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVariablesResponse")]
        VariableCollection GetProcessVariables(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/AddSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/AddSkinResponse")]
        SkinIdentity AddSkin(string sessionId, Skin skin);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinResponse")]
        Skin GetSkin(string sessionId, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitialization", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitialization" +
            "Response")]
        ProcessInitialization GetProcessInitialization(string sessionId, ProcessIdentity processIdentity);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitialization2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitialization2" +
            "Response")]
        ProcessInitialization GetProcessInitialization2(string sessionId, ProcessIdentity processIdentity, ProcessInitializationOptions initializationOptions);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessViewerData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessViewerDataResponse")]
        ProcessViewerData GetProcessViewerData(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessVersion", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessVersionRe" +
            "sponse")]
        double GetLatestProcessVersion(string sessionId, ProcessIdentity processIdentity, short status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/AddAlertProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/AddAlertProcessResponse")]
        ProcessIdentity AddAlertProcess(string sessionId, CategoryIdentity category, string processName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessRoles", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessRolesResponse")]
        RoleCollection GetProcessRoles(string sessionId, ProcessIdentity processIdentity, RoleFilter roleFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivitiesForProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivitiesForProce" +
            "ssResponse")]
        ProcessActivitySummaryCollection GetActivitiesForProcess(string sessionId, ProcessIdentity processIdentity, ProcessActivityFilter processActivityFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteProcessResponse")]
        void DeleteProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessSkillLevelRatios", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessSkillLevelRatios" +
            "Response")]
        SkillLevelProcessRatioCollection GetProcessSkillLevelRatios(string sessionId, ProcessIdentity processIdentity, short ratioType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessSkillLevelRatios", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessSkillLevelRa" +
            "tiosResponse")]
        System.DateTime UpdateProcessSkillLevelRatios(string sessionId, ProcessIdentity processIdentity, SkillLevelProcessRatioCollection skillLevelProcessRatioCollection, bool overwrite);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVersions", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVersionsResponse")]
        ProcessVersionCollection GetProcessVersions(string sessionId, ProcessIdentity processIdentity, ProcessVersionFilter processVersionFilter);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVersions2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVersions2Response")]
        ProcessVersion2Collection GetProcessVersions2(string sessionId, ProcessIdentity processIdentity, ProcessVersionFilter processVersionFilter);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivitiesSummary", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivitiesSummaryResp" +
            "onse")]
        ActivitiesSummary GetActivitiesSummary(string sessionId, ProcessActivityIdentityCollection processActivityIdentityCollection);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessDependencies", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessDependenciesResponse" +
            "")]
        ProcessDependencies GetProcessDependencies(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessHelpText", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessHelpTextResponse")]
        string GetProcessHelpText(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessType", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTypeResponse")]
        ProcessType GetProcessType(string sessionId, string processId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessPriority", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessPriorityResponse" +
            "")]
        short GetProcessPriority(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessIdentityForProcessName", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessIdentityForPr" +
            "ocessNameResponse")]
        ProcessIdentity GetProcessIdentityForProcessName(string sessionId, string processName);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessNameForProcessIdentity", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessNameForPr" +
            "ocessIdentityResponse")]
        string GetProcessNameForProcessIdentity(string sessionId, ProcessIdentity processIdentity);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVariableAssociations", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessVariableAs" +
            "sociationsResponse")]
        ProcessVariableAssociations GetProcessVariableAssociations(string sessionId, ProcessIdentity processIdentity, string varId, bool isProcessEvent);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsProcessLocked", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsProcessLockedResponse")]
        ResourceIdentity IsProcessLocked(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/LockProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/LockProcessResponse")]
        void LockProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ReleaseProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ReleaseProcessResponse")]
        void ReleaseProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/DoesProcessUseDynamicServiceStandards", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/DoesProcessUseDynamicSer" +
            "viceStandardsResponse")]
        bool DoesProcessUseDynamicServiceStandards(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessAccessPermission", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessAccessPermi" +
            "ssionResponse")]
        short GetProcessAccessPermission(string sessionId, ProcessIdentity processIdentity, short accessType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplateSkinVariables", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplateSki" +
            "nVariablesResponse")]
        SkinVariableCollection GetProcessTemplateSkinVariables(string sessionId, SkinIdentity skin);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessTemplateVersion", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessTempla" +
            "teVersionResponse")]
        double GetLatestProcessTemplateVersion(string sessionId, ProcessIdentity processTemplate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinVersions", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinVersionsResponse")]
        SkinIdentityCollection GetSkinVersions(string sessionId, SkinSummary skinSummary);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkins", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkinsResponse")]
        SkinSummary2Collection GetSkins(string sessionId, SkinFilter skinFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportSkinResponse")]
        string ExportSkin(string sessionId, SkinIdentity skinToExport);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteSkins", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteSkinsResponse")]
        void DeleteSkins(string sessionId, ProcessTemplate processTemplate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessPriority", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessPriorityRespo" +
            "nse")]
        void UpdateProcessPriority(string sessionId, ProcessIdentity processIdentity, short priority);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessExpectedDuration", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessExpectedD" +
            "urationResponse")]
        void UpdateProcessExpectedDuration(string sessionId, ProcessIdentity processIdentity, Duration duration);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessBudget", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessBudgetResponse")]
        void UpdateProcessBudget(string sessionId, ProcessIdentity processIdentity, Budget budget);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessExpectedCost", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessExpectedCost" +
            "Response")]
        void UpdateProcessExpectedCost(string sessionId, ProcessIdentity processIdentity, double expectedCost);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityExpectedDueDate", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityExpected" +
            "DueDateResponse")]
        void UpdateActivityExpectedDueDate(string sessionId, ProcessActivityIdentity processActivityIdentity, Duration duration);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityPriority", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityPriorityRe" +
            "sponse")]
        void UpdateActivityPriority(string sessionId, ProcessActivityIdentity activityIdentity, short priority);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityExpectedDuration", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityExpectedD" +
            "urationResponse")]
        void UpdateActivityExpectedDuration(string sessionId, ProcessActivityIdentity activityIdentity, Duration duration);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessActivityResources", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateProcessActivityRe" +
            "sourcesResponse")]
        void UpdateProcessActivityResources(string sessionId, Process businessProcess);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityResources", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivityResources" +
            "Response")]
        void UpdateActivityResources(string sessionId, ProcessActivityIdentity processActivityIdentity, ActivityResources activityResources);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/AddProcessRoles", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/AddProcessRolesResponse")]
        void AddProcessRoles(string sessionId, ProcessIdentity processIdentity, RoleCollection roles);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessPerformanceStats", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessPerformanceSt" +
            "atsResponse")]
        ProcessPerformanceStats GetProcessPerformanceStats(string sessionId, ProcessPerformanceStatsFilter processPerformanceStatsFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ReplaceProcessRoleMembers", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ReplaceProcessRoleMembersRe" +
            "sponse")]
        void ReplaceProcessRoleMembers(string sessionId, ProcessIdentity processIdentity, RoleIdentity roleIdentity, ResourceIdentityCollection resources);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessEvents", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessEventsResponse")]
        ProcessEventCollection GetProcessEvents(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplates", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessTemplatesResponse" +
            "")]
        ProcessIdentityCollection GetProcessTemplates(string sessionId, ProcessTemplateFilter filter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseDefinitionAssociatedProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseDefinitio" +
            "nAssociatedProcessesResponse")]
        ProcessIdentityCollection GetCaseDefinitionAssociatedProcesses(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/CanCaseDefinitionBeCopied", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/CanCaseDefinitionBeCopiedR" +
            "esponse")]
        bool CanCaseDefinitionBeCopied(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseProcessEventAssociations", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseProcessEventAsso" +
            "ciationsResponse")]
        EventAssociationCollection GetCaseProcessEventAssociations(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseProcessMilestoneAssociations", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetCaseProcessMiles" +
            "toneAssociationsResponse")]
        MilestoneAssociationCollection GetCaseProcessMilestoneAssociations(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateRagForProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateRagForProcessRespon" +
            "se")]
        void UpdateRagForProcess(string sessionId, ProcessIdentity processIdentity, RagStatus ragStatus);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsSkinLocked", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsSkinLockedResponse")]
        string IsSkinLocked(string sessionId, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/LockSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/LockSkinResponse")]
        void LockSkin(string sessionId, SkinIdentity skinIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UnlockSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UnlockSkinResponse")]
        void UnlockSkin(string sessionId, SkinIdentity skinIdentity, bool force);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UnlockProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UnlockProcessResponse")]
        void UnlockProcess(string sessionId, ProcessIdentity processIdentity, ResourceIdentity lockResourceInfo, bool force);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsSkinVariableInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsSkinVariableInUseRe" +
            "sponse")]
        bool IsSkinVariableInUse(string sessionId, VariableIdentity variable, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ResetQualityCounts", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ResetQualityCountsRe" +
            "sponse")]
        void ResetQualityCounts(string sessionId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetImportProcessData", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetImportProcessDataRespon" +
            "se")]
        ImportProcessData GetImportProcessData(string sessionId, ExportedProcess processToImport);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportSkin", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportSkinResponse")]
        void ImportSkin(string sessionId, string skinXml);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/DeleteProcessesResponse")]
        DeleteProcessErrorCollection DeleteProcesses(string sessionId, ProcessIdentityCollection processes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessName", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetLatestProcessNameRes" +
            "ponse")]
        string GetLatestProcessName(string sessionId, ProcessIdentity processIdentity);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcessResponse")]
        ExportedProcessCollection ExportProcess(string sessionId, ProcessIdentity processToExport, ProcessExportOptions exportOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcessesResponse")]
        ExportedProcessCollection ExportProcesses(string sessionId, ProcessIdentityCollection processesToExport, ProcessExportOptions exportOptions);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcessesResponse")]
        ProcessImportErrorCollection ImportProcesses(string sessionId, ExportedProcessCollection processesToImport, ProcessImportOptions importOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivitiesAssociatedFile", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/UpdateActivitiesAssociat" +
            "edFileResponse")]
        void UpdateActivitiesAssociatedFile(string sessionId, ProcessActivityAssociatedFileCollection processActivityAssociatedFiles);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcessDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ExportProcessDocumentRes" +
            "ponse")]
        ExportedProcessDocument ExportProcessDocument(ProcessIdentityCollection processesToExport, ProcessDocumentExportOptions options);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessDocumentResponse")]
        ProcessDocument GetProcessDocument(string sessionId, ProcessDocumentSettings processDocumentSettings);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/RemoveProcessSkillLevelRatio", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/RemoveProcessSkillLevelRa" +
            "tioResponse")]
        void RemoveProcessSkillLevelRatio(string sessionId, ProcessIdentity processIdentity, short skillLevel, short ratioType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsMilestoneInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsMilestoneInUseResponse")]
        bool IsMilestoneInUse(string sessionId, ProcessIdentity processIdentity, short processType, MilestoneIdentity milestoneIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsVariableInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsVariableInUseResponse")]
        bool IsVariableInUse(string sessionId, ProcessIdentity processIdentity, short processType, VariableIdentity variableIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessWorkQueueDefinition", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessWorkQueueD" +
            "efinitionResponse")]
        WorkQueueDefinitionIdentity GetProcessWorkQueueDefinition(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsRoleInUse", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsRoleInUseResponse")]
        bool IsRoleInUse(string sessionId, ProcessIdentity processIdentity, short processType, RoleIdentity roleIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityInputsOutputs", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityInputsOutp" +
            "utsResponse")]
        InputOutputVariables GetActivityInputsOutputs(string sessionId, ProcessActivityIdentity processActivityIdentity);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportXpdl", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportXpdlResponse")]
        XpdlImportErrorCollection ImportXpdl(string sessionId, string xpdlToImport);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses2Response")]
        ProcessSummary2Collection GetProcesses2(string sessionId, ProcessFilter2 processFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessCaptureSettings", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessCaptureSettin" +
            "gsResponse")]
        ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkillLevelProcessRatio", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetSkillLevelProcessRat" +
            "ioResponse")]
        SkillLevelProcessRatio GetSkillLevelProcessRatio(string sessionId, ProcessIdentity processIdentity, short skillLevel, short ratioType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcesses2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/ImportProcesses2Response")]
        ProcessImportErrorCollection ImportProcesses2(string sessionId, ExportedProcessData exportedProcessData, ProcessImportOptions2 importOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityEmailSettings", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityEmailSetti" +
            "ngsResponse")]
        ActivityNotification GetActivityEmailSettings(string sessionId, ProcessIdentity processIdentity, NodeIdentity nodeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityDetails", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetActivityDetailsResp" +
            "onse")]
        ProcessActivity2 GetActivityDetails(string sessionId, ProcessIdentity processIdentity, NodeIdentity nodeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInfo2", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInfo2Response")]
        ProcessInfo2 GetProcessInfo2(string sessionId, ProcessIdentity processIdentity, short processInfoFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsProcessInUseAsChildProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsProcessInUseAsChi" +
            "ldProcessResponse")]
        bool IsProcessInUseAsChildProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/IsStateInUseAssociatedProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/IsStateInUseAssocia" +
            "tedProcessesResponse")]
        bool IsStateInUseAssociatedProcesses(string sessionId, ProcessIdentity processIdentity, short processType, StateIdentity stateIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetDocumentTypesForProcess", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetDocumentTypesFor" +
            "ProcessResponse")]
        DocumentTypeCollection GetDocumentTypesForProcess(string sessionId, ProcessIdentity processIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses3", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses3Response")]
        ProcessSummary3Collection GetProcesses3(string sessionId, ProcessFilter4 processFilter);
    
	}
}
