/*
 * Defines the serializable message types that carry fuzzy-database field mappings, fuzzy record
 * rows, document sort results and document summaries between this client and the capture document
 * service, along with list wrappers that give each collection its own element names on the wire.
 * Each class is a plain property bag. A setter stores a value only when it differs from the
 * current one, then raises PropertyChanged, so observers get one notification per actual change.
 * Each class also keeps an ExtensionData slot, so members sent by the service but unknown to these
 * types survive a read-modify-write round trip. DocumentSortResult wraps a
 * DocumentSummaryCollection together with a flag. DocumentSummary has three object-typed value
 * slots and lists the concrete types the serializer may meet in them.
 */
namespace Galtarix.Connector.TotalAgility.CaptureDocumentService
{
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
	/// <summary>
	/// Serializes as a FuzzyDatabaseFieldMappingCollection element with one
	/// FuzzyDatabaseFieldMapping child per entry. The empty body means all behaviour, including Add
	/// and ordering, comes from List&lt;T&gt;, and element order on the wire follows list order.
	/// Changing Name, Namespace or ItemName changes the XML, and the service's messages would stop
	/// binding to this type.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.CollectionDataContractAttribute(Name = "FuzzyDatabaseFieldMappingCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FuzzyDatabaseFieldMapping")]
	[System.SerializableAttribute()]
	public class FuzzyDatabaseFieldMappingCollection : System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseFieldMapping>
	{
	}
	/// <summary>
	/// Pairs one FuzzyDatabaseField with a string naming a document type field. Both members are
	/// optional on the wire, so either may arrive null. DebuggerStepThrough makes the debugger step
	/// over these accessors instead of into them.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.DataContractAttribute(Name = "FuzzyDatabaseFieldMapping", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[System.SerializableAttribute()]
	public class FuzzyDatabaseFieldMapping : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
	{
		/// <summary>
		/// Holds elements the serializer read but could not map to a member of this contract.
		/// NonSerialized keeps the field out of the binary formatting that [Serializable] enables.
		/// </summary>
		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
		/// <summary>
		/// OptionalField lets binary deserialization accept a stream that lacks this field, leaving
		/// it null instead of failing. It has no effect on the data contract, where a DataMember
		/// without IsRequired is already optional.
		/// </summary>
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseField DatabaseFieldField;
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string DocumentTypeFieldField;
		/// <summary>
		/// Round-trip slot required by IExtensibleDataObject. When an instance read from the
		/// service is sent back, the serializer writes these unknown elements out again, so
		/// clearing it would drop data the contract does not model. Browsable(false) hides it from
		/// property grids.
		/// </summary>
		[global::System.ComponentModel.BrowsableAttribute(false)]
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
		/// <summary>
		/// A DataMember with no Name serializes under the property name, DatabaseField. Renaming
		/// the property therefore renames the wire element, unless Name is set to the old value.
		/// </summary>
		[System.Runtime.Serialization.DataMemberAttribute()]
		public global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseField DatabaseField
		{
			get
			{
				return this.DatabaseFieldField;
			}
			set
			{
				// Change detection is by reference. Assigning the same FuzzyDatabaseField instance
				// again is ignored, while a different instance with identical contents still
				// replaces the field and raises DatabaseField. Mutating the existing instance in
				// place raises nothing here.
				if ((object.ReferenceEquals(this.DatabaseFieldField, value) != true))
				{
					this.DatabaseFieldField = value;
					this.RaisePropertyChanged("DatabaseField");
				}
			}
		}
		[System.Runtime.Serialization.DataMemberAttribute()]
		public string DocumentTypeField
		{
			get
			{
				return this.DocumentTypeFieldField;
			}
			set
			{
				// For strings, ReferenceEquals compares instances, not text. Two separately built
				// strings with the same characters count as a change and fire DocumentTypeField,
				// whereas reassigning the same instance, or null over null, is silent.
				if ((object.ReferenceEquals(this.DocumentTypeFieldField, value) != true))
				{
					this.DocumentTypeFieldField = value;
					this.RaisePropertyChanged("DocumentTypeField");
				}
			}
		}
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		/// <summary>
		/// Called by every setter after the backing field is updated, so handlers that read the
		/// property see the new value. The name passed must match the property name exactly,
		/// because bindings match on that string.
		/// </summary>
		protected void RaisePropertyChanged(string propertyName)
		{
			// The delegate is copied to a local first. A handler unsubscribing on another thread
			// between the null test and the call then cannot leave a null delegate to invoke.
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			// With no subscribers the event field is null, and the setter just stores the value.
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	/// <summary>
	/// Describes one database column by name plus a Hidden flag. It is the type held by
	/// FuzzyDatabaseFieldMapping.DatabaseField.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.DataContractAttribute(Name = "FuzzyDatabaseField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[System.SerializableAttribute()]
	public class FuzzyDatabaseField : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
	{
		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private bool HiddenField;
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string NameField;
		[global::System.ComponentModel.BrowsableAttribute(false)]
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
		/// <summary>
		/// Optional on the wire: when the element is absent, Hidden stays false, the bool default.
		/// </summary>
		[System.Runtime.Serialization.DataMemberAttribute()]
		public bool Hidden
		{
			get
			{
				return this.HiddenField;
			}
			set
			{
				// Unlike the reference checks used for strings, bool is compared by value. Setting
				// Hidden from false to true fires Hidden, but setting true again fires nothing.
				if ((this.HiddenField.Equals(value) != true))
				{
					this.HiddenField = value;
					this.RaisePropertyChanged("Hidden");
				}
			}
		}
		[System.Runtime.Serialization.DataMemberAttribute()]
		public string Name
		{
			get
			{
				return this.NameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.NameField, value) != true))
				{
					this.NameField = value;
					this.RaisePropertyChanged("Name");
				}
			}
		}
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	/// <summary>
	/// Ordered list of FuzzyRecordItem rows. Each row is written as a FuzzyRecordItem element
	/// inside a FuzzyRecordItemCollection element, in list order.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.CollectionDataContractAttribute(Name = "FuzzyRecordItemCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FuzzyRecordItem")]
	[System.SerializableAttribute()]
	public class FuzzyRecordItemCollection : System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyRecordItem>
	{
	}
	/// <summary>
	/// One record, held as a positional array of column strings. The array carries no column names
	/// of its own.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.DataContractAttribute(Name = "FuzzyRecordItem", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[System.SerializableAttribute()]
	public class FuzzyRecordItem : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
	{
		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
		/// <summary>
		/// Stays null when the element is absent from the message. An empty array is different from
		/// null and means a row with zero columns.
		/// </summary>
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string[] ColumnsField;
		[global::System.ComponentModel.BrowsableAttribute(false)]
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
		[System.Runtime.Serialization.DataMemberAttribute()]
		public string[] Columns
		{
			// The stored array is returned as is, with no copy. Writing to an element through this
			// getter changes the record without raising PropertyChanged.
			get
			{
				return this.ColumnsField;
			}
			set
			{
				// Only a new array instance counts as a change. Replacing Columns with a fresh
				// array holding the same strings fires Columns, while editing Columns[0] in place
				// fires nothing.
				if ((object.ReferenceEquals(this.ColumnsField, value) != true))
				{
					this.ColumnsField = value;
					this.RaisePropertyChanged("Columns");
				}
			}
		}
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	/// <summary>
	/// Result of sorting documents: the sorted summaries plus a boolean AllFieldsFound. Both
	/// members are marked required on the wire, unlike the optional members of the fuzzy types.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.DataContractAttribute(Name = "DocumentSortResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[System.SerializableAttribute()]
	public class DocumentSortResult : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
	{
		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
		private bool AllFieldsFoundField;
		private global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSummaryCollection SortedDocumentsField;
		[global::System.ComponentModel.BrowsableAttribute(false)]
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
		/// <summary>
		/// IsRequired = true makes the data contract serializer throw when reading a message
		/// without an AllFieldsFound element. A missing flag is therefore rejected rather than read
		/// as false.
		/// </summary>
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
		public bool AllFieldsFound
		{
			get
			{
				return this.AllFieldsFoundField;
			}
			set
			{
				if ((this.AllFieldsFoundField.Equals(value) != true))
				{
					this.AllFieldsFoundField = value;
					this.RaisePropertyChanged("AllFieldsFound");
				}
			}
		}
		/// <summary>
		/// The element must be present, but it may be nil, which leaves SortedDocuments null. Code
		/// iterating the result has to allow for a null list as well as an empty one.
		/// </summary>
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
		public global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSummaryCollection SortedDocuments
		{
			get
			{
				return this.SortedDocumentsField;
			}
			set
			{
				// Assigning a different DocumentSummaryCollection raises SortedDocuments. Adding
				// or removing summaries in the current list does not, because List<T> raises no
				// change notifications.
				if ((object.ReferenceEquals(this.SortedDocumentsField, value) != true))
				{
					this.SortedDocumentsField = value;
					this.RaisePropertyChanged("SortedDocuments");
				}
			}
		}
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	/// <summary>
	/// List of DocumentSummary written with DocumentSummary item elements. It is the type of
	/// DocumentSortResult.SortedDocuments.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.CollectionDataContractAttribute(Name = "DocumentSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentSummary")]
	[System.SerializableAttribute()]
	public class DocumentSummaryCollection : System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSummary>
	{
	}
	// Compact description of one document: identifiers, name, parent id, type and three untyped
	// field values. The long KnownType list exists because Field1Value to Field3Value are declared
	// object. The serializer records each value's runtime type, and on reading it can only rebuild
	// types it knows, so a value of an unknown type fails to deserialize. Primitive types such as
	// string and int are known without an entry. A new type the service may place in those slots
	// needs adding here.
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.DataContractAttribute(Name = "DocumentSummary", Namespace = "http://www.galtarix.com/agility/services/sdk"),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RowIndexCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.CustomExceptionDetail)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::System.Drawing.Size)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(string[])),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::System.ServiceModel.ExceptionDetail)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidatorIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleFieldValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpressionValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldRegularExpressionCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldRegularExpression)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpression2)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpressionIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DateValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FormatterIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.StandardValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleDocumentValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleFolderValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleValidatorInputCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleValidatorInput)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.CaptureField)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.LookupItem)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.LookupIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.TableField)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.CaptureFieldCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.LookupItemCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderStandardValidator)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentityCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentFieldValueCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentFieldValue)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderFieldValueCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderFieldValue)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.Folder)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldContainer)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldDataCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldData)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeTableField)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.Document)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BarcodeCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderTypeIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentImage)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageIndexCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentDataInputCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageDataCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageData)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageDataCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageData)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentityCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSourceFile)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageData2Collection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PageData2)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.Formatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DateFormatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.PercentageFormatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleFormatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.AmountFormatter)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ResourceIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FormattingResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ReviewValidationResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValue)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValueCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResultCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.SearchQuery)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.SearchResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseFieldMappingCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseFieldMapping)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseField)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyRecordItemCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyRecordItem)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSortResult)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSummaryCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternativeCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternative)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternative2Collection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentityCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternativesCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternatives2Collection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.TableFieldIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.JobIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.LockedItemCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.LockedItemIdentity)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.SplitDocumentInfoCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RejectedPages)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField2Collection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField2)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldSystemProperties)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeTableCell2Collection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeTableCell2)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSystemProperties)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidationResultCollection)),
		System.Runtime.Serialization.KnownTypeAttribute(typeof(global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidationResult))]
	[System.SerializableAttribute()]
	public class DocumentSummary : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
	{
		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
		// Every property of this class is IsRequired, so a reply missing any of the seven elements
		// is rejected on read. None of the backing fields is marked OptionalField either.
		private string InstanceIdField;
		private string NameField;
		private string ParentIdField;
		private string DocumentTypeField;
		// Declared object so each summary can carry values of differing runtime types. Callers
		// must test or cast the value before using it as a concrete type.
		private object Field1ValueField;
		private object Field2ValueField;
		private object Field3ValueField;
		[global::System.ComponentModel.BrowsableAttribute(false)]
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
		// IsRequired on a string only demands that the InstanceId element be present. A nil
		// element still deserializes, so InstanceId can be null.
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
		public string InstanceId
		{
			get
			{
				return this.InstanceIdField;
			}
			set
			{
				if ((object.ReferenceEquals(this.InstanceIdField, value) != true))
				{
					this.InstanceIdField = value;
					this.RaisePropertyChanged("InstanceId");
				}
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
				if ((object.ReferenceEquals(this.NameField, value) != true))
				{
					this.NameField = value;
					this.RaisePropertyChanged("Name");
				}
			}
		}
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
		public string ParentId
		{
			get
			{
				return this.ParentIdField;
			}
			set
			{
				if ((object.ReferenceEquals(this.ParentIdField, value) != true))
				{
					this.ParentIdField = value;
					this.RaisePropertyChanged("ParentId");
				}
			}
		}
		// Members without Order are written first, alphabetically: InstanceId, Name, ParentId.
		// Then come DocumentType (3) and Field1Value to Field3Value (4 to 6). The data contract
		// reader expects that sequence, and an element out of place is not bound to its member,
		// which fails the read here because every member is required.
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 3)]
		public string DocumentType
		{
			get
			{
				return this.DocumentTypeField;
			}
			set
			{
				if ((object.ReferenceEquals(this.DocumentTypeField, value) != true))
				{
					this.DocumentTypeField = value;
					this.RaisePropertyChanged("DocumentType");
				}
			}
		}
		// Order 4 places this value after DocumentType and before Field2Value. Changing the number
		// moves the element and breaks reading of replies that use the current order.
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 4)]
		public object Field1Value
		{
			get
			{
				return this.Field1ValueField;
			}
			set
			{
				// For object values, ReferenceEquals sees boxing. Setting Field1Value to the int 5
				// twice boxes two separate objects, so both assignments fire Field1Value. Only
				// reusing the same reference, or null over null, is skipped.
				if ((object.ReferenceEquals(this.Field1ValueField, value) != true))
				{
					this.Field1ValueField = value;
					this.RaisePropertyChanged("Field1Value");
				}
			}
		}
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 5)]
		public object Field2Value
		{
			get
			{
				return this.Field2ValueField;
			}
			set
			{
				// Same reference rule as Field1Value. A boxed value type always counts as changed,
				// while an identical string instance does not.
				if ((object.ReferenceEquals(this.Field2ValueField, value) != true))
				{
					this.Field2ValueField = value;
					this.RaisePropertyChanged("Field2Value");
				}
			}
		}
		[System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 6)]
		public object Field3Value
		{
			get
			{
				return this.Field3ValueField;
			}
			set
			{
				// The last member in wire order. Its Order of 6 must stay above DocumentType's 3
				// and the other two field values' 4 and 5.
				if ((object.ReferenceEquals(this.Field3ValueField, value) != true))
				{
					this.Field3ValueField = value;
					this.RaisePropertyChanged("Field3Value");
				}
			}
		}
		// Each class declares its own event and notifier rather than sharing a base class. Nothing
		// here relays a change in a DocumentSummary up to a DocumentSortResult or collection
		// holding it.
		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	/// <summary>
	/// List of FieldAlternative written as FieldAlternative item elements. As with the other
	/// wrappers, the names in the attribute define the wire format, and the list itself adds no
	/// behaviour.
	/// </summary>
	[
		System.Diagnostics.DebuggerStepThroughAttribute(),
		System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
		System.Runtime.Serialization.CollectionDataContractAttribute(Name = "FieldAlternativeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FieldAlternative")]
	[System.SerializableAttribute()]
	public class FieldAlternativeCollection : System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternative>
	{
	}
}
