/*
 * Wraps schedule, job-variable, job-creation and work-queue operations of a SOAP service behind
 * flat-parameter methods on a WCF client. Most operations come as a pair: an explicit interface
 * member that forwards a message-contract request to ClientBase's Channel proxy, and a public
 * method that builds that request by copying its arguments into a new Body object. The public
 * method then calls the explicit member through a cast to the service interface and unwraps the
 * result from the response Body. Neither member validates, converts or catches anything, so
 * argument values reach the service unchanged and channel exceptions reach the caller unchanged.
 * The numbered GetExtendedWorkQueue variants differ only in which filter fields they send and
 * which result type they unwrap.
 */
namespace Galtarix.Connector.TotalAgility.WebService
{
    using System;

    public partial class PlatformManagerWsSoapClient : System.ServiceModel.ClientBase<PlatformManagerWsSoap>, PlatformManagerWsSoap
    {
        /// <summary>
        /// Explicit interface implementation, so it can only be reached through a
        /// PlatformManagerWsSoap reference; the EditorBrowsable Advanced attribute keeps this
        /// message-level overload out of the default IntelliSense list, leaving the flat-parameter
        /// overload as the visible entry point.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        AddScheduleResponse PlatformManagerWsSoap.AddSchedule(AddScheduleRequest request)
        {
            // Channel is the proxy that ClientBase creates for the configured endpoint and
            // binding; the call blocks until the response arrives, and communication failures or
            // SOAP faults surface here as exceptions that nothing in this class catches.
            return base.Channel.AddSchedule(request);
        }

        /// <summary>
        /// Builds an AddScheduleRequest from the eighteen arguments, sends it, and returns the
        /// JobScheduleDetails that the service places in the response body; no argument is checked
        /// or defaulted here, so a null SessionId or ScheduleName is serialised as given.
        /// </summary>
        public JobScheduleDetails AddSchedule(string SessionId, string ScheduleName, string BusinessProcessId, int TimeSpan, short TimeSpanPeriod, short NoOfOccurances, short NoOfJobsToCreate, bool UseStartDate, System.DateTime StartDate, bool UseEndDate, System.DateTime EndDate, ScheduleVariable[] InitialisationParams, bool Monthly, bool UseWeekDays, short DaysOfWeek, bool OneActiveAtTime, bool ScheduleActive, bool UseBusinessCalendar)
        {
            // The wrapper must exist before its Body, and the Body must be assigned before any
            // field is set; setting a field on a request whose Body is still null would throw a
            // NullReferenceException.
            AddScheduleRequest inValue = new AddScheduleRequest();
            inValue.Body = new AddScheduleRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ScheduleName = ScheduleName;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.TimeSpan = TimeSpan;
            inValue.Body.TimeSpanPeriod = TimeSpanPeriod;
            inValue.Body.NoOfOccurances = NoOfOccurances;
            inValue.Body.NoOfJobsToCreate = NoOfJobsToCreate;
            // UseStartDate and StartDate travel together, and because DateTime is a value type a
            // StartDate is always sent even when the flag is false; a caller with no start date
            // would still send default(DateTime), so the flag is what the service has to rely on.
            inValue.Body.UseStartDate = UseStartDate;
            inValue.Body.StartDate = StartDate;
            // Same flag-plus-value pairing as the start date: EndDate is copied whether or not
            // UseEndDate is true.
            inValue.Body.UseEndDate = UseEndDate;
            inValue.Body.EndDate = EndDate;
            // The caller's array reference is stored directly, with no copy taken, so the array's
            // elements are read during serialisation; a null array is passed on as null.
            inValue.Body.InitialisationParams = InitialisationParams;
            inValue.Body.Monthly = Monthly;
            inValue.Body.UseWeekDays = UseWeekDays;
            // DaysOfWeek is copied as a raw short alongside the UseWeekDays flag; no masking or
            // range check is applied.
            inValue.Body.DaysOfWeek = DaysOfWeek;
            inValue.Body.OneActiveAtTime = OneActiveAtTime;
            inValue.Body.ScheduleActive = ScheduleActive;
            inValue.Body.UseBusinessCalendar = UseBusinessCalendar;
            // The cast to the interface is required because the message-level AddSchedule is an
            // explicit implementation; calling AddSchedule(inValue) on this directly would not
            // resolve to it.
            AddScheduleResponse retVal = ((PlatformManagerWsSoap)(this)).AddSchedule(inValue);
            // Reads the result through the response Body; if the deserialised response came back
            // without a Body, this line would throw a NullReferenceException rather than return
            // null.
            return retVal.Body.AddScheduleResult;
        }

