using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.JobService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
	[Serializable]
	[KnownType(typeof(UpdatedVariable))]
	[KnownType(typeof(PageImageDataCollection))]
	[DebuggerStepThrough]
	[GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
	[DataContract(Name = "OutputVariable", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[KnownType(typeof(object[]))]
	[KnownType(typeof(object[][]))]
	[KnownType(typeof(JobIdentity))]
	[KnownType(typeof(JobHistoryFilter))]
	[KnownType(typeof(ActivityType))]
	[KnownType(typeof(ResourceIdentity))]
	[KnownType(typeof(JobProperties))]
	[KnownType(typeof(ProcessIdentity))]
	[KnownType(typeof(TimePeriod))]
	[KnownType(typeof(JobStatus))]
	[KnownType(typeof(CaseIdentity))]
	[KnownType(typeof(JobType))]
	[KnownType(typeof(JobVariableCollection))]
	[KnownType(typeof(JobVariable))]
	[KnownType(typeof(VariableType))]
	[KnownType(typeof(ComplexVariableCellCollection))]
	[KnownType(typeof(ComplexVariableCell))]
	[KnownType(typeof(VariableIdentity2))]
	[KnownType(typeof(VariableIdentity))]
	[KnownType(typeof(ComplexVariableValue))]
	[KnownType(typeof(ComplexVariableRowCollection))]
	[KnownType(typeof(ComplexVariableRow))]
	[KnownType(typeof(ChecklistVariable))]
	[KnownType(typeof(Variable))]
	[KnownType(typeof(EntityIdentity))]
	[KnownType(typeof(CategoryIdentity))]
	[KnownType(typeof(Grouping))]
	[KnownType(typeof(GroupingIdentity))]
	[KnownType(typeof(VariableCollection))]
	[KnownType(typeof(ProcessSummary))]
	[KnownType(typeof(MilestoneIdentity))]
	[KnownType(typeof(WorkQueueDefinitionIdentity))]
	[KnownType(typeof(JobMilestoneCollection))]
	[KnownType(typeof(JobMilestone))]
	[KnownType(typeof(JobEventCollection))]
	[KnownType(typeof(JobEvent))]
	[KnownType(typeof(JobRoleCollection))]
	[KnownType(typeof(JobRole))]
	[KnownType(typeof(RoleIdentity))]
	[KnownType(typeof(ResourceIdentityCollection))]
	[KnownType(typeof(JobNoteCollection))]
	[KnownType(typeof(JobNote))]
	[KnownType(typeof(RuntimeSlaStatus))]
	[KnownType(typeof(ProcessType))]
	[KnownType(typeof(JobHistoryCollection))]
	[KnownType(typeof(JobHistory))]
	[KnownType(typeof(JobNodeIdentity))]
	[KnownType(typeof(NodeType))]
	[KnownType(typeof(JobHistoryStatus))]
	[KnownType(typeof(JobInitialization))]
	[KnownType(typeof(InputVariableCollection))]
	[KnownType(typeof(InputVariable))]
	[KnownType(typeof(JobWithDocumentsInitialization))]
	[KnownType(typeof(RuntimeDocumentCollection))]
	[KnownType(typeof(RuntimeDocument))]
	[KnownType(typeof(RuntimeFieldCollection))]
	[KnownType(typeof(RuntimeField))]
	[KnownType(typeof(RuntimeFieldData))]
	[KnownType(typeof(RuntimeTableField))]
	[KnownType(typeof(StateHistoryCollection))]
	[KnownType(typeof(NoteInfo))]
	[KnownType(typeof(SkinEvaluationOptions))]
	[KnownType(typeof(OnHoldOptions))]
	[KnownType(typeof(ProcessViewerData))]
	[KnownType(typeof(JobIdentityCollection))]
	[KnownType(typeof(JobActivityIdentity))]
	[KnownType(typeof(ProcessActivityIdentityCollection))]
	[KnownType(typeof(ProcessActivityIdentity))]
	[KnownType(typeof(JobCountFilter))]
	[KnownType(typeof(JobCountCollection))]
	[KnownType(typeof(VariableValue))]
	[KnownType(typeof(JobInfo))]
	[KnownType(typeof(SubJobIdentity))]
	[KnownType(typeof(JobFilter))]
	[KnownType(typeof(ServerIdentity))]
	[KnownType(typeof(FieldFilter))]
	[KnownType(typeof(ScoreFilter))]
	[KnownType(typeof(JobList))]
	[KnownType(typeof(MetaDataField))]
	[KnownType(typeof(JobFilter2))]
	[KnownType(typeof(JobFilter3))]
	[KnownType(typeof(VariableValue2Collection))]
	[KnownType(typeof(VariableValue2))]
	[KnownType(typeof(JobFilter4))]
	[KnownType(typeof(JobVariableHistoryFilter))]
	[KnownType(typeof(JobVariableHistoryCollection))]
	[KnownType(typeof(JobVariableHistory))]
	[KnownType(typeof(NodeIdentity))]
	[KnownType(typeof(JobNoteFilter))]
	[KnownType(typeof(RoleCollection))]
	[KnownType(typeof(Role))]
	[KnownType(typeof(PurgeJobsOptions))]
	[KnownType(typeof(OutputVariableCollection))]
	[KnownType(typeof(SubJobProperties))]
	[KnownType(typeof(VariableIdentityCollection))]
	[KnownType(typeof(VariableValueCollection))]
	[KnownType(typeof(JobProgressOutput))]
	[KnownType(typeof(JobActivityInfoCollection))]
	[KnownType(typeof(JobActivityInfo))]
	[KnownType(typeof(UpdatedVariableCollection))]
	[KnownType(typeof(JobInitialization2))]
	[KnownType(typeof(SyncJob))]
	[KnownType(typeof(JobRole2))]
	[KnownType(typeof(UpgradeJobFilter))]
	[KnownType(typeof(JobProperties2))]
	[KnownType(typeof(JobSummaryFilter))]
	[KnownType(typeof(JobsSummaryCollection))]
	[KnownType(typeof(JobsSummary))]
	[KnownType(typeof(JobExceptionFilter))]
	[KnownType(typeof(JobExceptionSummaryCollection))]
	[KnownType(typeof(JobExceptionSummary))]
	[KnownType(typeof(JobWithDocumentsProgressOutput))]
	public class OutputVariable : IExtensibleDataObject, INotifyPropertyChanged
	{
		[NonSerialized]
		private ExtensionDataObject extensionDataField;

		private string IdField;

		private object ValueField;

		[Browsable(false)]
		public ExtensionDataObject ExtensionData
		{
			get { return this.extensionDataField; }
			set { this.extensionDataField = value; }
		}

		[DataMember(IsRequired = true)]
		public string Id
		{
			get { return this.IdField; }
			set
			{
				if (!object.ReferenceEquals(this.IdField, value))
				{
					this.IdField = value;
					this.RaisePropertyChanged("Id");
				}
			}
		}

		[DataMember(IsRequired = true)]
		public object Value
		{
			get { return this.ValueField; }
			set
			{
				if (!object.ReferenceEquals(this.ValueField, value))
				{
					this.ValueField = value;
					this.RaisePropertyChanged("Value");
				}
			}
		}

		public event PropertyChangedEventHandler PropertyChanged;

		protected void RaisePropertyChanged(string propertyName)
		{
			PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if (propertyChanged != null)
			{
				propertyChanged(this, new PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
