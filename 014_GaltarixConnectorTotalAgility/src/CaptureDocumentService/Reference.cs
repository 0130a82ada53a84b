namespace Galtarix.Connector.TotalAgility.CaptureDocumentService
{
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.Serializable]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(PageData2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownType(typeof(CustomExceptionDetail))]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name = "FormattingResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownType(typeof(System.Drawing.Size))]
    [System.Runtime.Serialization.KnownType(typeof(string[]))]
    [System.Runtime.Serialization.KnownType(typeof(System.ServiceModel.ExceptionDetail))]
    [System.Runtime.Serialization.KnownType(typeof(Validator))]
    [System.Runtime.Serialization.KnownType(typeof(ValidatorIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpressionValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FieldRegularExpressionCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldRegularExpression))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpression2))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpressionIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FormatterIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(StandardValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleValidatorInput))]
    [System.Runtime.Serialization.KnownType(typeof(CaptureField))]
    [System.Runtime.Serialization.KnownType(typeof(FieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(LookupItem))]
    [System.Runtime.Serialization.KnownType(typeof(LookupIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(TableField))]
    [System.Runtime.Serialization.KnownType(typeof(CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownType(typeof(LookupItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderStandardValidator))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(ValidationResult))]
    [System.Runtime.Serialization.KnownType(typeof(ReportingData))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(FolderFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(Folder))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldContainer))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldDataCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldData))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeField))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableField))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentCollection))]
    [System.Runtime.Serialization.KnownType(typeof(Document))]
    [System.Runtime.Serialization.KnownType(typeof(BarcodeCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderTypeIdentity))]
    [System.Diagnostics.DebuggerStepThrough]
    [System.Runtime.Serialization.KnownType(typeof(DeletionResult))]
    [System.Runtime.Serialization.KnownType(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownType(typeof(PageIndexCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentDataInputCollection))]
    [System.Runtime.Serialization.KnownType(typeof(PageDataCollection))]
    [System.Runtime.Serialization.KnownType(typeof(PageData))]
    [System.Runtime.Serialization.KnownType(typeof(PageImageData))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSourceFile))]
    [System.Runtime.Serialization.KnownType(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(RowIndexCollection))]
    [System.Runtime.Serialization.KnownType(typeof(PageData2))]
    [System.Runtime.Serialization.KnownType(typeof(FieldFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(Formatter))]
    [System.Runtime.Serialization.KnownType(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(AmountFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(ResourceIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(ReviewValidationResult))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(ValidationResultCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(SearchQuery))]
    [System.Runtime.Serialization.KnownType(typeof(SearchResult))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseFieldMappingCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseFieldMapping))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseField))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyRecordItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyRecordItem))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSortResult))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSummaryCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSummary))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternativeCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternative))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternative2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternativesCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternatives2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(TableFieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(LockedItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(LockedItemIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(SplitDocumentInfoCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RejectedPages))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeField2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeField2))]
    [System.Runtime.Serialization.KnownType(typeof(FieldSystemProperties))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableCell2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableCell2))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSystemProperties))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidationResultCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidationResult))]
    public class FormattingResult : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private string ErrorMessageField;

        private bool IsValidField;

        private string FormattedTextField;

        private object FormattedValueField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string ErrorMessage
        {
            get
            {
                return this.ErrorMessageField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ErrorMessageField, value))
                {
                    this.ErrorMessageField = value;
                    this.RaisePropertyChanged("ErrorMessage");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public bool IsValid
        {
            get
            {
                return this.IsValidField;
            }
            set
            {
                if (!this.IsValidField.Equals(value))
                {
                    this.IsValidField = value;
                    this.RaisePropertyChanged("IsValid");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 2)]
        public string FormattedText
        {
            get
            {
                return this.FormattedTextField;
            }
            set
            {
                if (!object.ReferenceEquals(this.FormattedTextField, value))
                {
                    this.FormattedTextField = value;
                    this.RaisePropertyChanged("FormattedText");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 3)]
        public object FormattedValue
        {
            get
            {
                return this.FormattedValueField;
            }
            set
            {
                if (!object.ReferenceEquals(this.FormattedValueField, value))
                {
                    this.FormattedValueField = value;
                    this.RaisePropertyChanged("FormattedValue");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerStepThrough]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name = "ReviewValidationResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class ReviewValidationResult : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private string ErrorDescriptionField;

        private bool ReviewValidField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string ErrorDescription
        {
            get
            {
                return this.ErrorDescriptionField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ErrorDescriptionField, value))
                {
                    this.ErrorDescriptionField = value;
                    this.RaisePropertyChanged("ErrorDescription");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public bool ReviewValid
        {
            get
            {
                return this.ReviewValidField;
            }
            set
            {
                if (!this.ReviewValidField.Equals(value))
                {
                    this.ReviewValidField = value;
                    this.RaisePropertyChanged("ReviewValid");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Serializable]
    [System.Runtime.Serialization.DataContractAttribute(Name = "RuntimeFieldValue", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThrough]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class RuntimeFieldValue : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private string NameField;

        private string ValueField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string Value
        {
            get
            {
                return this.ValueField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ValueField, value))
                {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerStepThrough]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name = "RuntimeFieldValueCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "RuntimeFieldValue")]
    public class RuntimeFieldValueCollection : System.Collections.Generic.List<RuntimeFieldValue>
    {
    }

    [System.Serializable]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name = "ValidationResultCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ValidationResult")]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThrough]
    public class ValidationResultCollection : System.Collections.Generic.List<ValidationResult>
    {
    }

    [System.Serializable]
    [System.Runtime.Serialization.DataContractAttribute(Name = "FuzzyDatabaseIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThrough]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class FuzzyDatabaseIdentity : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private string NameField;

        private string DisplayNameField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 1)]
        public string DisplayName
        {
            get
            {
                return this.DisplayNameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DisplayNameField, value))
                {
                    this.DisplayNameField = value;
                    this.RaisePropertyChanged("DisplayName");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name = "SearchQuery", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThrough]
    public class SearchQuery : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalField]
        private int NumberOfRowsToReturnField;

        [System.Runtime.Serialization.OptionalField]
        private string[] SearchWordsField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute]
        public int NumberOfRowsToReturn
        {
            get
            {
                return this.NumberOfRowsToReturnField;
            }
            set
            {
                if (!this.NumberOfRowsToReturnField.Equals(value))
                {
                    this.NumberOfRowsToReturnField = value;
                    this.RaisePropertyChanged("NumberOfRowsToReturn");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute]
        public string[] SearchWords
        {
            get
            {
                return this.SearchWordsField;
            }
            set
            {
                if (!object.ReferenceEquals(this.SearchWordsField, value))
                {
                    this.SearchWordsField = value;
                    this.RaisePropertyChanged("SearchWords");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Serializable]
    [System.Runtime.Serialization.DataContractAttribute(Name = "SearchResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThrough]
    [System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class SearchResult : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [System.Runtime.Serialization.OptionalField]
        private FuzzyDatabaseFieldMappingCollection FieldMappingCollectionField;

        [System.Runtime.Serialization.OptionalField]
        private FuzzyRecordItemCollection RecordItemsField;

        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute]
        public FuzzyDatabaseFieldMappingCollection FieldMappingCollection
        {
            get
            {
                return this.FieldMappingCollectionField;
            }
            set
            {
                if (!object.ReferenceEquals(this.FieldMappingCollectionField, value))
                {
                    this.FieldMappingCollectionField = value;
                    this.RaisePropertyChanged("FieldMappingCollection");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute]
        public FuzzyRecordItemCollection RecordItems
        {
            get
            {
                return this.RecordItemsField;
            }
            set
            {
                if (!object.ReferenceEquals(this.RecordItemsField, value))
                {
                    this.RecordItemsField = value;
                    this.RaisePropertyChanged("RecordItems");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