        /// <summary>
        /// Message-level ModifySchedule forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ModifyScheduleResponse PlatformManagerWsSoap.ModifySchedule(ModifyScheduleRequest request)
        {
            return base.Channel.ModifySchedule(request);
        }

        /// <summary>
        /// Takes the same schedule settings as AddSchedule plus ScheduleId, but in a different
        /// positional order: BusinessProcessId precedes ScheduleName and ScheduleActive sits before
        /// the date flags. Callers passing positional arguments must follow this signature rather
        /// than AddSchedule's.
        /// </summary>
        public System.DateTime ModifySchedule(string SessionId, int ScheduleId, string BusinessProcessId, string ScheduleName, int TimeSpan, short TimeSpanPeriod, short NoOfOccurances, short NoOfJobsToCreate, bool ScheduleActive, bool UseStartDate, System.DateTime StartDate, bool UseEndDate, System.DateTime EndDate, ScheduleVariable[] InitialisationParams, bool Monthly, bool UseWeekDays, short DaysOfWeek, bool OneActiveAtTime, bool UseBusinessCalendar)
        {
            ModifyScheduleRequest inValue = new ModifyScheduleRequest();
            inValue.Body = new ModifyScheduleRequestBody();
            inValue.Body.SessionId = SessionId;
            // ScheduleId selects which existing schedule is changed; it is the only field that
            // AddSchedule does not send.
            inValue.Body.ScheduleId = ScheduleId;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.ScheduleName = ScheduleName;
            inValue.Body.TimeSpan = TimeSpan;
            inValue.Body.TimeSpanPeriod = TimeSpanPeriod;
            inValue.Body.NoOfOccurances = NoOfOccurances;
            inValue.Body.NoOfJobsToCreate = NoOfJobsToCreate;
            inValue.Body.ScheduleActive = ScheduleActive;
            inValue.Body.UseStartDate = UseStartDate;
            inValue.Body.StartDate = StartDate;
            inValue.Body.UseEndDate = UseEndDate;
            inValue.Body.EndDate = EndDate;
            inValue.Body.InitialisationParams = InitialisationParams;
            inValue.Body.Monthly = Monthly;
            inValue.Body.UseWeekDays = UseWeekDays;
            inValue.Body.DaysOfWeek = DaysOfWeek;
            inValue.Body.OneActiveAtTime = OneActiveAtTime;
            inValue.Body.UseBusinessCalendar = UseBusinessCalendar;
            ModifyScheduleResponse retVal = ((PlatformManagerWsSoap)(this)).ModifySchedule(inValue);
            // Returns the DateTime held in ModifyScheduleResult, unlike AddSchedule, which returns
            // a details object.
            return retVal.Body.ModifyScheduleResult;
        }

        /// <summary>
        /// Message-level DeleteSchedule forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteScheduleResponse PlatformManagerWsSoap.DeleteSchedule(DeleteScheduleRequest request)
        {
            return base.Channel.DeleteSchedule(request);
        }

        /// <summary>
        /// Sends only the session and schedule identifiers. The response object is not even
        /// assigned, so success is signalled only by the absence of an exception from the channel.
        /// </summary>
        public void DeleteSchedule(string SessionId, int ScheduleId)
        {
            DeleteScheduleRequest inValue = new DeleteScheduleRequest();
            inValue.Body = new DeleteScheduleRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ScheduleId = ScheduleId;
            ((PlatformManagerWsSoap)(this)).DeleteSchedule(inValue);
        }

        /// <summary>
        /// Message-level RetrieveSchedule forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveScheduleResponse PlatformManagerWsSoap.RetrieveSchedule(RetrieveScheduleRequest request)
        {
            return base.Channel.RetrieveSchedule(request);
        }

