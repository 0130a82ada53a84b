namespace Galtarix.Connector.TotalAgility.ProcessService {
    using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SeparationProfileIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class SeparationProfileIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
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
        public string Id {
            get {
                return this.IdField;
            }
            set {
                if ((object.ReferenceEquals(this.IdField, value) != true)) {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Name {
            get {
                return this.NameField;
            }
            set {
                if ((object.ReferenceEquals(this.NameField, value) != true)) {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="DotNetReferenceIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class DotNetReferenceIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string ReferenceIdField;
        
        private string ReferencePathField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private short ReferenceTypeField;
        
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
        public string ReferenceId {
            get {
                return this.ReferenceIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ReferenceIdField, value) != true)) {
                    this.ReferenceIdField = value;
                    this.RaisePropertyChanged("ReferenceId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ReferencePath {
            get {
                return this.ReferencePathField;
            }
            set {
                if ((object.ReferenceEquals(this.ReferencePathField, value) != true)) {
                    this.ReferencePathField = value;
                    this.RaisePropertyChanged("ReferencePath");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public short ReferenceType {
            get {
                return this.ReferenceTypeField;
            }
            set {
                if ((this.ReferenceTypeField.Equals(value) != true)) {
                    this.ReferenceTypeField = value;
                    this.RaisePropertyChanged("ReferenceType");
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VerificationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataAccessActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceInfoActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobOwnerActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VBDotNetScriptActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WebServiceActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityNode))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtractionCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentReviewCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DotNetActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PDFGenerationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SeparationClassificationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ImageProcessingActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(XmlActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SleepActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScriptActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CompositeActivity))]
    [System.Runtime.Serialization.DataContractAttribute(Name="Node", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class Node : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary ProcessField;
        
        private Galtarix.Connector.TotalAgility.JobService.NodeIdentity IdentityField;
        
        private short NodeTypeField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection OriginsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection DependantsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection DestinationsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary MilestoneAvailableField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary MilestoneCompletedField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary PendingMilestoneField;
        
        private string DesignTimeSettingsXmlField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.StateSummaryCollection StatesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.EventIdentity AvailableFireEventField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.EventIdentity CompletedFireEventField;
        
        private short StatusField;
        
        private string HelpTextField;
        
        private bool IsAfterStartNodeField;
        
        private int PathIdField;
        
        private short EmbeddedProcessCountField;
        
        private string EmbeddedNameField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.BranchingRules BranchingRulesField;
        
        private bool IsLibraryItemField;
        
        private string LibraryItemNameField;
        
        private short ActivationProbabilityField;
        
        private short TitlePositionField;
        
        private string NodeDescriptionField;
        
        private short TextPositionField;
        
        private bool ShouldTrackVariableChangesField;
        
        private string ColorField;
        
        private double HeightField;
        
        private double WidthField;
        
        private double XPositionField;
        
        private double YPositionField;
        
        private bool AllocateField;
        
        private bool MobileFriendlyField;
        
        private short RuntimeSettingsField;
        
        private short StartNodeEventTypeField;
        
        private short EndNodeEventTypeField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.AnnotationCollection AnnotationsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.AttachmentCollection AttachmentsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.SwimLaneIdentity SwimLaneField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.CollaborationNodeCollection CollaborationNodesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.GroupArtifactCollection GroupArtifactsField;
        
        private bool ShouldEvaluateScoreWhenAvailableField;
        
        private bool ShouldEvaluateScoreWhenCompletedField;
        
        private bool PartialCompletionField;
        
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
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessSummary Process {
            get {
                return this.ProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessField, value) != true)) {
                    this.ProcessField = value;
                    this.RaisePropertyChanged("Process");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public Galtarix.Connector.TotalAgility.JobService.NodeIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short NodeType {
            get {
                return this.NodeTypeField;
            }
            set {
                if ((this.NodeTypeField.Equals(value) != true)) {
                    this.NodeTypeField = value;
                    this.RaisePropertyChanged("NodeType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection Origins {
            get {
                return this.OriginsField;
            }
            set {
                if ((object.ReferenceEquals(this.OriginsField, value) != true)) {
                    this.OriginsField = value;
                    this.RaisePropertyChanged("Origins");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection Dependants {
            get {
                return this.DependantsField;
            }
            set {
                if ((object.ReferenceEquals(this.DependantsField, value) != true)) {
                    this.DependantsField = value;
                    this.RaisePropertyChanged("Dependants");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public Galtarix.Connector.TotalAgility.ProcessService.NodeSummaryCollection Destinations {
            get {
                return this.DestinationsField;
            }
            set {
                if ((object.ReferenceEquals(this.DestinationsField, value) != true)) {
                    this.DestinationsField = value;
                    this.RaisePropertyChanged("Destinations");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary MilestoneAvailable {
            get {
                return this.MilestoneAvailableField;
            }
            set {
                if ((object.ReferenceEquals(this.MilestoneAvailableField, value) != true)) {
                    this.MilestoneAvailableField = value;
                    this.RaisePropertyChanged("MilestoneAvailable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary MilestoneCompleted {
            get {
                return this.MilestoneCompletedField;
            }
            set {
                if ((object.ReferenceEquals(this.MilestoneCompletedField, value) != true)) {
                    this.MilestoneCompletedField = value;
                    this.RaisePropertyChanged("MilestoneCompleted");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary PendingMilestone {
            get {
                return this.PendingMilestoneField;
            }
            set {
                if ((object.ReferenceEquals(this.PendingMilestoneField, value) != true)) {
                    this.PendingMilestoneField = value;
                    this.RaisePropertyChanged("PendingMilestone");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public string DesignTimeSettingsXml {
            get {
                return this.DesignTimeSettingsXmlField;
            }
            set {
                if ((object.ReferenceEquals(this.DesignTimeSettingsXmlField, value) != true)) {
                    this.DesignTimeSettingsXmlField = value;
                    this.RaisePropertyChanged("DesignTimeSettingsXml");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public Galtarix.Connector.TotalAgility.ProcessService.StateSummaryCollection States {
            get {
                return this.StatesField;
            }
            set {
                if ((object.ReferenceEquals(this.StatesField, value) != true)) {
                    this.StatesField = value;
                    this.RaisePropertyChanged("States");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public Galtarix.Connector.TotalAgility.ProcessService.EventIdentity AvailableFireEvent {
            get {
                return this.AvailableFireEventField;
            }
            set {
                if ((object.ReferenceEquals(this.AvailableFireEventField, value) != true)) {
                    this.AvailableFireEventField = value;
                    this.RaisePropertyChanged("AvailableFireEvent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public Galtarix.Connector.TotalAgility.ProcessService.EventIdentity CompletedFireEvent {
            get {
                return this.CompletedFireEventField;
            }
            set {
                if ((object.ReferenceEquals(this.CompletedFireEventField, value) != true)) {
                    this.CompletedFireEventField = value;
                    this.RaisePropertyChanged("CompletedFireEvent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public short Status {
            get {
                return this.StatusField;
            }
            set {
                if ((this.StatusField.Equals(value) != true)) {
                    this.StatusField = value;
                    this.RaisePropertyChanged("Status");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public string HelpText {
            get {
                return this.HelpTextField;
            }
            set {
                if ((object.ReferenceEquals(this.HelpTextField, value) != true)) {
                    this.HelpTextField = value;
                    this.RaisePropertyChanged("HelpText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool IsAfterStartNode {
            get {
                return this.IsAfterStartNodeField;
            }
            set {
                if ((this.IsAfterStartNodeField.Equals(value) != true)) {
                    this.IsAfterStartNodeField = value;
                    this.RaisePropertyChanged("IsAfterStartNode");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public int PathId {
            get {
                return this.PathIdField;
            }
            set {
                if ((this.PathIdField.Equals(value) != true)) {
                    this.PathIdField = value;
                    this.RaisePropertyChanged("PathId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public short EmbeddedProcessCount {
            get {
                return this.EmbeddedProcessCountField;
            }
            set {
                if ((this.EmbeddedProcessCountField.Equals(value) != true)) {
                    this.EmbeddedProcessCountField = value;
                    this.RaisePropertyChanged("EmbeddedProcessCount");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public string EmbeddedName {
            get {
                return this.EmbeddedNameField;
            }
            set {
                if ((object.ReferenceEquals(this.EmbeddedNameField, value) != true)) {
                    this.EmbeddedNameField = value;
                    this.RaisePropertyChanged("EmbeddedName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public Galtarix.Connector.TotalAgility.ProcessService.BranchingRules BranchingRules {
            get {
                return this.BranchingRulesField;
            }
            set {
                if ((object.ReferenceEquals(this.BranchingRulesField, value) != true)) {
                    this.BranchingRulesField = value;
                    this.RaisePropertyChanged("BranchingRules");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public bool IsLibraryItem {
            get {
                return this.IsLibraryItemField;
            }
            set {
                if ((this.IsLibraryItemField.Equals(value) != true)) {
                    this.IsLibraryItemField = value;
                    this.RaisePropertyChanged("IsLibraryItem");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public string LibraryItemName {
            get {
                return this.LibraryItemNameField;
            }
            set {
                if ((object.ReferenceEquals(this.LibraryItemNameField, value) != true)) {
                    this.LibraryItemNameField = value;
                    this.RaisePropertyChanged("LibraryItemName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public short ActivationProbability {
            get {
                return this.ActivationProbabilityField;
            }
            set {
                if ((this.ActivationProbabilityField.Equals(value) != true)) {
                    this.ActivationProbabilityField = value;
                    this.RaisePropertyChanged("ActivationProbability");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public short TitlePosition {
            get {
                return this.TitlePositionField;
            }
            set {
                if ((this.TitlePositionField.Equals(value) != true)) {
                    this.TitlePositionField = value;
                    this.RaisePropertyChanged("TitlePosition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public string NodeDescription {
            get {
                return this.NodeDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.NodeDescriptionField, value) != true)) {
                    this.NodeDescriptionField = value;
                    this.RaisePropertyChanged("NodeDescription");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public short TextPosition {
            get {
                return this.TextPositionField;
            }
            set {
                if ((this.TextPositionField.Equals(value) != true)) {
                    this.TextPositionField = value;
                    this.RaisePropertyChanged("TextPosition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public bool ShouldTrackVariableChanges {
            get {
                return this.ShouldTrackVariableChangesField;
            }
            set {
                if ((this.ShouldTrackVariableChangesField.Equals(value) != true)) {
                    this.ShouldTrackVariableChangesField = value;
                    this.RaisePropertyChanged("ShouldTrackVariableChanges");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public string Color {
            get {
                return this.ColorField;
            }
            set {
                if ((object.ReferenceEquals(this.ColorField, value) != true)) {
                    this.ColorField = value;
                    this.RaisePropertyChanged("Color");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public double Height {
            get {
                return this.HeightField;
            }
            set {
                if ((this.HeightField.Equals(value) != true)) {
                    this.HeightField = value;
                    this.RaisePropertyChanged("Height");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public double Width {
            get {
                return this.WidthField;
            }
            set {
                if ((this.WidthField.Equals(value) != true)) {
                    this.WidthField = value;
                    this.RaisePropertyChanged("Width");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public double XPosition {
            get {
                return this.XPositionField;
            }
            set {
                if ((this.XPositionField.Equals(value) != true)) {
                    this.XPositionField = value;
                    this.RaisePropertyChanged("XPosition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public double YPosition {
            get {
                return this.YPositionField;
            }
            set {
                if ((this.YPositionField.Equals(value) != true)) {
                    this.YPositionField = value;
                    this.RaisePropertyChanged("YPosition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public bool Allocate {
            get {
                return this.AllocateField;
            }
            set {
                if ((this.AllocateField.Equals(value) != true)) {
                    this.AllocateField = value;
                    this.RaisePropertyChanged("Allocate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public bool MobileFriendly {
            get {
                return this.MobileFriendlyField;
            }
            set {
                if ((this.MobileFriendlyField.Equals(value) != true)) {
                    this.MobileFriendlyField = value;
                    this.RaisePropertyChanged("MobileFriendly");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public short RuntimeSettings {
            get {
                return this.RuntimeSettingsField;
            }
            set {
                if ((this.RuntimeSettingsField.Equals(value) != true)) {
                    this.RuntimeSettingsField = value;
                    this.RaisePropertyChanged("RuntimeSettings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=35)]
        public short StartNodeEventType {
            get {
                return this.StartNodeEventTypeField;
            }
            set {
                if ((this.StartNodeEventTypeField.Equals(value) != true)) {
                    this.StartNodeEventTypeField = value;
                    this.RaisePropertyChanged("StartNodeEventType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=36)]
        public short EndNodeEventType {
            get {
                return this.EndNodeEventTypeField;
            }
            set {
                if ((this.EndNodeEventTypeField.Equals(value) != true)) {
                    this.EndNodeEventTypeField = value;
                    this.RaisePropertyChanged("EndNodeEventType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=37)]
        public Galtarix.Connector.TotalAgility.ProcessService.AnnotationCollection Annotations {
            get {
                return this.AnnotationsField;
            }
            set {
                if ((object.ReferenceEquals(this.AnnotationsField, value) != true)) {
                    this.AnnotationsField = value;
                    this.RaisePropertyChanged("Annotations");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=38)]
        public Galtarix.Connector.TotalAgility.ProcessService.AttachmentCollection Attachments {
            get {
                return this.AttachmentsField;
            }
            set {
                if ((object.ReferenceEquals(this.AttachmentsField, value) != true)) {
                    this.AttachmentsField = value;
                    this.RaisePropertyChanged("Attachments");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=39)]
        public Galtarix.Connector.TotalAgility.ProcessService.SwimLaneIdentity SwimLane {
            get {
                return this.SwimLaneField;
            }
            set {
                if ((object.ReferenceEquals(this.SwimLaneField, value) != true)) {
                    this.SwimLaneField = value;
                    this.RaisePropertyChanged("SwimLane");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=40)]
        public Galtarix.Connector.TotalAgility.ProcessService.CollaborationNodeCollection CollaborationNodes {
            get {
                return this.CollaborationNodesField;
            }
            set {
                if ((object.ReferenceEquals(this.CollaborationNodesField, value) != true)) {
                    this.CollaborationNodesField = value;
                    this.RaisePropertyChanged("CollaborationNodes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=41)]
        public Galtarix.Connector.TotalAgility.ProcessService.GroupArtifactCollection GroupArtifacts {
            get {
                return this.GroupArtifactsField;
            }
            set {
                if ((object.ReferenceEquals(this.GroupArtifactsField, value) != true)) {
                    this.GroupArtifactsField = value;
                    this.RaisePropertyChanged("GroupArtifacts");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=42)]
        public bool ShouldEvaluateScoreWhenAvailable {
            get {
                return this.ShouldEvaluateScoreWhenAvailableField;
            }
            set {
                if ((this.ShouldEvaluateScoreWhenAvailableField.Equals(value) != true)) {
                    this.ShouldEvaluateScoreWhenAvailableField = value;
                    this.RaisePropertyChanged("ShouldEvaluateScoreWhenAvailable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=43)]
        public bool ShouldEvaluateScoreWhenCompleted {
            get {
                return this.ShouldEvaluateScoreWhenCompletedField;
            }
            set {
                if ((this.ShouldEvaluateScoreWhenCompletedField.Equals(value) != true)) {
                    this.ShouldEvaluateScoreWhenCompletedField = value;
                    this.RaisePropertyChanged("ShouldEvaluateScoreWhenCompleted");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=44)]
        public bool PartialCompletion {
            get {
                return this.PartialCompletionField;
            }
            set {
                if ((this.PartialCompletionField.Equals(value) != true)) {
                    this.PartialCompletionField = value;
                    this.RaisePropertyChanged("PartialCompletion");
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
