namespace Galtarix.Connector.TotalAgility.WebService {
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
	public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<PlatformManagerWsSoap>, PlatformManagerWsSoap {
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		TakePendingActivityResponse PlatformManagerWsSoap.TakePendingActivity(TakePendingActivityRequest request) {
			return base.Channel.TakePendingActivity(request);
		}
		
		public PendingActivity TakePendingActivity(string SessionId, string JobId, short EPCount, short NodeId) {
			TakePendingActivityRequest inValue = new TakePendingActivityRequest();
			inValue.Body = new TakePendingActivityRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.EPCount = EPCount;
			inValue.Body.NodeId = NodeId;
			TakePendingActivityResponse retVal = ((PlatformManagerWsSoap)(this)).TakePendingActivity(inValue);
			return retVal.Body.TakePendingActivityResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetSessionIdResponse PlatformManagerWsSoap.GetSessionId(GetSessionIdRequest request) {
			return base.Channel.GetSessionId(request);
		}
		
		public SessionDetailsEntity GetSessionId(string LogonName, short LogonType) {
			GetSessionIdRequest inValue = new GetSessionIdRequest();
			inValue.Body = new GetSessionIdRequestBody();
			inValue.Body.LogonName = LogonName;
			inValue.Body.LogonType = LogonType;
			GetSessionIdResponse retVal = ((PlatformManagerWsSoap)(this)).GetSessionId(inValue);
			return retVal.Body.GetSessionIdResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		TakePendingActivity4Response PlatformManagerWsSoap.TakePendingActivity4(TakePendingActivity4Request request) {
			return base.Channel.TakePendingActivity4(request);
		}
		
		public PendingActivity TakePendingActivity4(string SessionId, string JobId, short EPCount, short NodeId) {
			TakePendingActivity4Request inValue = new TakePendingActivity4Request();
			inValue.Body = new TakePendingActivity4RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.EPCount = EPCount;
			inValue.Body.NodeId = NodeId;
			TakePendingActivity4Response retVal = ((PlatformManagerWsSoap)(this)).TakePendingActivity4(inValue);
			return retVal.Body.TakePendingActivity4Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		TakePendingActivity5Response PlatformManagerWsSoap.TakePendingActivity5(TakePendingActivity5Request request) {
			return base.Channel.TakePendingActivity5(request);
		}
		
		public PendingActivity2 TakePendingActivity5(string SessionId, string JobId, short EPCount, short NodeId) {
			TakePendingActivity5Request inValue = new TakePendingActivity5Request();
			inValue.Body = new TakePendingActivity5RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.EPCount = EPCount;
			inValue.Body.NodeId = NodeId;
			TakePendingActivity5Response retVal = ((PlatformManagerWsSoap)(this)).TakePendingActivity5(inValue);
			return retVal.Body.TakePendingActivity5Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetSubJobIDResponse PlatformManagerWsSoap.GetSubJobID(GetSubJobIDRequest request) {
			return base.Channel.GetSubJobID(request);
		}
		
		public string GetSubJobID(string SessionId, string JobId, short EmbeddedProcessCount) {
			GetSubJobIDRequest inValue = new GetSubJobIDRequest();
			inValue.Body = new GetSubJobIDRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			GetSubJobIDResponse retVal = ((PlatformManagerWsSoap)(this)).GetSubJobID(inValue);
			return retVal.Body.GetSubJobIDResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		LogonResponse PlatformManagerWsSoap.Logon(LogonRequest request) {
			return base.Channel.Logon(request);
		}
		
		public LogonDetails Logon(string LogonName, short LogonType, bool UnConditional) {
			LogonRequest inValue = new LogonRequest();
			inValue.Body = new LogonRequestBody();
			inValue.Body.LogonName = LogonName;
			inValue.Body.LogonType = LogonType;
			inValue.Body.UnConditional = UnConditional;
			LogonResponse retVal = ((PlatformManagerWsSoap)(this)).Logon(inValue);
			return retVal.Body.LogonResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		LogonUsingPasswordResponse PlatformManagerWsSoap.LogonUsingPassword(LogonUsingPasswordRequest request) {
			return base.Channel.LogonUsingPassword(request);
		}
		
		public LogonDetails LogonUsingPassword(string LogonName, string LogonPassword, short LogonType, bool UnConditional) {
			LogonUsingPasswordRequest inValue = new LogonUsingPasswordRequest();
			inValue.Body = new LogonUsingPasswordRequestBody();
			inValue.Body.LogonName = LogonName;
			inValue.Body.LogonPassword = LogonPassword;
			inValue.Body.LogonType = LogonType;
			inValue.Body.UnConditional = UnConditional;
			LogonUsingPasswordResponse retVal = ((PlatformManagerWsSoap)(this)).LogonUsingPassword(inValue);
			return retVal.Body.LogonUsingPasswordResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateNewJobUsingMapNameResponse PlatformManagerWsSoap.CreateNewJobUsingMapName(CreateNewJobUsingMapNameRequest request) {
			return base.Channel.CreateNewJobUsingMapName(request);
		}
		
		public string CreateNewJobUsingMapName(string SessionId, string ProcessName, Variable[] InitParams) {
			CreateNewJobUsingMapNameRequest inValue = new CreateNewJobUsingMapNameRequest();
			inValue.Body = new CreateNewJobUsingMapNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessName = ProcessName;
			inValue.Body.InitParams = InitParams;
			CreateNewJobUsingMapNameResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobUsingMapName(inValue);
			return retVal.Body.CreateNewJobUsingMapNameResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateNewCaseResponse PlatformManagerWsSoap.CreateNewCase(CreateNewCaseRequest request) {
			return base.Channel.CreateNewCase(request);
		}
		
		public string CreateNewCase(string SessionId, string ProcessId, string CaseReference, Variable[] InitParams) {
			CreateNewCaseRequest inValue = new CreateNewCaseRequest();
			inValue.Body = new CreateNewCaseRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessId = ProcessId;
			inValue.Body.CaseReference = CaseReference;
			inValue.Body.InitParams = InitParams;
			CreateNewCaseResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewCase(inValue);
			return retVal.Body.CreateNewCaseResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateNewCaseUsingMapNameResponse PlatformManagerWsSoap.CreateNewCaseUsingMapName(CreateNewCaseUsingMapNameRequest request) {
			return base.Channel.CreateNewCaseUsingMapName(request);
		}
		
		public string CreateNewCaseUsingMapName(string SessionId, string ProcessName, string CaseReference, Variable[] InitParams) {
			CreateNewCaseUsingMapNameRequest inValue = new CreateNewCaseUsingMapNameRequest();
			inValue.Body = new CreateNewCaseUsingMapNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessName = ProcessName;
			inValue.Body.CaseReference = CaseReference;
			inValue.Body.InitParams = InitParams;
			CreateNewCaseUsingMapNameResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewCaseUsingMapName(inValue);
			return retVal.Body.CreateNewCaseUsingMapNameResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateJobInCaseResponse PlatformManagerWsSoap.CreateJobInCase(CreateJobInCaseRequest request) {
			return base.Channel.CreateJobInCase(request);
		}
		
		public string CreateJobInCase(string SessionId, string ProcessId, string CaseJobId, Variable[] InitParams) {
			CreateJobInCaseRequest inValue = new CreateJobInCaseRequest();
			inValue.Body = new CreateJobInCaseRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessId = ProcessId;
			inValue.Body.CaseJobId = CaseJobId;
			inValue.Body.InitParams = InitParams;
			CreateJobInCaseResponse retVal = ((PlatformManagerWsSoap)(this)).CreateJobInCase(inValue);
			return retVal.Body.CreateJobInCaseResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateJobInCaseUsingMapNameResponse PlatformManagerWsSoap.CreateJobInCaseUsingMapName(CreateJobInCaseUsingMapNameRequest request) {
			return base.Channel.CreateJobInCaseUsingMapName(request);
		}
		
		public string CreateJobInCaseUsingMapName(string SessionId, string ProcessName, string CaseJobId, Variable[] InitParams) {
			CreateJobInCaseUsingMapNameRequest inValue = new CreateJobInCaseUsingMapNameRequest();
			inValue.Body = new CreateJobInCaseUsingMapNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessName = ProcessName;
			inValue.Body.CaseJobId = CaseJobId;
			inValue.Body.InitParams = InitParams;
			CreateJobInCaseUsingMapNameResponse retVal = ((PlatformManagerWsSoap)(this)).CreateJobInCaseUsingMapName(inValue);
			return retVal.Body.CreateJobInCaseUsingMapNameResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateJobInCaseUsingRefResponse PlatformManagerWsSoap.CreateJobInCaseUsingRef(CreateJobInCaseUsingRefRequest request) {
			return base.Channel.CreateJobInCaseUsingRef(request);
		}
		
		public string CreateJobInCaseUsingRef(string SessionId, string ProcessId, string CaseReference, Variable[] InitParams) {
			CreateJobInCaseUsingRefRequest inValue = new CreateJobInCaseUsingRefRequest();
			inValue.Body = new CreateJobInCaseUsingRefRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessId = ProcessId;
			inValue.Body.CaseReference = CaseReference;
			inValue.Body.InitParams = InitParams;
			CreateJobInCaseUsingRefResponse retVal = ((PlatformManagerWsSoap)(this)).CreateJobInCaseUsingRef(inValue);
			return retVal.Body.CreateJobInCaseUsingRefResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateJobInCaseUsingRefMapNameResponse PlatformManagerWsSoap.CreateJobInCaseUsingRefMapName(CreateJobInCaseUsingRefMapNameRequest request) {
			return base.Channel.CreateJobInCaseUsingRefMapName(request);
		}
		
		public string CreateJobInCaseUsingRefMapName(string SessionId, string ProcessName, string CaseReference, Variable[] InitParams) {
			CreateJobInCaseUsingRefMapNameRequest inValue = new CreateJobInCaseUsingRefMapNameRequest();
			inValue.Body = new CreateJobInCaseUsingRefMapNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessName = ProcessName;
			inValue.Body.CaseReference = CaseReference;
			inValue.Body.InitParams = InitParams;
			CreateJobInCaseUsingRefMapNameResponse retVal = ((PlatformManagerWsSoap)(this)).CreateJobInCaseUsingRefMapName(inValue);
			return retVal.Body.CreateJobInCaseUsingRefMapNameResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateNewJobAndProgressResponse PlatformManagerWsSoap.CreateNewJobAndProgress(CreateNewJobAndProgressRequest request) {
			return base.Channel.CreateNewJobAndProgress(request);
		}
		
		public ProgressDetails CreateNewJobAndProgress(string SessionId, string ProcessId, Variable[] InitParams) {
			CreateNewJobAndProgressRequest inValue = new CreateNewJobAndProgressRequest();
			inValue.Body = new CreateNewJobAndProgressRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessId = ProcessId;
			inValue.Body.InitParams = InitParams;
			CreateNewJobAndProgressResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobAndProgress(inValue);
			return retVal.Body.CreateNewJobAndProgressResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CreateNewJobAndProgressUsingNameResponse PlatformManagerWsSoap.CreateNewJobAndProgressUsingName(CreateNewJobAndProgressUsingNameRequest request) {
			return base.Channel.CreateNewJobAndProgressUsingName(request);
		}
		
		public ProgressDetails CreateNewJobAndProgressUsingName(string SessionId, string ProcessName, Variable[] InitParams) {
			CreateNewJobAndProgressUsingNameRequest inValue = new CreateNewJobAndProgressUsingNameRequest();
			inValue.Body = new CreateNewJobAndProgressUsingNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ProcessName = ProcessName;
			inValue.Body.InitParams = InitParams;
			CreateNewJobAndProgressUsingNameResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobAndProgressUsingName(inValue);
			return retVal.Body.CreateNewJobAndProgressUsingNameResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		LogOffResponse PlatformManagerWsSoap.LogOff(LogOffRequest request) {
			return base.Channel.LogOff(request);
		}
		
		public void LogOff(string SessionId) {
			LogOffRequest inValue = new LogOffRequest();
			inValue.Body = new LogOffRequestBody();
			inValue.Body.SessionId = SessionId;
			((PlatformManagerWsSoap)(this)).LogOff(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		LogOffUsersResponse PlatformManagerWsSoap.LogOffUsers(LogOffUsersRequest request) {
			return base.Channel.LogOffUsers(request);
		}
		
		public void LogOffUsers(string sessionId, ArrayOfString sessionIdsToLogOff) {
			LogOffUsersRequest inValue = new LogOffUsersRequest();
			inValue.Body = new LogOffUsersRequestBody();
			inValue.Body.sessionId = sessionId;
			inValue.Body.sessionIdsToLogOff = sessionIdsToLogOff;
			((PlatformManagerWsSoap)(this)).LogOffUsers(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		ActivityCompleteResponse PlatformManagerWsSoap.ActivityComplete(ActivityCompleteRequest request) {
			return base.Channel.ActivityComplete(request);
		}
		
		public void ActivityComplete(string SessionId, string JobId, Variable[] OutputVariables, short EmbeddedProcessCount, short NodeId) {
			ActivityCompleteRequest inValue = new ActivityCompleteRequest();
			inValue.Body = new ActivityCompleteRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.OutputVariables = OutputVariables;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			inValue.Body.NodeId = NodeId;
			((PlatformManagerWsSoap)(this)).ActivityComplete(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		SaveActivityResponse PlatformManagerWsSoap.SaveActivity(SaveActivityRequest request) {
			return base.Channel.SaveActivity(request);
		}
		
		public void SaveActivity(string SessionId, string JobId, short NodeId, short EmbeddedProcessCount, Variable[] InputVariables, Variable[] OutputVariables) {
			SaveActivityRequest inValue = new SaveActivityRequest();
			inValue.Body = new SaveActivityRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.NodeId = NodeId;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			inValue.Body.InputVariables = InputVariables;
			inValue.Body.OutputVariables = OutputVariables;
			((PlatformManagerWsSoap)(this)).SaveActivity(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		ActivityCompleteAndProgressResponse PlatformManagerWsSoap.ActivityCompleteAndProgress(ActivityCompleteAndProgressRequest request) {
			return base.Channel.ActivityCompleteAndProgress(request);
		}
		
		public ProgressDetails ActivityCompleteAndProgress(string SessionId, string JobId, Variable[] OutputVariables, short EmbeddedProcessCount, short NodeId) {
			ActivityCompleteAndProgressRequest inValue = new ActivityCompleteAndProgressRequest();
			inValue.Body = new ActivityCompleteAndProgressRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.OutputVariables = OutputVariables;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			inValue.Body.NodeId = NodeId;
			ActivityCompleteAndProgressResponse retVal = ((PlatformManagerWsSoap)(this)).ActivityCompleteAndProgress(inValue);
			return retVal.Body.ActivityCompleteAndProgressResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		PendingActivityCompleteResponse PlatformManagerWsSoap.PendingActivityComplete(PendingActivityCompleteRequest request) {
			return base.Channel.PendingActivityComplete(request);
		}
		
		public void PendingActivityComplete(string SessionId, string JobId, Variable[] OutputVariables, short EmbeddedProcessCount, short NodeId) {
			PendingActivityCompleteRequest inValue = new PendingActivityCompleteRequest();
			inValue.Body = new PendingActivityCompleteRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.OutputVariables = OutputVariables;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			inValue.Body.NodeId = NodeId;
			((PlatformManagerWsSoap)(this)).PendingActivityComplete(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		PendingActivityCompleteUsingActivityNameResponse PlatformManagerWsSoap.PendingActivityCompleteUsingActivityName(PendingActivityCompleteUsingActivityNameRequest request) {
			return base.Channel.PendingActivityCompleteUsingActivityName(request);
		}
		
		public void PendingActivityCompleteUsingActivityName(string SessionId, string JobId, Variable[] OutputVariables, string ActivityName) {
			PendingActivityCompleteUsingActivityNameRequest inValue = new PendingActivityCompleteUsingActivityNameRequest();
			inValue.Body = new PendingActivityCompleteUsingActivityNameRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.OutputVariables = OutputVariables;
			inValue.Body.ActivityName = ActivityName;
			((PlatformManagerWsSoap)(this)).PendingActivityCompleteUsingActivityName(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobPropsResponse PlatformManagerWsSoap.GetJobProps(GetJobPropsRequest request) {
			return base.Channel.GetJobProps(request);
		}
		
		public JobProperties GetJobProps(string SessionId, string JobId, short JobDatabase) {
			GetJobPropsRequest inValue = new GetJobPropsRequest();
			inValue.Body = new GetJobPropsRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.JobDatabase = JobDatabase;
			GetJobPropsResponse retVal = ((PlatformManagerWsSoap)(this)).GetJobProps(inValue);
			return retVal.Body.GetJobPropsResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobProps3Response PlatformManagerWsSoap.GetJobProps3(GetJobProps3Request request) {
			return base.Channel.GetJobProps3(request);
		}
		
		public JobProperties3 GetJobProps3(string SessionId, string JobId, short JobDatabase) {
			GetJobProps3Request inValue = new GetJobProps3Request();
			inValue.Body = new GetJobProps3RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.JobDatabase = JobDatabase;
			GetJobProps3Response retVal = ((PlatformManagerWsSoap)(this)).GetJobProps3(inValue);
			return retVal.Body.GetJobProps3Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobProps4Response PlatformManagerWsSoap.GetJobProps4(GetJobProps4Request request) {
			return base.Channel.GetJobProps4(request);
		}
		
		public JobProperties4 GetJobProps4(string SessionId, string JobId, short JobDatabase) {
			GetJobProps4Request inValue = new GetJobProps4Request();
			inValue.Body = new GetJobProps4RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.JobDatabase = JobDatabase;
			GetJobProps4Response retVal = ((PlatformManagerWsSoap)(this)).GetJobProps4(inValue);
			return retVal.Body.GetJobProps4Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobProps6Response PlatformManagerWsSoap.GetJobProps6(GetJobProps6Request request) {
			return base.Channel.GetJobProps6(request);
		}
		
		public JobProperties6 GetJobProps6(string SessionId, string JobId, bool AssociatedJobs) {
			GetJobProps6Request inValue = new GetJobProps6Request();
			inValue.Body = new GetJobProps6RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.AssociatedJobs = AssociatedJobs;
			GetJobProps6Response retVal = ((PlatformManagerWsSoap)(this)).GetJobProps6(inValue);
			return retVal.Body.GetJobProps6Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobProps7Response PlatformManagerWsSoap.GetJobProps7(GetJobProps7Request request) {
			return base.Channel.GetJobProps7(request);
		}
		
		public JobProperties7 GetJobProps7(string SessionId, string JobId, bool AssociatedJobs) {
			GetJobProps7Request inValue = new GetJobProps7Request();
			inValue.Body = new GetJobProps7RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.AssociatedJobs = AssociatedJobs;
			GetJobProps7Response retVal = ((PlatformManagerWsSoap)(this)).GetJobProps7(inValue);
			return retVal.Body.GetJobProps7Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetJobProps8Response PlatformManagerWsSoap.GetJobProps8(GetJobProps8Request request) {
			return base.Channel.GetJobProps8(request);
		}
		
		public JobProperties8 GetJobProps8(string SessionId, string JobId, bool AssociatedJobs) {
			GetJobProps8Request inValue = new GetJobProps8Request();
			inValue.Body = new GetJobProps8RequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.AssociatedJobs = AssociatedJobs;
			GetJobProps8Response retVal = ((PlatformManagerWsSoap)(this)).GetJobProps8(inValue);
			return retVal.Body.GetJobProps8Result;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		CancelActivityResponse PlatformManagerWsSoap.CancelActivity(CancelActivityRequest request) {
			return base.Channel.CancelActivity(request);
		}
		
		public void CancelActivity(string SessionId, short NodeId, short EmbeddedProcessCount, string JobId) {
			CancelActivityRequest inValue = new CancelActivityRequest();
			inValue.Body = new CancelActivityRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.NodeId = NodeId;
			inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
			inValue.Body.JobId = JobId;
			((PlatformManagerWsSoap)(this)).CancelActivity(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		AddNoteResponse PlatformManagerWsSoap.AddNote(AddNoteRequest request) {
			return base.Channel.AddNote(request);
		}
		
		public void AddNote(string SessionId, string JobId, string Note) {
			AddNoteRequest inValue = new AddNoteRequest();
			inValue.Body = new AddNoteRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.Note = Note;
			((PlatformManagerWsSoap)(this)).AddNote(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		UpdateNoteResponse PlatformManagerWsSoap.UpdateNote(UpdateNoteRequest request) {
			return base.Channel.UpdateNote(request);
		}
		
		public void UpdateNote(string SessionId, string JobId, System.DateTime DateNoteEntered, string Note) {
			UpdateNoteRequest inValue = new UpdateNoteRequest();
			inValue.Body = new UpdateNoteRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.DateNoteEntered = DateNoteEntered;
			inValue.Body.Note = Note;
			((PlatformManagerWsSoap)(this)).UpdateNote(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		UpdateJobOwnerResponse PlatformManagerWsSoap.UpdateJobOwner(UpdateJobOwnerRequest request) {
			return base.Channel.UpdateJobOwner(request);
		}
		
		public void UpdateJobOwner(string SessionId, string JobId, string JobOwnerID) {
			UpdateJobOwnerRequest inValue = new UpdateJobOwnerRequest();
			inValue.Body = new UpdateJobOwnerRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.JobOwnerID = JobOwnerID;
			((PlatformManagerWsSoap)(this)).UpdateJobOwner(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		UpdateJobOwnersResponse PlatformManagerWsSoap.UpdateJobOwners(UpdateJobOwnersRequest request) {
			return base.Channel.UpdateJobOwners(request);
		}
		
		public void UpdateJobOwners(string SessionId, ArrayOfString JobIds, string JobOwnerID) {
			UpdateJobOwnersRequest inValue = new UpdateJobOwnersRequest();
			inValue.Body = new UpdateJobOwnersRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobIds = JobIds;
			inValue.Body.JobOwnerID = JobOwnerID;
			((PlatformManagerWsSoap)(this)).UpdateJobOwners(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		ChangeJobStateResponse PlatformManagerWsSoap.ChangeJobState(ChangeJobStateRequest request) {
			return base.Channel.ChangeJobState(request);
		}
		
		public void ChangeJobState(string SessionId, string JobId, string State) {
			ChangeJobStateRequest inValue = new ChangeJobStateRequest();
			inValue.Body = new ChangeJobStateRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.State = State;
			((PlatformManagerWsSoap)(this)).ChangeJobState(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		DeleteNoteResponse PlatformManagerWsSoap.DeleteNote(DeleteNoteRequest request) {
			return base.Channel.DeleteNote(request);
		}
		
		public void DeleteNote(string SessionId, string JobId, System.DateTime DateNoteEntered) {
			DeleteNoteRequest inValue = new DeleteNoteRequest();
			inValue.Body = new DeleteNoteRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.DateNoteEntered = DateNoteEntered;
			((PlatformManagerWsSoap)(this)).DeleteNote(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		GetActivitiesCompletedByResourceResponse PlatformManagerWsSoap.GetActivitiesCompletedByResource(GetActivitiesCompletedByResourceRequest request) {
			return base.Channel.GetActivitiesCompletedByResource(request);
		}
		
		public ActivityHistory[] GetActivitiesCompletedByResource(string SessionId, string ResourceId, short JobDatabase) {
			GetActivitiesCompletedByResourceRequest inValue = new GetActivitiesCompletedByResourceRequest();
			inValue.Body = new GetActivitiesCompletedByResourceRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ResourceId = ResourceId;
			inValue.Body.JobDatabase = JobDatabase;
			GetActivitiesCompletedByResourceResponse retVal = ((PlatformManagerWsSoap)(this)).GetActivitiesCompletedByResource(inValue);
			return retVal.Body.GetActivitiesCompletedByResourceResult;
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		PerformActionResponse PlatformManagerWsSoap.PerformAction(PerformActionRequest request) {
			return base.Channel.PerformAction(request);
		}
		
		public void PerformAction(string SessionId, string JobId, short ActionType) {
			PerformActionRequest inValue = new PerformActionRequest();
			inValue.Body = new PerformActionRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.JobId = JobId;
			inValue.Body.ActionType = ActionType;
			((PlatformManagerWsSoap)(this)).PerformAction(inValue);
		}
		
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
		PerformActionsResponse PlatformManagerWsSoap.PerformActions(PerformActionsRequest request) {
			return base.Channel.PerformActions(request);
		}
		
		public void PerformActions(string SessionId, short ActionType, ArrayOfString JobIds) {
			PerformActionsRequest inValue = new PerformActionsRequest();
			inValue.Body = new PerformActionsRequestBody();
			inValue.Body.SessionId = SessionId;
			inValue.Body.ActionType = ActionType;
			inValue.Body.JobIds = JobIds;
			((PlatformManagerWsSoap)(this)).PerformActions(inValue);
		}
	}
}
