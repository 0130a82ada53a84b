#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.WebService {
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public class GetJobsUsingSearchCriteria6RequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string SessionId;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string CaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public bool UseCaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=3)]
        public System.DateTime StartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=4)]
        public bool UseStartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=5)]
        public System.DateTime StartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=6)]
        public bool UseStartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=7)]
        public System.DateTime FinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=8)]
        public bool UseFinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=9)]
        public System.DateTime FinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=10)]
        public bool UseFinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string CreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=12)]
        public bool UseCreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=13)]
        public bool WorkerResource;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=14)]
        public short Status;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string ProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=16)]
        public bool UseProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=17)]
        public double Version;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=18)]
        public bool UseVersion;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string OriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=20)]
        public bool UseOriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=21)]
        public int MaxNumToRetrieve;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
        public string CategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=23)]
        public bool UseCategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=24)]
        public short Priority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=25)]
        public bool UsePriority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=26)]
        public System.DateTime DueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=27)]
        public bool UseDueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=28)]
        public System.DateTime DueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=29)]
        public bool UseDueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=30)]
        public string WorkQueueDefnName;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=31)]
        public Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=32)]
        public bool UseJobOwner;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=33)]
        public string JobOwnerID;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=34)]
        public bool UseJobState;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=35)]
        public string JobStateName;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=36)]
        public bool UseJobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=37)]
        public short JobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=38)]
        public Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables;
        
        public GetJobsUsingSearchCriteria6RequestBody() {
        }
        
        public GetJobsUsingSearchCriteria6RequestBody(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables) {
            this.SessionId = SessionId;
            this.CaseRef = CaseRef;
            this.UseCaseRef = UseCaseRef;
            this.StartTimeFrom = StartTimeFrom;
            this.UseStartTimeFrom = UseStartTimeFrom;
            this.StartTimeTo = StartTimeTo;
            this.UseStartTimeTo = UseStartTimeTo;
            this.FinishTimeFrom = FinishTimeFrom;
            this.UseFinishTimeFrom = UseFinishTimeFrom;
            this.FinishTimeTo = FinishTimeTo;
            this.UseFinishTimeTo = UseFinishTimeTo;
            this.CreatorId = CreatorId;
            this.UseCreatorId = UseCreatorId;
            this.WorkerResource = WorkerResource;
            this.Status = Status;
            this.ProcessId = ProcessId;
            this.UseProcessId = UseProcessId;
            this.Version = Version;
            this.UseVersion = UseVersion;
            this.OriginServerId = OriginServerId;
            this.UseOriginServerId = UseOriginServerId;
            this.MaxNumToRetrieve = MaxNumToRetrieve;
            this.CategoryId = CategoryId;
            this.UseCategoryId = UseCategoryId;
            this.Priority = Priority;
            this.UsePriority = UsePriority;
            this.DueDateFrom = DueDateFrom;
            this.UseDueDateFrom = UseDueDateFrom;
            this.DueDateTo = DueDateTo;
            this.UseDueDateTo = UseDueDateTo;
            this.WorkQueueDefnName = WorkQueueDefnName;
            this.FieldFilter = FieldFilter;
            this.UseJobOwner = UseJobOwner;
            this.JobOwnerID = JobOwnerID;
            this.UseJobState = UseJobState;
            this.JobStateName = JobStateName;
            this.UseJobType = UseJobType;
            this.JobType = JobType;
            this.ProcessTemplateVariables = ProcessTemplateVariables;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class GetJobsUsingSearchCriteria6Response {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetJobsUsingSearchCriteria6Response", Namespace="http://singularity.co.uk/webservices/spp", Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria6ResponseBody Body;
        
        public GetJobsUsingSearchCriteria6Response() {
        }
        
        public GetJobsUsingSearchCriteria6Response(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria6ResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public class GetJobsUsingSearchCriteria6ResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.ExtendedJobs2 GetJobsUsingSearchCriteria6Result;
        
        public GetJobsUsingSearchCriteria6ResponseBody() {
        }
        
        public GetJobsUsingSearchCriteria6ResponseBody(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs2 GetJobsUsingSearchCriteria6Result) {
            this.GetJobsUsingSearchCriteria6Result = GetJobsUsingSearchCriteria6Result;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class GetJobsUsingSearchCriteria7Request {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetJobsUsingSearchCriteria7", Namespace="http://singularity.co.uk/webservices/spp", Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria7RequestBody Body;
        
        public GetJobsUsingSearchCriteria7Request() {
        }
        
        public GetJobsUsingSearchCriteria7Request(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria7RequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class GetJobsUsingSearchCriteria7RequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string SessionId;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string CaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public bool UseCaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=3)]
        public System.DateTime StartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=4)]
        public bool UseStartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=5)]
        public System.DateTime StartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=6)]
        public bool UseStartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=7)]
        public System.DateTime FinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=8)]
        public bool UseFinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=9)]
        public System.DateTime FinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=10)]
        public bool UseFinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string CreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=12)]
        public bool UseCreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=13)]
        public bool WorkerResource;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=14)]
        public short Status;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string ProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=16)]
        public bool UseProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=17)]
        public double Version;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=18)]
        public bool UseVersion;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string OriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=20)]
        public bool UseOriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=21)]
        public int MaxNumToRetrieve;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
        public string CategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=23)]
        public bool UseCategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=24)]
        public short Priority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=25)]
        public bool UsePriority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=26)]
        public System.DateTime DueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=27)]
        public bool UseDueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=28)]
        public System.DateTime DueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=29)]
        public bool UseDueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=30)]
        public string WorkQueueDefnName;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=31)]
        public Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=32)]
        public bool UseJobOwner;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=33)]
        public string JobOwnerID;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=34)]
        public bool UseJobState;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=35)]
        public string JobStateName;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=36)]
        public bool UseJobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=37)]
        public short JobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=38)]
        public Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables;
        
        public GetJobsUsingSearchCriteria7RequestBody() {
        }
        
        public GetJobsUsingSearchCriteria7RequestBody(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables) {
            this.SessionId = SessionId;
            this.CaseRef = CaseRef;
            this.UseCaseRef = UseCaseRef;
            this.StartTimeFrom = StartTimeFrom;
            this.UseStartTimeFrom = UseStartTimeFrom;
            this.StartTimeTo = StartTimeTo;
            this.UseStartTimeTo = UseStartTimeTo;
            this.FinishTimeFrom = FinishTimeFrom;
            this.UseFinishTimeFrom = UseFinishTimeFrom;
            this.FinishTimeTo = FinishTimeTo;
            this.UseFinishTimeTo = UseFinishTimeTo;
            this.CreatorId = CreatorId;
            this.UseCreatorId = UseCreatorId;
            this.WorkerResource = WorkerResource;
            this.Status = Status;
            this.ProcessId = ProcessId;
            this.UseProcessId = UseProcessId;
            this.Version = Version;
            this.UseVersion = UseVersion;
            this.OriginServerId = OriginServerId;
            this.UseOriginServerId = UseOriginServerId;
            this.MaxNumToRetrieve = MaxNumToRetrieve;
            this.CategoryId = CategoryId;
            this.UseCategoryId = UseCategoryId;
            this.Priority = Priority;
            this.UsePriority = UsePriority;
            this.DueDateFrom = DueDateFrom;
            this.UseDueDateFrom = UseDueDateFrom;
            this.DueDateTo = DueDateTo;
            this.UseDueDateTo = UseDueDateTo;
            this.WorkQueueDefnName = WorkQueueDefnName;
            this.FieldFilter = FieldFilter;
            this.UseJobOwner = UseJobOwner;
            this.JobOwnerID = JobOwnerID;
            this.UseJobState = UseJobState;
            this.JobStateName = JobStateName;
            this.UseJobType = UseJobType;
            this.JobType = JobType;
            this.ProcessTemplateVariables = ProcessTemplateVariables;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class GetJobsUsingSearchCriteria7Response {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetJobsUsingSearchCriteria7Response", Namespace="http://singularity.co.uk/webservices/spp", Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria7ResponseBody Body;
        
        public GetJobsUsingSearchCriteria7Response() {
        }
        
        public GetJobsUsingSearchCriteria7Response(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria7ResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    public class GetJobsUsingSearchCriteria7ResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria7Result;
        
        public GetJobsUsingSearchCriteria7ResponseBody() {
        }
        
        public GetJobsUsingSearchCriteria7ResponseBody(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria7Result) {
            this.GetJobsUsingSearchCriteria7Result = GetJobsUsingSearchCriteria7Result;
        }
    }
    
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetJobsUsingSearchCriteria8Request {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetJobsUsingSearchCriteria8", Namespace="http://singularity.co.uk/webservices/spp", Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8RequestBody Body;
        
        public GetJobsUsingSearchCriteria8Request() {
        }
        
        public GetJobsUsingSearchCriteria8Request(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8RequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public class GetJobsUsingSearchCriteria8RequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string SessionId;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string CaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public bool UseCaseRef;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=3)]
        public System.DateTime StartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=4)]
        public bool UseStartTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=5)]
        public System.DateTime StartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=6)]
        public bool UseStartTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=7)]
        public System.DateTime FinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=8)]
        public bool UseFinishTimeFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=9)]
        public System.DateTime FinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=10)]
        public bool UseFinishTimeTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string CreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=12)]
        public bool UseCreatorId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=13)]
        public bool WorkerResource;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=14)]
        public short Status;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string ProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=16)]
        public bool UseProcessId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=17)]
        public double Version;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=18)]
        public bool UseVersion;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string OriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=20)]
        public bool UseOriginServerId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=21)]
        public int MaxNumToRetrieve;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
        public string CategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=23)]
        public bool UseCategoryId;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=24)]
        public bool SearchInSubCategories;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=25)]
        public short Priority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=26)]
        public bool UsePriority;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=27)]
        public System.DateTime DueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=28)]
        public bool UseDueDateFrom;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=29)]
        public System.DateTime DueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=30)]
        public bool UseDueDateTo;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=31)]
        public string WorkQueueDefnName;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=32)]
        public Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=33)]
        public bool UseJobOwner;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=34)]
        public string JobOwnerID;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=35)]
        public bool UseJobState;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=36)]
        public string JobStateName;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=37)]
        public bool UseJobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=38)]
        public short JobType;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=39)]
        public Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables;
        
        public GetJobsUsingSearchCriteria8RequestBody() {
        }
        
        public GetJobsUsingSearchCriteria8RequestBody(string SessionId, string CaseRef, bool UseCaseRef, System.DateTime StartTimeFrom, bool UseStartTimeFrom, System.DateTime StartTimeTo, bool UseStartTimeTo, System.DateTime FinishTimeFrom, bool UseFinishTimeFrom, System.DateTime FinishTimeTo, bool UseFinishTimeTo, string CreatorId, bool UseCreatorId, bool WorkerResource, short Status, string ProcessId, bool UseProcessId, double Version, bool UseVersion, string OriginServerId, bool UseOriginServerId, int MaxNumToRetrieve, string CategoryId, bool UseCategoryId, bool SearchInSubCategories, short Priority, bool UsePriority, System.DateTime DueDateFrom, bool UseDueDateFrom, System.DateTime DueDateTo, bool UseDueDateTo, string WorkQueueDefnName, Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig FieldFilter, bool UseJobOwner, string JobOwnerID, bool UseJobState, string JobStateName, bool UseJobType, short JobType, Galtarix.Connector.TotalAgility.WebService.Variable[] ProcessTemplateVariables) {
            this.SessionId = SessionId;
            this.CaseRef = CaseRef;
            this.UseCaseRef = UseCaseRef;
            this.StartTimeFrom = StartTimeFrom;
            this.UseStartTimeFrom = UseStartTimeFrom;
            this.StartTimeTo = StartTimeTo;
            this.UseStartTimeTo = UseStartTimeTo;
            this.FinishTimeFrom = FinishTimeFrom;
            this.UseFinishTimeFrom = UseFinishTimeFrom;
            this.FinishTimeTo = FinishTimeTo;
            this.UseFinishTimeTo = UseFinishTimeTo;
            this.CreatorId = CreatorId;
            this.UseCreatorId = UseCreatorId;
            this.WorkerResource = WorkerResource;
            this.Status = Status;
            this.ProcessId = ProcessId;
            this.UseProcessId = UseProcessId;
            this.Version = Version;
            this.UseVersion = UseVersion;
            this.OriginServerId = OriginServerId;
            this.UseOriginServerId = UseOriginServerId;
            this.MaxNumToRetrieve = MaxNumToRetrieve;
            this.CategoryId = CategoryId;
            this.UseCategoryId = UseCategoryId;
            this.SearchInSubCategories = SearchInSubCategories;
            this.Priority = Priority;
            this.UsePriority = UsePriority;
            this.DueDateFrom = DueDateFrom;
            this.UseDueDateFrom = UseDueDateFrom;
            this.DueDateTo = DueDateTo;
            this.UseDueDateTo = UseDueDateTo;
            this.WorkQueueDefnName = WorkQueueDefnName;
            this.FieldFilter = FieldFilter;
            this.UseJobOwner = UseJobOwner;
            this.JobOwnerID = JobOwnerID;
            this.UseJobState = UseJobState;
            this.JobStateName = JobStateName;
            this.UseJobType = UseJobType;
            this.JobType = JobType;
            this.ProcessTemplateVariables = ProcessTemplateVariables;
        }
    }
    
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public class GetJobsUsingSearchCriteria8Response {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetJobsUsingSearchCriteria8Response", Namespace="http://singularity.co.uk/webservices/spp", Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8ResponseBody Body;
        
        public GetJobsUsingSearchCriteria8Response() {
        }
        
        public GetJobsUsingSearchCriteria8Response(Galtarix.Connector.TotalAgility.WebService.GetJobsUsingSearchCriteria8ResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://singularity.co.uk/webservices/spp")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class GetJobsUsingSearchCriteria8ResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria8Result;
        
        public GetJobsUsingSearchCriteria8ResponseBody() {
        }
        
        public GetJobsUsingSearchCriteria8ResponseBody(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3 GetJobsUsingSearchCriteria8Result) {
            this.GetJobsUsingSearchCriteria8Result = GetJobsUsingSearchCriteria8Result;
        }
    }
}

#pragma warning restore 1591