        /// <summary>
        /// Looks up a single schedule by ScheduleId and returns the JobScheduleInfo from the
        /// response body; whatever the service returns for an unknown id is passed back without
        /// inspection.
        /// </summary>
        public JobScheduleInfo RetrieveSchedule(string SessionId, int ScheduleId)
        {
            RetrieveScheduleRequest inValue = new RetrieveScheduleRequest();
            inValue.Body = new RetrieveScheduleRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ScheduleId = ScheduleId;
            RetrieveScheduleResponse retVal = ((PlatformManagerWsSoap)(this)).RetrieveSchedule(inValue);
            return retVal.Body.RetrieveScheduleResult;
        }

        /// <summary>
        /// Message-level RetrieveSchedulePage forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveSchedulePageResponse PlatformManagerWsSoap.RetrieveSchedulePage(RetrieveSchedulePageRequest request)
        {
            return base.Channel.RetrieveSchedulePage(request);
        }

        /// <summary>
        /// Like RetrieveSchedule, but adds a PageSize. Because PageSize is a short, callers holding
        /// an int must cast it, and any value above 32767 cannot be expressed; zero or negative
        /// sizes are sent as given.
        /// </summary>
        public SchedulePageInfo RetrieveSchedulePage(string SessionId, int ScheduleId, short PageSize)
        {
            RetrieveSchedulePageRequest inValue = new RetrieveSchedulePageRequest();
            inValue.Body = new RetrieveSchedulePageRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ScheduleId = ScheduleId;
            inValue.Body.PageSize = PageSize;
            RetrieveSchedulePageResponse retVal = ((PlatformManagerWsSoap)(this)).RetrieveSchedulePage(inValue);
            return retVal.Body.RetrieveSchedulePageResult;
        }

        /// <summary>
        /// Message-level GetJobVariablesValues forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetJobVariablesValuesResponse PlatformManagerWsSoap.GetJobVariablesValues(GetJobVariablesValuesRequest request)
        {
            return base.Channel.GetJobVariablesValues(request);
        }

        /// <summary>
        /// Requests variable values for one job, with the variable ids wrapped in the service's
        /// ArrayOfString type rather than a plain string array. The returned array comes straight
        /// from the response body, so its length and order are whatever the service produced.
        /// </summary>
        public VariableValueInfo[] GetJobVariablesValues(string SessionId, string JobId, ArrayOfString VarIds)
        {
            GetJobVariablesValuesRequest inValue = new GetJobVariablesValuesRequest();
            inValue.Body = new GetJobVariablesValuesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.JobId = JobId;
            inValue.Body.VarIds = VarIds;
            GetJobVariablesValuesResponse retVal = ((PlatformManagerWsSoap)(this)).GetJobVariablesValues(inValue);
            return retVal.Body.GetJobVariablesValuesResult;
        }

        /// <summary>
        /// Message-level GetServerVariablesValues forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetServerVariablesValuesResponse PlatformManagerWsSoap.GetServerVariablesValues(GetServerVariablesValuesRequest request)
        {
            return base.Channel.GetServerVariablesValues(request);
        }

        /// <summary>
        /// Same shape as GetJobVariablesValues without a JobId, so only the session and the
        /// ArrayOfString of variable ids are sent.
        /// </summary>
        public VariableValueInfo[] GetServerVariablesValues(string SessionId, ArrayOfString VarIds)
        {
            GetServerVariablesValuesRequest inValue = new GetServerVariablesValuesRequest();
            inValue.Body = new GetServerVariablesValuesRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.VarIds = VarIds;
            GetServerVariablesValuesResponse retVal = ((PlatformManagerWsSoap)(this)).GetServerVariablesValues(inValue);
            return retVal.Body.GetServerVariablesValuesResult;
        }

        /// <summary>
        /// Message-level CreateNewJobSync forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateNewJobSyncResponse PlatformManagerWsSoap.CreateNewJobSync(CreateNewJobSyncRequest request)
        {
            return base.Channel.CreateNewJobSync(request);
        }

