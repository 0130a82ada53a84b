#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.WebService {

    public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<WebService.PlatformManagerWsSoap>, WebService.PlatformManagerWsSoap {

        /// <summary>
        /// Reports an activity as complete, with a start time and a cost, and returns nothing
        /// because the response message is never read.
        /// </summary>
        public void ActivityCompleteWithTimeAndCost(string SessionId, string JobId, WebService.Variable[] OPVars, short EmbeddedProcessCount, short NodeId, System.DateTime StartTime, double Cost) {
            // The request wrapper and its Body are separate objects; the Body is created here so
            // each parameter below can be copied onto it one field at a time.
            WebService.ActivityCompleteWithTimeAndCostRequest inValue = new WebService.ActivityCompleteWithTimeAndCostRequest();
            inValue.Body = new WebService.ActivityCompleteWithTimeAndCostRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            // Assigning the array stores the caller's reference, so whatever the array holds when
            // the call is made is what gets serialized.
            inValue.Body.OPVars = OPVars;
            // EmbeddedProcessCount and NodeId are short, so a caller holding int values must cast
            // them, and anything outside -32768 to 32767 cannot be sent.
            inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
            inValue.Body.NodeId = NodeId;
            inValue.Body.StartTime = StartTime;
            // Cost is a double passed as given; the client applies no rounding, range check or
            // currency handling.
            inValue.Body.Cost = Cost;
            ((WebService.PlatformManagerWsSoap)(this)).ActivityCompleteWithTimeAndCost(inValue);
        }

        /// <summary>
        /// Advanced editor-browsable state lets editors that honour the attribute hide this
        /// message-level member from completion lists, leaving the parameter overload below as the
        /// visible entry point.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobUsingVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobUsingVersion(WebService.CreateNewJobUsingVersionRequest request) {
            // Serialization, transport and fault handling all happen inside this channel call,
            // which blocks until the reply arrives; a SOAP fault or communication failure surfaces
            // as an exception thrown from here rather than as a return value.
            return base.Channel.CreateNewJobUsingVersion(request);
        }

        /// <summary>
        /// Starts a job for the process given by ProcessId at an explicit MapVersion and returns
        /// the string the service puts in the response body.
        /// </summary>
        public string CreateNewJobUsingVersion(string SessionId, string ProcessId, double MapVersion, WebService.Variable[] InitParams) {
            WebService.CreateNewJobUsingVersionRequest inValue = new WebService.CreateNewJobUsingVersionRequest();
            inValue.Body = new WebService.CreateNewJobUsingVersionRequestBody();
            // SessionId is supplied on every call; nothing in this class creates, caches or
            // refreshes a session, so callers must pass one they already hold.
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            // The version travels as a double exactly as given; the client neither rounds it nor
            // checks it against any list of versions.
            inValue.Body.MapVersion = MapVersion;
            inValue.Body.InitParams = InitParams;
            // The cast to the interface is what routes this call to the explicit member above:
            // explicitly implemented members are reachable only through the interface type, and no
            // public method on the class takes the request message, so without the cast this line
            // would not compile.
            WebService.CreateNewJobUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobUsingVersion(inValue);
            // The result is read from the response Body without a null check, so a response whose
            // Body is null would throw NullReferenceException here.
            return retVal.Body.CreateNewJobUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobSyncUsingVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobSyncUsingVersion(WebService.CreateNewJobSyncUsingVersionRequest request) {
            // Returns the channel's response message unchanged; unwrapping the result is left to
            // the parameter overload that follows.
            return base.Channel.CreateNewJobSyncUsingVersion(request);
        }

        /// <summary>
        /// Takes the same inputs as CreateNewJobUsingVersion plus ReturnParamsIds, and returns a
        /// CreateNewJobSyncDetails object rather than a plain string.
        /// </summary>
        public WebService.CreateNewJobSyncDetails CreateNewJobSyncUsingVersion(string SessionId, string ProcessId, double MapVersion, WebService.Variable[] InitParams, WebService.ArrayOfString ReturnParamsIds) {
            WebService.CreateNewJobSyncUsingVersionRequest inValue = new WebService.CreateNewJobSyncUsingVersionRequest();
            inValue.Body = new WebService.CreateNewJobSyncUsingVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.MapVersion = MapVersion;
            inValue.Body.InitParams = InitParams;
            // ReturnParamsIds is the ArrayOfString wrapper type, not string[], so callers must
            // build that type; it is stored on the body as given.
            inValue.Body.ReturnParamsIds = ReturnParamsIds;
            WebService.CreateNewJobSyncUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobSyncUsingVersion(inValue);
            return retVal.Body.CreateNewJobSyncUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetMapVersionsResponse WebService.PlatformManagerWsSoap.GetMapVersions(WebService.GetMapVersionsRequest request) {
            // Like the other explicit members, this forwards the message untouched and adds no
            // retry, timeout or logging of its own.
            return base.Channel.GetMapVersions(request);
        }

        /// <summary>
        /// Returns the MapVersionDetails array for one process exactly as deserialized from the
        /// response, with no filtering or sorting done by the client.
        /// </summary>
        public WebService.MapVersionDetails[] GetMapVersions(string SessionId, string ProcessId, short MapStatus, short AccessType) {
            WebService.GetMapVersionsRequest inValue = new WebService.GetMapVersionsRequest();
            inValue.Body = new WebService.GetMapVersionsRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            // MapStatus and AccessType are raw short codes; this method gives them no meaning and
            // applies no range check before sending them.
            inValue.Body.MapStatus = MapStatus;
            inValue.Body.AccessType = AccessType;
            WebService.GetMapVersionsResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).GetMapVersions(inValue);
            return retVal.Body.GetMapVersionsResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetInitVarListUsingVersionResponse WebService.PlatformManagerWsSoap.GetInitVarListUsingVersion(WebService.GetInitVarListUsingVersionRequest request) {
            return base.Channel.GetInitVarListUsingVersion(request);
        }

        /// <summary>
        /// Fetches the Variable array for a process at one map version; Variable[] is also the type
        /// of InitParams on the job-creation methods, so the list read here can be filled in and
        /// passed straight back when starting a job.
        /// </summary>
        public WebService.Variable[] GetInitVarListUsingVersion(string SessionId, string ProcessId, double MapVersion) {
            WebService.GetInitVarListUsingVersionRequest inValue = new WebService.GetInitVarListUsingVersionRequest();
            inValue.Body = new WebService.GetInitVarListUsingVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.MapVersion = MapVersion;
            WebService.GetInitVarListUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).GetInitVarListUsingVersion(inValue);
            return retVal.Body.GetInitVarListUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetInitVarList3Response WebService.PlatformManagerWsSoap.GetInitVarList3(WebService.GetInitVarList3Request request) {
            return base.Channel.GetInitVarList3(request);
        }

        /// <summary>
        /// Takes the same three inputs as GetInitVarListUsingVersion but yields VariableDisplayName
        /// elements instead of Variable, so its result cannot be handed to an InitParams parameter
        /// without conversion.
        /// </summary>
        public WebService.VariableDisplayName[] GetInitVarList3(string SessionId, string ProcessId, double MapVersion) {
            WebService.GetInitVarList3Request inValue = new WebService.GetInitVarList3Request();
            inValue.Body = new WebService.GetInitVarList3RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.MapVersion = MapVersion;
            WebService.GetInitVarList3Response retVal = ((WebService.PlatformManagerWsSoap)(this)).GetInitVarList3(inValue);
            return retVal.Body.GetInitVarList3Result;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobAndProgressUsingVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobAndProgressUsingVersion(WebService.CreateNewJobAndProgressUsingVersionRequest request) {
            // Each explicit member calls the channel method of the same name, so renaming one side
            // alone would break the forwarding.
            return base.Channel.CreateNewJobAndProgressUsingVersion(request);
        }

        /// <summary>
        /// Creates a job and returns ProgressDetails instead of a job id string; here the version
        /// field on the body is named Version, not MapVersion, because each request body type
        /// declares its own field names.
        /// </summary>
        public WebService.ProgressDetails CreateNewJobAndProgressUsingVersion(string SessionId, string ProcessId, double Version, WebService.Variable[] InitParams) {
            WebService.CreateNewJobAndProgressUsingVersionRequest inValue = new WebService.CreateNewJobAndProgressUsingVersionRequest();
            inValue.Body = new WebService.CreateNewJobAndProgressUsingVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            inValue.Body.Version = Version;
            inValue.Body.InitParams = InitParams;
            WebService.CreateNewJobAndProgressUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobAndProgressUsingVersion(inValue);
            return retVal.Body.CreateNewJobAndProgressUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobAndProgressUsingNameAndVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobAndProgressUsingNameAndVersion(WebService.CreateNewJobAndProgressUsingNameAndVersionRequest request) {
            return base.Channel.CreateNewJobAndProgressUsingNameAndVersion(request);
        }

        /// <summary>
        /// Chooses the process by ProcessName rather than by id; otherwise it matches
        /// CreateNewJobAndProgressUsingVersion and returns the same ProgressDetails type.
        /// </summary>
        public WebService.ProgressDetails CreateNewJobAndProgressUsingNameAndVersion(string SessionId, string ProcessName, double Version, WebService.Variable[] InitParams) {
            WebService.CreateNewJobAndProgressUsingNameAndVersionRequest inValue = new WebService.CreateNewJobAndProgressUsingNameAndVersionRequest();
            inValue.Body = new WebService.CreateNewJobAndProgressUsingNameAndVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessName = ProcessName;
            inValue.Body.Version = Version;
            inValue.Body.InitParams = InitParams;
            WebService.CreateNewJobAndProgressUsingNameAndVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobAndProgressUsingNameAndVersion(inValue);
            return retVal.Body.CreateNewJobAndProgressUsingNameAndVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobUsingMapNameAndVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobUsingMapNameAndVersion(WebService.CreateNewJobUsingMapNameAndVersionRequest request) {
            return base.Channel.CreateNewJobUsingMapNameAndVersion(request);
        }

        /// <summary>
        /// Name-based counterpart of CreateNewJobUsingVersion: the process is picked by
        /// ProcessName, and the call returns a string rather than ProgressDetails.
        /// </summary>
        public string CreateNewJobUsingMapNameAndVersion(string SessionId, string ProcessName, double Version, WebService.Variable[] InitParams) {
            WebService.CreateNewJobUsingMapNameAndVersionRequest inValue = new WebService.CreateNewJobUsingMapNameAndVersionRequest();
            inValue.Body = new WebService.CreateNewJobUsingMapNameAndVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessName = ProcessName;
            inValue.Body.Version = Version;
            inValue.Body.InitParams = InitParams;
            WebService.CreateNewJobUsingMapNameAndVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobUsingMapNameAndVersion(inValue);
            return retVal.Body.CreateNewJobUsingMapNameAndVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobUsingStartDateUsingVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobUsingStartDateUsingVersion(WebService.CreateNewJobUsingStartDateUsingVersionRequest request) {
            return base.Channel.CreateNewJobUsingStartDateUsingVersion(request);
        }

        /// <summary>
        /// Adds a StartDate to job creation; the DateTime is copied as given, so its Kind (local,
        /// UTC or unspecified) reaches the serializer unchanged and this client does no time-zone
        /// conversion.
        /// </summary>
        public string CreateNewJobUsingStartDateUsingVersion(string SessionId, string BusinessProcessId, double Version, System.DateTime StartDate, WebService.Variable[] InitialisationParms) {
            WebService.CreateNewJobUsingStartDateUsingVersionRequest inValue = new WebService.CreateNewJobUsingStartDateUsingVersionRequest();
            inValue.Body = new WebService.CreateNewJobUsingStartDateUsingVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.Version = Version;
            inValue.Body.StartDate = StartDate;
            // The initialisation variables go into a body field spelled InitialisationParms, not
            // InitParams as in the other creation methods, so code copying between request types
            // must map the names.
            inValue.Body.InitialisationParms = InitialisationParms;
            WebService.CreateNewJobUsingStartDateUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobUsingStartDateUsingVersion(inValue);
            return retVal.Body.CreateNewJobUsingStartDateUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.CreateNewJobAndStartAtUsingVersionResponse WebService.PlatformManagerWsSoap.CreateNewJobAndStartAtUsingVersion(WebService.CreateNewJobAndStartAtUsingVersionRequest request) {
            return base.Channel.CreateNewJobAndStartAtUsingVersion(request);
        }

        /// <summary>
        /// Carries both BusinessProcessId and BusinessProcessName together with a NodeName and a
        /// version; both identifiers are always copied onto the body, including when one of them is
        /// null.
        /// </summary>
        public string CreateNewJobAndStartAtUsingVersion(string SessionId, string BusinessProcessId, string BusinessProcessName, string NodeName, double Version, WebService.Variable[] InitialisationParms) {
            WebService.CreateNewJobAndStartAtUsingVersionRequest inValue = new WebService.CreateNewJobAndStartAtUsingVersionRequest();
            inValue.Body = new WebService.CreateNewJobAndStartAtUsingVersionRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.BusinessProcessName = BusinessProcessName;
            inValue.Body.NodeName = NodeName;
            inValue.Body.Version = Version;
            inValue.Body.InitialisationParms = InitialisationParms;
            WebService.CreateNewJobAndStartAtUsingVersionResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).CreateNewJobAndStartAtUsingVersion(inValue);
            return retVal.Body.CreateNewJobAndStartAtUsingVersionResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobVariableHistoryResponse WebService.PlatformManagerWsSoap.GetJobVariableHistory(WebService.GetJobVariableHistoryRequest request) {
            return base.Channel.GetJobVariableHistory(request);
        }

        /// <summary>
        /// Reads the variable history of one job at a node and embedded-process count; PerformDate
        /// is copied even when UsePerformDate is false, since the client itself never looks at the
        /// flag.
        /// </summary>
        public WebService.JobVarHistoryDetails[] GetJobVariableHistory(string SessionId, string JobID, short NodeID, short EPC, bool UsePerformDate, System.DateTime PerformDate) {
            WebService.GetJobVariableHistoryRequest inValue = new WebService.GetJobVariableHistoryRequest();
            inValue.Body = new WebService.GetJobVariableHistoryRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobID = JobID;
            inValue.Body.NodeID = NodeID;
            // EPC is a short like NodeID, so int values must be cast before the call.
            inValue.Body.EPC = EPC;
            inValue.Body.UsePerformDate = UsePerformDate;
            inValue.Body.PerformDate = PerformDate;
            WebService.GetJobVariableHistoryResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).GetJobVariableHistory(inValue);
            return retVal.Body.GetJobVariableHistoryResult;
        }

        /// <summary>
        /// Unlike every other operation here, this one has no request or response wrapper: it calls
        /// the channel directly with no arguments and returns its short value unchanged.
        /// </summary>
        public short GetInstallationType() {
            return base.Channel.GetInstallationType();
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobVariableValueResponse WebService.PlatformManagerWsSoap.GetJobVariableValue(WebService.GetJobVariableValueRequest request) {
            return base.Channel.GetJobVariableValue(request);
        }

        /// <summary>
        /// Returns the variable value typed only as object, so callers must test or cast its
        /// runtime type; which .NET type arrives depends on how the serializer maps the value in
        /// the response.
        /// </summary>
        public object GetJobVariableValue(string SessionId, string JobId, string VarId) {
            WebService.GetJobVariableValueRequest inValue = new WebService.GetJobVariableValueRequest();
            inValue.Body = new WebService.GetJobVariableValueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.VarId = VarId;
            WebService.GetJobVariableValueResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).GetJobVariableValue(inValue);
            return retVal.Body.GetJobVariableValueResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.PlaceJobOnHoldResponse WebService.PlatformManagerWsSoap.PlaceJobOnHold(WebService.PlaceJobOnHoldRequest request) {
            return base.Channel.PlaceJobOnHold(request);
        }

        /// <summary>
        /// Puts a job on hold; ActivationDate and the three ActivationPeriod shorts are copied
        /// whatever HoldType holds, and the client never combines them, so weeks 1, days 2 and
        /// hours 3 go out as three separate fields rather than one span of nine days and three
        /// hours.
        /// </summary>
        public void PlaceJobOnHold(string SessionID, string JobID, short HoldType, System.DateTime ActivationDate, short ActivationPeriodWeeks, short ActivationPeriodDays, short ActivationPeriodHours, string ReasonForHold) {
            WebService.PlaceJobOnHoldRequest inValue = new WebService.PlaceJobOnHoldRequest();
            inValue.Body = new WebService.PlaceJobOnHoldRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.JobID = JobID;
            inValue.Body.HoldType = HoldType;
            inValue.Body.ActivationDate = ActivationDate;
            inValue.Body.ActivationPeriodWeeks = ActivationPeriodWeeks;
            inValue.Body.ActivationPeriodDays = ActivationPeriodDays;
            inValue.Body.ActivationPeriodHours = ActivationPeriodHours;
            inValue.Body.ReasonForHold = ReasonForHold;
            ((WebService.PlatformManagerWsSoap)(this)).PlaceJobOnHold(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.ResetJobVariablesResponse WebService.PlatformManagerWsSoap.ResetJobVariables(WebService.ResetJobVariablesRequest request) {
            return base.Channel.ResetJobVariables(request);
        }

        /// <summary>
        /// Resets a job's variables for one node and embedded-process count; the client sends no
        /// response data back to the caller.
        /// </summary>
        public void ResetJobVariables(string SessionID, string JobID, string SubJobID, short NodeID, short EmbeddedProcessCount, bool UseLatestHistory, System.DateTime SetTime, short SetTimeMilliSecs) {
            WebService.ResetJobVariablesRequest inValue = new WebService.ResetJobVariablesRequest();
            inValue.Body = new WebService.ResetJobVariablesRequestBody();
            inValue.Body.SessionID = SessionID;
            inValue.Body.JobID = JobID;
            inValue.Body.SubJobID = SubJobID;
            inValue.Body.NodeID = NodeID;
            inValue.Body.EmbeddedProcessCount = EmbeddedProcessCount;
            // UseLatestHistory, SetTime and SetTimeMilliSecs are all sent together; the
            // milliseconds stay a separate short and are never folded into SetTime by this client.
            inValue.Body.UseLatestHistory = UseLatestHistory;
            inValue.Body.SetTime = SetTime;
            inValue.Body.SetTimeMilliSecs = SetTimeMilliSecs;
            ((WebService.PlatformManagerWsSoap)(this)).ResetJobVariables(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetSubJobXMLMapControlDataResponse WebService.PlatformManagerWsSoap.GetSubJobXMLMapControlData(WebService.GetSubJobXMLMapControlDataRequest request) {
            return base.Channel.GetSubJobXMLMapControlData(request);
        }

        /// <summary>
        /// Returns the result as a raw string; the client neither parses it as XML nor checks that
        /// it is well formed.
        /// </summary>
        public string GetSubJobXMLMapControlData(string SessionId, string SubjobID, string ProcessID, double Version) {
            WebService.GetSubJobXMLMapControlDataRequest inValue = new WebService.GetSubJobXMLMapControlDataRequest();
            inValue.Body = new WebService.GetSubJobXMLMapControlDataRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.SubjobID = SubjobID;
            inValue.Body.ProcessID = ProcessID;
            inValue.Body.Version = Version;
            WebService.GetSubJobXMLMapControlDataResponse retVal = ((WebService.PlatformManagerWsSoap)(this)).GetSubJobXMLMapControlData(inValue);
            return retVal.Body.GetSubJobXMLMapControlDataResult;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobsUsingSearchCriteria5Response WebService.PlatformManagerWsSoap.GetJobsUsingSearchCriteria5(WebService.GetJobsUsingSearchCriteria5Request request) {
            return base.Channel.GetJobsUsingSearchCriteria5(request);
        }

        /// <summary>
        /// Most filter values here sit beside a Use flag, but all are copied to the body unchanged
        /// and the client never reads the flags, so a caller wanting no start-time filter must
        /// still pass some DateTime, such as default(DateTime), with UseStartTimeFrom false.
        /// Status, WorkerResource and MaxNumToRetrieve have no flag beside them.
        /// </summary>
        public WebService.ExtendedJobs GetJobsUsingSearchCriteria5(string SessionId, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, WebService.Variable[] ProcessTemplateVariables) {
            WebService.GetJobsUsingSearchCriteria5Request inValue = new WebService.GetJobsUsingSearchCriteria5Request();
            inValue.Body = new WebService.GetJobsUsingSearchCriteria5RequestBody();
            // Each value goes to its own named body field, so reordering these assignments changes
            // nothing in the request that is sent.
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
            // MaxNumToRetrieve is an int passed as given, with no default or upper bound applied
            // here.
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
            // FieldFilter is stored by reference; a caller changing that object before this method
            // sends the request changes what is sent.
            inValue.Body.FieldFilter = FieldFilter;
            // From here the flag comes before its value (UseJobOwner then JobOwnerID), the reverse
            // of the earlier pairs, which matters when calling with positional arguments.
            inValue.Body.UseJobOwner = UseJobOwner;
            inValue.Body.JobOwnerID = JobOwnerID;
            inValue.Body.UseJobState = UseJobState;
            inValue.Body.JobStateName = JobStateName;
            inValue.Body.ProcessTemplateVariables = ProcessTemplateVariables;
            WebService.GetJobsUsingSearchCriteria5Response retVal = ((WebService.PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria5(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria5Result;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobsUsingSearchCriteria6Response WebService.PlatformManagerWsSoap.GetJobsUsingSearchCriteria6(WebService.GetJobsUsingSearchCriteria6Request request) {
            return base.Channel.GetJobsUsingSearchCriteria6(request);
        }

        /// <summary>
        /// Extends GetJobsUsingSearchCriteria5 with a CaseRef filter right after SessionId and a
        /// JobType filter just before ProcessTemplateVariables, each with its own Use flag, and
        /// returns ExtendedJobs2.
        /// </summary>
        public WebService.ExtendedJobs2 GetJobsUsingSearchCriteria6(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, WebService.Variable[] ProcessTemplateVariables) {
            WebService.GetJobsUsingSearchCriteria6Request inValue = new WebService.GetJobsUsingSearchCriteria6Request();
            inValue.Body = new WebService.GetJobsUsingSearchCriteria6RequestBody();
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
            // UseJobType comes before JobType, like the owner and state pairs, so positional
            // callers must keep the flag first.
            inValue.Body.UseJobType = UseJobType;
            inValue.Body.JobType = JobType;
            inValue.Body.ProcessTemplateVariables = ProcessTemplateVariables;
            WebService.GetJobsUsingSearchCriteria6Response retVal = ((WebService.PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria6(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria6Result;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobsUsingSearchCriteria7Response WebService.PlatformManagerWsSoap.GetJobsUsingSearchCriteria7(WebService.GetJobsUsingSearchCriteria7Request request) {
            return base.Channel.GetJobsUsingSearchCriteria7(request);
        }

        /// <summary>
        /// Has the same parameter list as GetJobsUsingSearchCriteria6, copied in the same order;
        /// only the request message and the ExtendedJobs3 result type differ.
        /// </summary>
        public WebService.ExtendedJobs3 GetJobsUsingSearchCriteria7(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, WebService.Variable[] ProcessTemplateVariables) {
            WebService.GetJobsUsingSearchCriteria7Request inValue = new WebService.GetJobsUsingSearchCriteria7Request();
            inValue.Body = new WebService.GetJobsUsingSearchCriteria7RequestBody();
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
            WebService.GetJobsUsingSearchCriteria7Response retVal = ((WebService.PlatformManagerWsSoap)(this)).GetJobsUsingSearchCriteria7(inValue);
            return retVal.Body.GetJobsUsingSearchCriteria7Result;
        }

        /// <summary>
        /// Message-level member for the eighth search variant; a caller here builds and fills the
        /// request and its Body itself and receives the whole response message.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        WebService.GetJobsUsingSearchCriteria8Response WebService.PlatformManagerWsSoap.GetJobsUsingSearchCriteria8(WebService.GetJobsUsingSearchCriteria8Request request) {
            return base.Channel.GetJobsUsingSearchCriteria8(request);
        }
    }
}
#pragma warning restore 1591
