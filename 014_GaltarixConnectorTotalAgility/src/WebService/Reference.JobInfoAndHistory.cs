using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.WebService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobInfo", Namespace="http://singularity.co.uk/webservices/spp")]
    public class JobInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JOBIDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourceNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorField;
        
        private System.DateTime StartTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessIDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessNameField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string JOBID {
            get {
                return this.JOBIDField;
            }
            set {
                if ((object.ReferenceEquals(this.JOBIDField, value) != true)) {
                    this.JOBIDField = value;
                    this.RaisePropertyChanged("JOBID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string ResourceName {
            get {
                return this.ResourceNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceNameField, value) != true)) {
                    this.ResourceNameField = value;
                    this.RaisePropertyChanged("ResourceName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string Creator {
            get {
                return this.CreatorField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorField, value) != true)) {
                    this.CreatorField = value;
                    this.RaisePropertyChanged("Creator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public System.DateTime StartTime {
            get {
                return this.StartTimeField;
            }
            set {
                if ((this.StartTimeField.Equals(value) != true)) {
                    this.StartTimeField = value;
                    this.RaisePropertyChanged("StartTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string ProcessID {
            get {
                return this.ProcessIDField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessIDField, value) != true)) {
                    this.ProcessIDField = value;
                    this.RaisePropertyChanged("ProcessID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string ProcessName {
            get {
                return this.ProcessNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessNameField, value) != true)) {
                    this.ProcessNameField = value;
                    this.RaisePropertyChanged("ProcessName");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RaiseEventVars", Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessUnit))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RoleInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RoleMember[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedMetaFieldDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedMetaFieldDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkersInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Notes2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Notes2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.NoteType[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.NoteType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkersInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RootSubCategory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessUnit[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CRMEntities[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CRMEntities))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityRuntimeInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityRuntimeInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExpectedDuration))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessRuleInput[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessRuleInput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessRuleOutput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.BusinessRuleOutput[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityFilterCriteria))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.NextActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitySummaryInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverview2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverviewData2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverviewData2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.TimePeriod))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.PendingActivity3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Variable2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Variable2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Variable[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Variable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.TransactionalInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.TransactionalInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ArrayOfString))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.PendingActivity4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableUpdate[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableUpdate))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkQueue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkQActivity[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkQActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ScheduleVariable[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ScheduleVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobScheduleDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobScheduleInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.SchedulePageInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.SchedulePageDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.SchedulePageDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableValueInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableValueInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CreateNewJobSyncDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ArrayOfAnyType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ArrayOfAnyType[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity5[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity5))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQueue7))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity6[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedWorkQActivity6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.MapVersionDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.MapVersionDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableDisplayName))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableDisplayName[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProgressDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CNJActivityDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CNJActivityDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobVarHistoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobVarHistoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RootSubCategory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobs3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ExtendedJobDetails3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterConfig2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterInfo2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.FieldFilterInfo2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.SubJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Milestones))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Milestones[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RoleMember))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.RoleInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Events))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Events[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Notes))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.Notes[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RaiseEventVars[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.StateHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.StateHistory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverview))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverviewData[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.WorkqueueOverviewData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProcessMapDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProcessMapDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.PendingActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.SessionDetailsEntity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.PendingActivity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.LogonDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties7))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityHistory3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobProperties8))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProcessInitialisation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivityInfo2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.MTSResourceDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.MTSResourceDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.MinJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CategoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.CategoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProcessMapData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ProcessMapData[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.EmbeddedProcessList[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.EmbeddedProcessList))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableWithCategory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.VariableWithCategory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ResourceDetail[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ResourceDetail))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.ActivitiesForStatus3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobStatusDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.JobStatusDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.EngineDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.WebService.EngineDetails[]))]
    public class RaiseEventVars : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string VarNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private object ValueField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string VarName {
            get {
                return this.VarNameField;
            }
            set {
                if ((object.ReferenceEquals(this.VarNameField, value) != true)) {
                    this.VarNameField = value;
                    this.RaisePropertyChanged("VarName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="StateHistory", Namespace="http://singularity.co.uk/webservices/spp")]
    public class StateHistory : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string sStateField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string sResourceNameField;
        
        private System.DateTime sPerformedTimeField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string sState {
            get {
                return this.sStateField;
            }
            set {
                if ((object.ReferenceEquals(this.sStateField, value) != true)) {
                    this.sStateField = value;
                    this.RaisePropertyChanged("sState");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string sResourceName {
            get {
                return this.sResourceNameField;
            }
            set {
                if ((object.ReferenceEquals(this.sResourceNameField, value) != true)) {
                    this.sResourceNameField = value;
                    this.RaisePropertyChanged("sResourceName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime sPerformedTime {
            get {
                return this.sPerformedTimeField;
            }
            set {
                if ((this.sPerformedTimeField.Equals(value) != true)) {
                    this.sPerformedTimeField = value;
                    this.RaisePropertyChanged("sPerformedTime");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="WorkqueueOverview", Namespace="http://singularity.co.uk/webservices/spp")]
    public class WorkqueueOverview : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private WorkqueueOverviewData[] WorkqueueDefinitionWorkLoadsField;
        
        private int IndividualWorkLoadTotalSecondsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private TimePeriod IndividualWorkLoadField;
        
        private int IndividualActivityCountField;
        
        private int CombinedWorkLoadTotalSecondsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private TimePeriod CombinedWorkLoadField;
        
        private int CombinedActivityCountField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public WorkqueueOverviewData[] WorkqueueDefinitionWorkLoads {
            get {
                return this.WorkqueueDefinitionWorkLoadsField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkqueueDefinitionWorkLoadsField, value) != true)) {
                    this.WorkqueueDefinitionWorkLoadsField = value;
                    this.RaisePropertyChanged("WorkqueueDefinitionWorkLoads");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int IndividualWorkLoadTotalSeconds {
            get {
                return this.IndividualWorkLoadTotalSecondsField;
            }
            set {
                if ((this.IndividualWorkLoadTotalSecondsField.Equals(value) != true)) {
                    this.IndividualWorkLoadTotalSecondsField = value;
                    this.RaisePropertyChanged("IndividualWorkLoadTotalSeconds");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public TimePeriod IndividualWorkLoad {
            get {
                return this.IndividualWorkLoadField;
            }
            set {
                if ((object.ReferenceEquals(this.IndividualWorkLoadField, value) != true)) {
                    this.IndividualWorkLoadField = value;
                    this.RaisePropertyChanged("IndividualWorkLoad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int IndividualActivityCount {
            get {
                return this.IndividualActivityCountField;
            }
            set {
                if ((this.IndividualActivityCountField.Equals(value) != true)) {
                    this.IndividualActivityCountField = value;
                    this.RaisePropertyChanged("IndividualActivityCount");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public int CombinedWorkLoadTotalSeconds {
            get {
                return this.CombinedWorkLoadTotalSecondsField;
            }
            set {
                if ((this.CombinedWorkLoadTotalSecondsField.Equals(value) != true)) {
                    this.CombinedWorkLoadTotalSecondsField = value;
                    this.RaisePropertyChanged("CombinedWorkLoadTotalSeconds");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public TimePeriod CombinedWorkLoad {
            get {
                return this.CombinedWorkLoadField;
            }
            set {
                if ((object.ReferenceEquals(this.CombinedWorkLoadField, value) != true)) {
                    this.CombinedWorkLoadField = value;
                    this.RaisePropertyChanged("CombinedWorkLoad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public int CombinedActivityCount {
            get {
                return this.CombinedActivityCountField;
            }
            set {
                if ((this.CombinedActivityCountField.Equals(value) != true)) {
                    this.CombinedActivityCountField = value;
                    this.RaisePropertyChanged("CombinedActivityCount");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

#pragma warning restore 1591
