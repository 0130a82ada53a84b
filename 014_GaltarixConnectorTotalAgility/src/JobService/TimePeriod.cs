namespace Galtarix.Connector.TotalAgility.JobService {
    using System;


    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TimePeriod", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class TimePeriod : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short daysField;
        
        private short hoursField;
        
        private short minutesField;
        
        private short secondsField;
        
        private string formattedAsStringField;
        
        private int totalSecondsField;
        
        private int totalMinutesField;
        
        /// <remarks/>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short Days {
            get {
                return this.daysField;
            }
            set {
                if (!this.daysField.Equals(value)) {
                    this.daysField = value;
                    this.RaisePropertyChanged("Days");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short Hours {
            get {
                return this.hoursField;
            }
            set {
                if (!this.hoursField.Equals(value)) {
                    this.hoursField = value;
                    this.RaisePropertyChanged("Hours");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short Minutes {
            get {
                return this.minutesField;
            }
            set {
                if (!this.minutesField.Equals(value)) {
                    this.minutesField = value;
                    this.RaisePropertyChanged("Minutes");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short Seconds {
            get {
                return this.secondsField;
            }
            set {
                if (!this.secondsField.Equals(value)) {
                    this.secondsField = value;
                    this.RaisePropertyChanged("Seconds");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string FormattedAsString {
            get {
                return this.formattedAsStringField;
            }
            set {
                if (!object.ReferenceEquals(this.formattedAsStringField, value)) {
                    this.formattedAsStringField = value;
                    this.RaisePropertyChanged("FormattedAsString");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public int TotalSeconds {
            get {
                return this.totalSecondsField;
            }
            set {
                if (!this.totalSecondsField.Equals(value)) {
                    this.totalSecondsField = value;
                    this.RaisePropertyChanged("TotalSeconds");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public int TotalMinutes {
            get {
                return this.totalMinutesField;
            }
            set {
                if (!this.totalMinutesField.Equals(value)) {
                    this.totalMinutesField = value;
                    this.RaisePropertyChanged("TotalMinutes");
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