        /// <summary>
        /// Sends the process id, initial Variable values and the ids of variables to hand back,
        /// then returns the CreateNewJobSyncDetails from the response. The caller blocks for the
        /// whole round trip, as with every method here.
        /// </summary>
        public CreateNewJobSyncDetails CreateNewJobSync(string SessionId, string ProcessId, Variable[] InitParams, ArrayOfString ReturnParamsIds)
        {
            CreateNewJobSyncRequest inValue = new CreateNewJobSyncRequest();
            inValue.Body = new CreateNewJobSyncRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.ProcessId = ProcessId;
            // InitParams and ReturnParamsIds are two separate collections: the first is a Variable
            // array of inputs, the second an ArrayOfString naming which values to return.
            inValue.Body.InitParams = InitParams;
            inValue.Body.ReturnParamsIds = ReturnParamsIds;
            CreateNewJobSyncResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobSync(inValue);
            return retVal.Body.CreateNewJobSyncResult;
        }

        /// <summary>
        /// Message-level GetJaggedArray forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetJaggedArrayResponse PlatformManagerWsSoap.GetJaggedArray(GetJaggedArrayRequest request)
        {
            return base.Channel.GetJaggedArray(request);
        }

        /// <summary>
        /// The only operation here with no arguments: it sends a request whose Body has no fields
        /// set, not even a SessionId, and returns the array of ArrayOfAnyType found in the
        /// response.
        /// </summary>
        public ArrayOfAnyType[] GetJaggedArray()
        {
            GetJaggedArrayRequest inValue = new GetJaggedArrayRequest();
            // The empty Body is still created, keeping the request shape consistent with every
            // other operation, whose message-level calls all receive a request with its Body
            // populated.
            inValue.Body = new GetJaggedArrayRequestBody();
            GetJaggedArrayResponse retVal = ((PlatformManagerWsSoap)(this)).GetJaggedArray(inValue);
            return retVal.Body.GetJaggedArrayResult;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueueResponse PlatformManagerWsSoap.GetExtendedWorkQueue(GetExtendedWorkQueueRequest request)
        {
            return base.Channel.GetExtendedWorkQueue(request);
        }

        /// <summary>
        /// Base work-queue query. It sends a count, optional start and last due dates (each with
        /// its own Use flag), a short activity-type filter, the queue definition name, a
        /// FieldFilterConfig, a ReturnJobIds switch and two priority settings, then returns the
        /// ExtendedWorkQueue from the response.
        /// </summary>
        public ExtendedWorkQueue GetExtendedWorkQueue(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDateDue, short ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, bool UseLastDueDate, System.DateTime LastDueDate)
        {
            GetExtendedWorkQueueRequest inValue = new GetExtendedWorkQueueRequest();
            inValue.Body = new GetExtendedWorkQueueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            // This variant's field is named StartDateDue; the numbered variants below use
            // StartDueDate, so copying assignments between methods needs the names checked.
            inValue.Body.StartDateDue = StartDateDue;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            // UsePriority is a short rather than a bool, unlike the other Use fields, and it is
            // copied without interpretation alongside PrioritiesToRetrieve.
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.UseLastDueDate = UseLastDueDate;
            inValue.Body.LastDueDate = LastDueDate;
            GetExtendedWorkQueueResponse retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue(inValue);
            return retVal.Body.GetExtendedWorkQueueResult;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue3 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueue3Response PlatformManagerWsSoap.GetExtendedWorkQueue3(GetExtendedWorkQueue3Request request)
        {
            return base.Channel.GetExtendedWorkQueue3(request);
        }

        /// <summary>
        /// Extends the base query with ActivityName, ResourceID, CombinedWorkqueue, job RAG-status
        /// and job-state filters (each gated by a b-prefixed flag) and a PageDirection, but drops
        /// the last-due-date pair. ActivityTypeFilter is a long here rather than a short.
        /// </summary>
        public ExtendedWorkQueue3 GetExtendedWorkQueue3(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDueDate, long ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, string ActivityName, string ResourceID, bool CombinedWorkqueue, bool bUseJobRAGStatus, short JobRAGStatus, bool bUseJobState, string JobState, short PageDirection)
        {
            GetExtendedWorkQueue3Request inValue = new GetExtendedWorkQueue3Request();
            inValue.Body = new GetExtendedWorkQueue3RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            // Because this field is a long, a short filter value used with GetExtendedWorkQueue
            // widens here without loss, but a value above 32767 used here cannot be passed to the
            // short-typed variants.
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.ResourceID = ResourceID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            // The b-prefixed flags pair with the field after them, bUseJobRAGStatus with
            // JobRAGStatus and bUseJobState with JobState, and both members of each pair are
            // always sent.
            inValue.Body.bUseJobRAGStatus = bUseJobRAGStatus;
            inValue.Body.JobRAGStatus = JobRAGStatus;
            inValue.Body.bUseJobState = bUseJobState;
            inValue.Body.JobState = JobState;
            inValue.Body.PageDirection = PageDirection;
            GetExtendedWorkQueue3Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue3(inValue);
            return retVal.Body.GetExtendedWorkQueue3Result;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue2 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueue2Response PlatformManagerWsSoap.GetExtendedWorkQueue2(GetExtendedWorkQueue2Request request)
        {
            return base.Channel.GetExtendedWorkQueue2(request);
        }

        /// <summary>
        /// Sits between the base query and variant 3: it adds ActivityName, ResourceID,
        /// CombinedWorkqueue and PageDirection, keeps the short ActivityTypeFilter, and has no
        /// RAG-status or job-state filters.
        /// </summary>
        public ExtendedWorkQueue2 GetExtendedWorkQueue2(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDueDate, short ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, string ActivityName, string ResourceID, bool CombinedWorkqueue, short PageDirection)
        {
            GetExtendedWorkQueue2Request inValue = new GetExtendedWorkQueue2Request();
            inValue.Body = new GetExtendedWorkQueue2RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.ResourceID = ResourceID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            // PageDirection is copied as a raw short; nothing in this method constrains its
            // values.
            inValue.Body.PageDirection = PageDirection;
            GetExtendedWorkQueue2Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue2(inValue);
            return retVal.Body.GetExtendedWorkQueue2Result;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue4 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueue4Response PlatformManagerWsSoap.GetExtendedWorkQueue4(GetExtendedWorkQueue4Request request)
        {
            return base.Channel.GetExtendedWorkQueue4(request);
        }

        /// <summary>
        /// Same as variant 3 with one more pair, bUseActivityRAGStatus and ActivityRAGStatus,
        /// appended after PageDirection; the result is unwrapped as ExtendedWorkQueue4.
        /// </summary>
        public ExtendedWorkQueue4 GetExtendedWorkQueue4(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDueDate, long ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, string ActivityName, string ResourceID, bool CombinedWorkqueue, bool bUseJobRAGStatus, short JobRAGStatus, bool bUseJobState, string JobState, short PageDirection, bool bUseActivityRAGStatus, short ActivityRAGStatus)
        {
            GetExtendedWorkQueue4Request inValue = new GetExtendedWorkQueue4Request();
            inValue.Body = new GetExtendedWorkQueue4RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.ResourceID = ResourceID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            inValue.Body.bUseJobRAGStatus = bUseJobRAGStatus;
            inValue.Body.JobRAGStatus = JobRAGStatus;
            inValue.Body.bUseJobState = bUseJobState;
            inValue.Body.JobState = JobState;
            inValue.Body.PageDirection = PageDirection;
            // The activity RAG-status pair is the only field set that variant 4 sends beyond
            // variant 3.
            inValue.Body.bUseActivityRAGStatus = bUseActivityRAGStatus;
            inValue.Body.ActivityRAGStatus = ActivityRAGStatus;
            GetExtendedWorkQueue4Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue4(inValue);
            return retVal.Body.GetExtendedWorkQueue4Result;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue7 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueue7Response PlatformManagerWsSoap.GetExtendedWorkQueue7(GetExtendedWorkQueue7Request request)
        {
            return base.Channel.GetExtendedWorkQueue7(request);
        }

        /// <summary>
        /// Same as variant 4 with a UseStartPendingTime and StartPendingTime pair inserted after
        /// the start-due-date pair, which shifts the position of every later parameter. The value
        /// returned is typed ExtendedWorkQueue6, so callers must declare that type rather than one
        /// matching the method's number.
        /// </summary>
        public ExtendedWorkQueue6 GetExtendedWorkQueue7(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDueDate, bool UseStartPendingTime, System.DateTime StartPendingTime, long ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, string ActivityName, string ResourceID, bool CombinedWorkqueue, bool bUseJobRAGStatus, short JobRAGStatus, bool bUseJobState, string JobState, short PageDirection, bool bUseActivityRAGStatus, short ActivityRAGStatus)
        {
            GetExtendedWorkQueue7Request inValue = new GetExtendedWorkQueue7Request();
            inValue.Body = new GetExtendedWorkQueue7RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            // As with the other date pairs, StartPendingTime is always sent, carrying
            // default(DateTime) when the caller has no value, and only the flag distinguishes a
            // real time.
            inValue.Body.UseStartPendingTime = UseStartPendingTime;
            inValue.Body.StartPendingTime = StartPendingTime;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.ResourceID = ResourceID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            inValue.Body.bUseJobRAGStatus = bUseJobRAGStatus;
            inValue.Body.JobRAGStatus = JobRAGStatus;
            inValue.Body.bUseJobState = bUseJobState;
            inValue.Body.JobState = JobState;
            inValue.Body.PageDirection = PageDirection;
            inValue.Body.bUseActivityRAGStatus = bUseActivityRAGStatus;
            inValue.Body.ActivityRAGStatus = ActivityRAGStatus;
            GetExtendedWorkQueue7Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue7(inValue);
            return retVal.Body.GetExtendedWorkQueue7Result;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueue8 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueue8Response PlatformManagerWsSoap.GetExtendedWorkQueue8(GetExtendedWorkQueue8Request request)
        {
            return base.Channel.GetExtendedWorkQueue8(request);
        }

        /// <summary>
        /// Takes the identical parameter list to GetExtendedWorkQueue7 and fills the same fields.
        /// Only the request and response message types differ, and the result is unwrapped as
        /// ExtendedWorkQueue7.
        /// </summary>
        public ExtendedWorkQueue7 GetExtendedWorkQueue8(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDueDate, bool UseStartPendingTime, System.DateTime StartPendingTime, long ActivityTypeFilter, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, string ActivityName, string ResourceID, bool CombinedWorkqueue, bool bUseJobRAGStatus, short JobRAGStatus, bool bUseJobState, string JobState, short PageDirection, bool bUseActivityRAGStatus, short ActivityRAGStatus)
        {
            GetExtendedWorkQueue8Request inValue = new GetExtendedWorkQueue8Request();
            inValue.Body = new GetExtendedWorkQueue8RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.UseStartPendingTime = UseStartPendingTime;
            inValue.Body.StartPendingTime = StartPendingTime;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.ResourceID = ResourceID;
            inValue.Body.CombinedWorkqueue = CombinedWorkqueue;
            inValue.Body.bUseJobRAGStatus = bUseJobRAGStatus;
            inValue.Body.JobRAGStatus = JobRAGStatus;
            inValue.Body.bUseJobState = bUseJobState;
            inValue.Body.JobState = JobState;
            inValue.Body.PageDirection = PageDirection;
            inValue.Body.bUseActivityRAGStatus = bUseActivityRAGStatus;
            inValue.Body.ActivityRAGStatus = ActivityRAGStatus;
            GetExtendedWorkQueue8Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueue8(inValue);
            // The result property is named after the operation, GetExtendedWorkQueue8Result, while
            // its declared type is ExtendedWorkQueue7.
            return retVal.Body.GetExtendedWorkQueue8Result;
        }

        /// <summary>
        /// Message-level GetExtendedWorkQueueUsingActivityName forwarded unchanged to the channel
        /// proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedWorkQueueUsingActivityNameResponse PlatformManagerWsSoap.GetExtendedWorkQueueUsingActivityName(GetExtendedWorkQueueUsingActivityNameRequest request)
        {
            return base.Channel.GetExtendedWorkQueueUsingActivityName(request);
        }

        /// <summary>
        /// The base GetExtendedWorkQueue query with an ActivityName inserted after
        /// ActivityTypeFilter. No flag is sent to enable the name, so an empty or null name is
        /// passed as is. It returns the same ExtendedWorkQueue type as the base query.
        /// </summary>
        public ExtendedWorkQueue GetExtendedWorkQueueUsingActivityName(string SessionId, int NumberOfActivities, bool UseStartDueDate, System.DateTime StartDateDue, short ActivityTypeFilter, string ActivityName, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PrioritiesToRetrieve, bool UseLastDueDate, System.DateTime LastDueDate)
        {
            GetExtendedWorkQueueUsingActivityNameRequest inValue = new GetExtendedWorkQueueUsingActivityNameRequest();
            inValue.Body = new GetExtendedWorkQueueUsingActivityNameRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivities = NumberOfActivities;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDateDue = StartDateDue;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PrioritiesToRetrieve = PrioritiesToRetrieve;
            inValue.Body.UseLastDueDate = UseLastDueDate;
            inValue.Body.LastDueDate = LastDueDate;
            GetExtendedWorkQueueUsingActivityNameResponse retVal = ((PlatformManagerWsSoap)(this)).GetExtendedWorkQueueUsingActivityName(inValue);
            return retVal.Body.GetExtendedWorkQueueUsingActivityNameResult;
        }

        /// <summary>
        /// Message-level GetExtendedIndividualWorkQueue forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedIndividualWorkQueueResponse PlatformManagerWsSoap.GetExtendedIndividualWorkQueue(GetExtendedIndividualWorkQueueRequest request)
        {
            return base.Channel.GetExtendedIndividualWorkQueue(request);
        }

        /// <summary>
        /// A work-queue query whose count parameter is NumberOfActivitiesRq and whose priority
        /// field is the singular PriorityToRetrieve. Unlike GetExtendedWorkQueueUsingActivityName,
        /// it carries an explicit UseActivityName flag next to ActivityName. It returns an
        /// ExtendedWorkQueue.
        /// </summary>
        public ExtendedWorkQueue GetExtendedIndividualWorkQueue(string SessionId, int NumberOfActivitiesRq, bool UseStartDueDate, System.DateTime StartDueDate, short ActivityTypeFilter, bool UseActivityName, string ActivityName, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PriorityToRetrieve, bool UseLastDueDate, System.DateTime LastDueDate)
        {
            GetExtendedIndividualWorkQueueRequest inValue = new GetExtendedIndividualWorkQueueRequest();
            inValue.Body = new GetExtendedIndividualWorkQueueRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivitiesRq = NumberOfActivitiesRq;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            // UseActivityName travels with ActivityName in the same flag-plus-value style as the
            // date pairs; both are always copied.
            inValue.Body.UseActivityName = UseActivityName;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PriorityToRetrieve = PriorityToRetrieve;
            inValue.Body.UseLastDueDate = UseLastDueDate;
            inValue.Body.LastDueDate = LastDueDate;
            GetExtendedIndividualWorkQueueResponse retVal = ((PlatformManagerWsSoap)(this)).GetExtendedIndividualWorkQueue(inValue);
            return retVal.Body.GetExtendedIndividualWorkQueueResult;
        }

        /// <summary>
        /// Message-level GetExtendedIndividualWorkQueue2 forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetExtendedIndividualWorkQueue2Response PlatformManagerWsSoap.GetExtendedIndividualWorkQueue2(GetExtendedIndividualWorkQueue2Request request)
        {
            return base.Channel.GetExtendedIndividualWorkQueue2(request);
        }

        /// <summary>
        /// Has exactly the same parameters, field assignments and return type as
        /// GetExtendedIndividualWorkQueue, differing only in the request and response message types
        /// it sends and reads.
        /// </summary>
        public ExtendedWorkQueue GetExtendedIndividualWorkQueue2(string SessionId, int NumberOfActivitiesRq, bool UseStartDueDate, System.DateTime StartDueDate, short ActivityTypeFilter, bool UseActivityName, string ActivityName, string WrkQueueDefnName, FieldFilterConfig FieldFilter, bool ReturnJobIds, short UsePriority, short PriorityToRetrieve, bool UseLastDueDate, System.DateTime LastDueDate)
        {
            GetExtendedIndividualWorkQueue2Request inValue = new GetExtendedIndividualWorkQueue2Request();
            inValue.Body = new GetExtendedIndividualWorkQueue2RequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.NumberOfActivitiesRq = NumberOfActivitiesRq;
            inValue.Body.UseStartDueDate = UseStartDueDate;
            inValue.Body.StartDueDate = StartDueDate;
            inValue.Body.ActivityTypeFilter = ActivityTypeFilter;
            inValue.Body.UseActivityName = UseActivityName;
            inValue.Body.ActivityName = ActivityName;
            inValue.Body.WrkQueueDefnName = WrkQueueDefnName;
            inValue.Body.FieldFilter = FieldFilter;
            inValue.Body.ReturnJobIds = ReturnJobIds;
            inValue.Body.UsePriority = UsePriority;
            inValue.Body.PriorityToRetrieve = PriorityToRetrieve;
            inValue.Body.UseLastDueDate = UseLastDueDate;
            inValue.Body.LastDueDate = LastDueDate;
            GetExtendedIndividualWorkQueue2Response retVal = ((PlatformManagerWsSoap)(this)).GetExtendedIndividualWorkQueue2(inValue);
            return retVal.Body.GetExtendedIndividualWorkQueue2Result;
        }

        /// <summary>
        /// Message-level CreateNewJobUsingStartDate forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateNewJobUsingStartDateResponse PlatformManagerWsSoap.CreateNewJobUsingStartDate(CreateNewJobUsingStartDateRequest request)
        {
            return base.Channel.CreateNewJobUsingStartDate(request);
        }

        /// <summary>
        /// Sends a business process id, a StartDate and initial Variable values, and returns the
        /// plain string placed in the response body. StartDate has no accompanying Use flag here,
        /// so a value is always supplied.
        /// </summary>
        public string CreateNewJobUsingStartDate(string SessionId, string BusinessProcessId, System.DateTime StartDate, Variable[] InitialisationParms)
        {
            CreateNewJobUsingStartDateRequest inValue = new CreateNewJobUsingStartDateRequest();
            inValue.Body = new CreateNewJobUsingStartDateRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.StartDate = StartDate;
            // The field is spelled InitialisationParms here and in CreateNewJobAndStartAt, not
            // InitialisationParams as in the schedule methods; the assignment must use the name
            // the body type declares.
            inValue.Body.InitialisationParms = InitialisationParms;
            CreateNewJobUsingStartDateResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobUsingStartDate(inValue);
            return retVal.Body.CreateNewJobUsingStartDateResult;
        }

        /// <summary>
        /// Message-level CreateNewJobAndStartAt forwarded unchanged to the channel proxy.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateNewJobAndStartAtResponse PlatformManagerWsSoap.CreateNewJobAndStartAt(CreateNewJobAndStartAtRequest request)
        {
            return base.Channel.CreateNewJobAndStartAt(request);
        }

        /// <summary>
        /// Identifies the process by both BusinessProcessId and BusinessProcessName and adds a
        /// NodeName; all three strings are copied as given, with no check that they agree. The
        /// string result from the response body is returned.
        /// </summary>
        public string CreateNewJobAndStartAt(string SessionId, string BusinessProcessId, string BusinessProcessName, string NodeName, Variable[] InitialisationParms)
        {
            CreateNewJobAndStartAtRequest inValue = new CreateNewJobAndStartAtRequest();
            inValue.Body = new CreateNewJobAndStartAtRequestBody();
            inValue.Body.SessionId = SessionId;
            inValue.Body.BusinessProcessId = BusinessProcessId;
            inValue.Body.BusinessProcessName = BusinessProcessName;
            inValue.Body.NodeName = NodeName;
            inValue.Body.InitialisationParms = InitialisationParms;
            CreateNewJobAndStartAtResponse retVal = ((PlatformManagerWsSoap)(this)).CreateNewJobAndStartAt(inValue);
            return retVal.Body.CreateNewJobAndStartAtResult;
        }

        /// <summary>
        /// Message-level ActivityCompleteWithTimeAndCost forwarded unchanged to the channel proxy;
        /// its request type carries whatever fields the message contract defines, and no
        /// flat-parameter wrapper is declared alongside it.
        /// </summary>
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ActivityCompleteWithTimeAndCostResponse PlatformManagerWsSoap.ActivityCompleteWithTimeAndCost(ActivityCompleteWithTimeAndCostRequest request)
        {
            // As with every explicit member here, the response object is returned whole, so a
            // caller using the interface directly must read the result from its Body.
            return base.Channel.ActivityCompleteWithTimeAndCost(request);
        }
    }
}
