namespace Galtarix.Connector.TotalAgility.WebService {
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Runtime.Serialization.DataContractAttribute(Name="JobScheduleInfo", Namespace="http://processvendor.example/webservices/spp")]
  [System.SerializableAttribute()]
  public class JobScheduleInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
    [System.NonSerializedAttribute()]
    private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private string ScheduleNameField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private string BusinessProcessIdField;
    
    private int TimeSpanField;
    
    private short TimeSpanPeriodField;
    
    private short NoOfOccurancesField;
    
    private short NoOfJobsToCreateField;
    
    private bool ScheduleActiveField;
    
    private short NoOfOccurancesProcessedField;
    
    private System.DateTime NextDueDateField;
    
    private bool UseStartDateField;
    
    private System.DateTime StartDateField;
    
    private bool UseEndDateField;
    
    private System.DateTime EndDateField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private Variable[] InitialisationParamsField;
    
    private bool MonthlyField;
    
    private bool UseWeekDaysField;
    
    private short DaysOfWeekField;
    
    private bool OneActiveAtTimeField;
    
    private bool UseBusinessCalendarField;
    
    private System.DateTime LastModifiedDateField;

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
    public string ScheduleName {
      get {
        return this.ScheduleNameField;
      }
      set {
        if ((object.ReferenceEquals(this.ScheduleNameField, value) != true)) {
          this.ScheduleNameField = value;
          this.RaisePropertyChanged("ScheduleName");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
    public string BusinessProcessId {
      get {
        return this.BusinessProcessIdField;
      }
      set {
        if ((object.ReferenceEquals(this.BusinessProcessIdField, value) != true)) {
          this.BusinessProcessIdField = value;
          this.RaisePropertyChanged("BusinessProcessId");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
    public int TimeSpan {
      get {
        return this.TimeSpanField;
      }
      set {
        if ((this.TimeSpanField.Equals(value) != true)) {
          this.TimeSpanField = value;
          this.RaisePropertyChanged("TimeSpan");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
    public short TimeSpanPeriod {
      get {
        return this.TimeSpanPeriodField;
      }
      set {
        if ((this.TimeSpanPeriodField.Equals(value) != true)) {
          this.TimeSpanPeriodField = value;
          this.RaisePropertyChanged("TimeSpanPeriod");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
    public short NoOfOccurances {
      get {
        return this.NoOfOccurancesField;
      }
      set {
        if ((this.NoOfOccurancesField.Equals(value) != true)) {
          this.NoOfOccurancesField = value;
          this.RaisePropertyChanged("NoOfOccurances");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
    public short NoOfJobsToCreate {
      get {
        return this.NoOfJobsToCreateField;
      }
      set {
        if ((this.NoOfJobsToCreateField.Equals(value) != true)) {
          this.NoOfJobsToCreateField = value;
          this.RaisePropertyChanged("NoOfJobsToCreate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
    public bool ScheduleActive {
      get {
        return this.ScheduleActiveField;
      }
      set {
        if ((this.ScheduleActiveField.Equals(value) != true)) {
          this.ScheduleActiveField = value;
          this.RaisePropertyChanged("ScheduleActive");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
    public short NoOfOccurancesProcessed {
      get {
        return this.NoOfOccurancesProcessedField;
      }
      set {
        if ((this.NoOfOccurancesProcessedField.Equals(value) != true)) {
          this.NoOfOccurancesProcessedField = value;
          this.RaisePropertyChanged("NoOfOccurancesProcessed");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
    public System.DateTime NextDueDate {
      get {
        return this.NextDueDateField;
      }
      set {
        if ((this.NextDueDateField.Equals(value) != true)) {
          this.NextDueDateField = value;
          this.RaisePropertyChanged("NextDueDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
    public bool UseStartDate {
      get {
        return this.UseStartDateField;
      }
      set {
        if ((this.UseStartDateField.Equals(value) != true)) {
          this.UseStartDateField = value;
          this.RaisePropertyChanged("UseStartDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
    public System.DateTime StartDate {
      get {
        return this.StartDateField;
      }
      set {
        if ((this.StartDateField.Equals(value) != true)) {
          this.StartDateField = value;
          this.RaisePropertyChanged("StartDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
    public bool UseEndDate {
      get {
        return this.UseEndDateField;
      }
      set {
        if ((this.UseEndDateField.Equals(value) != true)) {
          this.UseEndDateField = value;
          this.RaisePropertyChanged("UseEndDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
    public System.DateTime EndDate {
      get {
        return this.EndDateField;
      }
      set {
        if ((this.EndDateField.Equals(value) != true)) {
          this.EndDateField = value;
          this.RaisePropertyChanged("EndDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
    public Variable[] InitialisationParams {
      get {
        return this.InitialisationParamsField;
      }
      set {
        if ((object.ReferenceEquals(this.InitialisationParamsField, value) != true)) {
          this.InitialisationParamsField = value;
          this.RaisePropertyChanged("InitialisationParams");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
    public bool Monthly {
      get {
        return this.MonthlyField;
      }
      set {
        if ((this.MonthlyField.Equals(value) != true)) {
          this.MonthlyField = value;
          this.RaisePropertyChanged("Monthly");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
    public bool UseWeekDays {
      get {
        return this.UseWeekDaysField;
      }
      set {
        if ((this.UseWeekDaysField.Equals(value) != true)) {
          this.UseWeekDaysField = value;
          this.RaisePropertyChanged("UseWeekDays");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
    public short DaysOfWeek {
      get {
        return this.DaysOfWeekField;
      }
      set {
        if ((this.DaysOfWeekField.Equals(value) != true)) {
          this.DaysOfWeekField = value;
          this.RaisePropertyChanged("DaysOfWeek");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
    public bool OneActiveAtTime {
      get {
        return this.OneActiveAtTimeField;
      }
      set {
        if ((this.OneActiveAtTimeField.Equals(value) != true)) {
          this.OneActiveAtTimeField = value;
          this.RaisePropertyChanged("OneActiveAtTime");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
    public bool UseBusinessCalendar {
      get {
        return this.UseBusinessCalendarField;
      }
      set {
        if ((this.UseBusinessCalendarField.Equals(value) != true)) {
          this.UseBusinessCalendarField = value;
          this.RaisePropertyChanged("UseBusinessCalendar");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
    public System.DateTime LastModifiedDate {
      get {
        return this.LastModifiedDateField;
      }
      set {
        if ((this.LastModifiedDateField.Equals(value) != true)) {
          this.LastModifiedDateField = value;
          this.RaisePropertyChanged("LastModifiedDate");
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
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Runtime.Serialization.DataContractAttribute(Name="SchedulePageInfo", Namespace="http://processvendor.example/webservices/spp")]
  [System.SerializableAttribute()]
  public class SchedulePageInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
    [System.NonSerializedAttribute()]
    private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
    
    private int LastScheduleIdField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private SchedulePageDetails[] schedulePageDetailsField;

    [global::System.ComponentModel.BrowsableAttribute(false)]
    public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
      get {
        return this.extensionDataField;
      }
      set {
        this.extensionDataField = value;
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
    public int LastScheduleId {
      get {
        return this.LastScheduleIdField;
      }
      set {
        if ((this.LastScheduleIdField.Equals(value) != true)) {
          this.LastScheduleIdField = value;
          this.RaisePropertyChanged("LastScheduleId");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
    public SchedulePageDetails[] schedulePageDetails {
      get {
        return this.schedulePageDetailsField;
      }
      set {
        if ((object.ReferenceEquals(this.schedulePageDetailsField, value) != true)) {
          this.schedulePageDetailsField = value;
          this.RaisePropertyChanged("schedulePageDetails");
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
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Runtime.Serialization.DataContractAttribute(Name="SchedulePageDetails", Namespace="http://processvendor.example/webservices/spp")]
  [System.SerializableAttribute()]
  public class SchedulePageDetails : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
    [System.NonSerializedAttribute()]
    private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
    
    private int ScheduleIdField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private string BusinessProcessIdField;
    
    private int TimeSpanField;
    
    private short NoOfOccurancesField;
    
    private short NoOfJobsToCreateField;
    
    private System.DateTime NextDueDateField;
    
    private short NoOfOccurancesProcessedField;
    
    private bool MonthlyField;
    
    private bool UseStartDateField;
    
    private System.DateTime StartDateField;
    
    private bool UseEndDateField;
    
    private System.DateTime EndDateField;
    
    [global::System.Runtime.Serialization.OptionalFieldAttribute()]
    private string ScheduleNameField;
    
    private bool UseWeekDaysField;
    
    private short DaysOfWeekField;
    
    private bool ScheduleActiveField;
    
    private bool OneActiveAtTimeField;
    
    private bool UseBusinessCalendarField;
    
    private System.DateTime LastModifiedDateField;

    [global::System.ComponentModel.BrowsableAttribute(false)]
    public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
      get {
        return this.extensionDataField;
      }
      set {
        this.extensionDataField = value;
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
    public int ScheduleId {
      get {
        return this.ScheduleIdField;
      }
      set {
        if ((this.ScheduleIdField.Equals(value) != true)) {
          this.ScheduleIdField = value;
          this.RaisePropertyChanged("ScheduleId");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
    public string BusinessProcessId {
      get {
        return this.BusinessProcessIdField;
      }
      set {
        if ((object.ReferenceEquals(this.BusinessProcessIdField, value) != true)) {
          this.BusinessProcessIdField = value;
          this.RaisePropertyChanged("BusinessProcessId");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
    public int TimeSpan {
      get {
        return this.TimeSpanField;
      }
      set {
        if ((this.TimeSpanField.Equals(value) != true)) {
          this.TimeSpanField = value;
          this.RaisePropertyChanged("TimeSpan");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
    public short NoOfOccurances {
      get {
        return this.NoOfOccurancesField;
      }
      set {
        if ((this.NoOfOccurancesField.Equals(value) != true)) {
          this.NoOfOccurancesField = value;
          this.RaisePropertyChanged("NoOfOccurances");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
    public short NoOfJobsToCreate {
      get {
        return this.NoOfJobsToCreateField;
      }
      set {
        if ((this.NoOfJobsToCreateField.Equals(value) != true)) {
          this.NoOfJobsToCreateField = value;
          this.RaisePropertyChanged("NoOfJobsToCreate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
    public System.DateTime NextDueDate {
      get {
        return this.NextDueDateField;
      }
      set {
        if ((this.NextDueDateField.Equals(value) != true)) {
          this.NextDueDateField = value;
          this.RaisePropertyChanged("NextDueDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
    public short NoOfOccurancesProcessed {
      get {
        return this.NoOfOccurancesProcessedField;
      }
      set {
        if ((this.NoOfOccurancesProcessedField.Equals(value) != true)) {
          this.NoOfOccurancesProcessedField = value;
          this.RaisePropertyChanged("NoOfOccurancesProcessed");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
    public bool Monthly {
      get {
        return this.MonthlyField;
      }
      set {
        if ((this.MonthlyField.Equals(value) != true)) {
          this.MonthlyField = value;
          this.RaisePropertyChanged("Monthly");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
    public bool UseStartDate {
      get {
        return this.UseStartDateField;
      }
      set {
        if ((this.UseStartDateField.Equals(value) != true)) {
          this.UseStartDateField = value;
          this.RaisePropertyChanged("UseStartDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
    public System.DateTime StartDate {
      get {
        return this.StartDateField;
      }
      set {
        if ((this.StartDateField.Equals(value) != true)) {
          this.StartDateField = value;
          this.RaisePropertyChanged("StartDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
    public bool UseEndDate {
      get {
        return this.UseEndDateField;
      }
      set {
        if ((this.UseEndDateField.Equals(value) != true)) {
          this.UseEndDateField = value;
          this.RaisePropertyChanged("UseEndDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
    public System.DateTime EndDate {
      get {
        return this.EndDateField;
      }
      set {
        if ((this.EndDateField.Equals(value) != true)) {
          this.EndDateField = value;
          this.RaisePropertyChanged("EndDate");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
    public string ScheduleName {
      get {
        return this.ScheduleNameField;
      }
      set {
        if ((object.ReferenceEquals(this.ScheduleNameField, value) != true)) {
          this.ScheduleNameField = value;
          this.RaisePropertyChanged("ScheduleName");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
    public bool UseWeekDays {
      get {
        return this.UseWeekDaysField;
      }
      set {
        if ((this.UseWeekDaysField.Equals(value) != true)) {
          this.UseWeekDaysField = value;
          this.RaisePropertyChanged("UseWeekDays");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
    public short DaysOfWeek {
      get {
        return this.DaysOfWeekField;
      }
      set {
        if ((this.DaysOfWeekField.Equals(value) != true)) {
          this.DaysOfWeekField = value;
          this.RaisePropertyChanged("DaysOfWeek");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
    public bool ScheduleActive {
      get {
        return this.ScheduleActiveField;
      }
      set {
        if ((this.ScheduleActiveField.Equals(value) != true)) {
          this.ScheduleActiveField = value;
          this.RaisePropertyChanged("ScheduleActive");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
    public bool OneActiveAtTime {
      get {
        return this.OneActiveAtTimeField;
      }
      set {
        if ((this.OneActiveAtTimeField.Equals(value) != true)) {
          this.OneActiveAtTimeField = value;
          this.RaisePropertyChanged("OneActiveAtTime");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
    public bool UseBusinessCalendar {
      get {
        return this.UseBusinessCalendarField;
      }
      set {
        if ((this.UseBusinessCalendarField.Equals(value) != true)) {
          this.UseBusinessCalendarField = value;
          this.RaisePropertyChanged("UseBusinessCalendar");
        }
      }
    }
    
    [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
    public System.DateTime LastModifiedDate {
      get {
        return this.LastModifiedDateField;
      }
      set {
        if ((this.LastModifiedDateField.Equals(value) != true)) {
          this.LastModifiedDateField = value;
          this.RaisePropertyChanged("LastModifiedDate");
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
