' Defines the XML data shapes that XmlSerializer uses to send and receive virtual-document
' requests and data: single- and multi-valued typed properties, object identifiers, keys and
' paths, qualifications, relationships, permissions, operation options with their profiles, and
' value actions. Each class only holds data. Every setter stores the value without checking it and
' then raises PropertyChanged with the property's name, so listeners see each assignment.
' Attributes map each member to an XML element or attribute in one of several namespaces, and
' Order fixes the sequence of elements. XmlInclude on the abstract Relationship and Profile
' classes lets derived objects stand in for them, marked with xsi:type. Optional value-type
' members are paired with an ignored Specified flag that decides whether they are written at all.
Namespace VirtualDocument
	
	''' <summary>
	''' Multi-valued property whose items are ObjectId elements. Beyond storing the array, all its
	''' behaviour comes from ArrayProperty, and the setter calls that class's RaisePropertyChanged.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectIdArrayProperty
		Inherits ArrayProperty
		
		''' <summary>
		''' Each item is written as its own sibling Values element, with no wrapper element. Because
		''' the element is nullable, a Nothing item is written as an empty element flagged xsi:nil
		''' instead of being skipped, so a three-item list with a missing middle entry still yields
		''' three elements.
		''' </summary>
		Private valuesField() As ObjectId
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
		Public Property Values() As ObjectId()
			Get
				Return Me.valuesField
			End Get
			Set
				' Keeps the caller's array reference rather than a copy. Later edits to that
				' array's items therefore change this property without any change notification;
				' only assigning a new array raises one.
				Me.valuesField = value
				Me.RaisePropertyChanged("Values")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectId
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Identifier written as the id attribute of the ObjectId element. A Nothing value leaves
		''' the attribute out entirely, so the element is written empty.
		''' </summary>
		Private idField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property id() As String
			Get
				Return Me.idField
			End Get
			Set
				Me.idField = value
				Me.RaisePropertyChanged("id")
			End Set
		End Property
		
		''' <summary>
		''' Raised by every setter with a hard-coded name string that matches the property exactly,
		''' including lower-case names such as id. Renaming a property without changing its string
		''' leaves listeners watching the old name.
		''' </summary>
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			' RaiseEvent does nothing when no handler is attached, so setters work before anyone
			' subscribes. The event fires on every assignment, even when the new value equals the
			' old one.
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class DateArrayProperty
		Inherits ArrayProperty
		
		''' <summary>
		''' Nullable dates let the list hold missing entries. Combined with IsNullable, a Nothing
		''' date is written as a nil Values element rather than being replaced by the default date.
		''' </summary>
		Private valuesField() As System.Nullable(Of Date)
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
		Public Property Values() As System.Nullable(Of Date)()
			Get
				Return Me.valuesField
			End Get
			Set
				Me.valuesField = value
				Me.RaisePropertyChanged("Values")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class BooleanArrayProperty
		Inherits ArrayProperty
		
		''' <summary>
		''' Uses the same nullable pattern as the date list, so Nothing entries stay distinct from
		''' False when serialized and read back.
		''' </summary>
		Private valuesField() As System.Nullable(Of Boolean)
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
		Public Property Values() As System.Nullable(Of Boolean)()
			Get
				Return Me.valuesField
			End Get
			Set
				Me.valuesField = value
				Me.RaisePropertyChanged("Values")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class NumberArrayProperty
		Inherits ArrayProperty
		
		''' <summary>
		''' Untyped slots. The element name Integer, Short, Long or Double records each item's
		''' numeric kind, so one array may mix kinds, each item keeping its own element name. A
		''' value of any other type has no matching element name and cannot be serialized.
		''' </summary>
		Private itemsField() As Object
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0)>  _
		Public Property Items() As Object()
			Get
				Return Me.itemsField
			End Get
			Set
				' Replaces the whole array and raises Items. Changing one slot of the existing
				' array raises nothing.
				Me.itemsField = value
				Me.RaisePropertyChanged("Items")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class StringArrayProperty
		Inherits ArrayProperty
		
		''' <summary>
		''' Nothing entries are written as nil Values elements, so positions in the list are kept
		''' when it is read back.
		''' </summary>
		Private valuesField() As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
		Public Property Values() As String()
			Get
				Return Me.valuesField
			End Get
			Set
				Me.valuesField = value
				Me.RaisePropertyChanged("Values")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectIdProperty
		Inherits [Property]
		
		''' <summary>
		''' Single identifier nested as a Value element holding an ObjectId. This element is not
		''' marked nullable, so a Nothing value leaves it out.
		''' </summary>
		Private valueField As ObjectId
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Value() As ObjectId
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = value
				Me.RaisePropertyChanged("Value")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class BooleanProperty
		Inherits [Property]
		
		''' <summary>
		''' A Boolean has no Specified companion, so a Value element is always written. An untouched
		''' property therefore sends False, which the receiver cannot tell apart from an explicit
		''' False.
		''' </summary>
		Private valueField As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Value() As Boolean
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = value
				Me.RaisePropertyChanged("Value")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class DateProperty
		Inherits [Property]
		
		''' <summary>
		''' Holds Date.MinValue until assigned, because Date is a value type.
		''' </summary>
		Private valueField As Date
		
		''' <summary>
		''' Follows the XmlSerializer Specified convention. Value is written only while this flag is
		''' True, and reading a document that contains a Value element sets it to True.
		''' </summary>
		Private valueFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Value() As Date
			Get
				Return Me.valueField
			End Get
			Set
				' Assigning Value does not set ValueSpecified. A caller must set both for the date
				' to be written; setting only the date leaves the element out.
				Me.valueField = value
				Me.RaisePropertyChanged("Value")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ValueSpecified() As Boolean
			Get
				Return Me.valueFieldSpecified
			End Get
			Set
				' Raises its own notification, separate from Value's, so listeners interested in
				' whether the date is sent must watch ValueSpecified.
				Me.valueFieldSpecified = value
				Me.RaisePropertyChanged("ValueSpecified")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class NumberProperty
		Inherits [Property]
		
		''' <summary>
		''' The runtime type selects the element. An Integer 42 is written as an Integer element
		''' containing 42, a Short 7 as a Short element, and reading a Double element yields a boxed
		''' Double. Assigning the VB literal 3 stores an Integer, while 3.0 stores a Double, which
		''' changes the element written. A Decimal or Single matches none of the four and makes
		''' serialization fail.
		''' </summary>
		Private itemField As Object
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Integer", GetType(Integer), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Double", GetType(Double), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Short", GetType(Short), Order:=0),  _
		 System.Xml.Serialization.XmlElementAttribute("Long", GetType(Long), Order:=0)>  _
		Public Property Item() As Object
			Get
				Return Me.itemField
			End Get
			Set
				' The stored object is whatever the caller boxed. Code reading Item back must
				' check its type before casting, since any of the four numeric kinds can be
				' present.
				Me.itemField = value
				Me.RaisePropertyChanged("Item")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class StringProperty
		Inherits [Property]
		
		''' <summary>
		''' This element is not marked nullable, so a Nothing value leaves out the Value element
		''' entirely.
		''' </summary>
		Private valueField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Value() As String
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = value
				Me.RaisePropertyChanged("Value")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectKey
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Identifies an object by property values rather than by an id. The PropertySet is written
		''' as a child element and objectType as an attribute of the key element, and each is
		''' omitted when Nothing.
		''' </summary>
		Private propertySetField As PropertySet
		
		Private objectTypeField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property PropertySet() As PropertySet
			Get
				Return Me.propertySetField
			End Get
			Set
				Me.propertySetField = value
				Me.RaisePropertyChanged("PropertySet")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property objectType() As String
			Get
				Return Me.objectTypeField
			End Get
			Set
				Me.objectTypeField = value
				Me.RaisePropertyChanged("objectType")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectPath
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Path text carried as an attribute. No format is checked here, so whatever the caller
		''' assigns is written verbatim.
		''' </summary>
		Private pathField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property path() As String
			Get
				Return Me.pathField
			End Get
			Set
				Me.pathField = value
				Me.RaisePropertyChanged("path")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class Qualification
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Text of the qualification, written as a child element named String. The property name is
		''' bracketed because String is a VB keyword, while its change notification uses the
		''' unbracketed name.
		''' </summary>
		Private stringField As String
		
		Private qualificationValueTypeField As QualificationValueType
		
		''' <summary>
		''' The qualificationValueType attribute is written only while this flag is True. The enum
		''' field defaults to the value zero, which would otherwise be sent even when never chosen.
		''' </summary>
		Private qualificationValueTypeFieldSpecified As Boolean
		
		''' <summary>
		''' Written as an attribute beside qualificationValueType and omitted when Nothing.
		''' </summary>
		Private objectTypeField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property [String]() As String
			Get
				Return Me.stringField
			End Get
			Set
				Me.stringField = value
				Me.RaisePropertyChanged("String")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property qualificationValueType() As QualificationValueType
			Get
				Return Me.qualificationValueTypeField
			End Get
			Set
				' Does not set qualificationValueTypeSpecified. Both must be assigned for the
				' attribute to appear in the output.
				Me.qualificationValueTypeField = value
				Me.RaisePropertyChanged("qualificationValueType")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property qualificationValueTypeSpecified() As Boolean
			Get
				Return Me.qualificationValueTypeFieldSpecified
			End Get
			Set
				Me.qualificationValueTypeFieldSpecified = value
				Me.RaisePropertyChanged("qualificationValueTypeSpecified")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property objectType() As String
			Get
				Return Me.objectTypeField
			End Get
			Set
				Me.objectTypeField = value
				Me.RaisePropertyChanged("objectType")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceRelationship)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectRelationship)),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public MustInherit Class Relationship
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Relationship is abstract. The XmlInclude entries for its two subclasses let a
		''' Relationship-typed slot hold either one, with xsi:type on the element telling the reader
		''' which class to build.
		''' </summary>
		Private relationshipPropertiesField As PropertySet
		
		Private nameField As String
		
		Private targetRoleField As String
		
		Private intentModifierField As RelationshipIntentModifier
		
		''' <summary>
		''' Controls whether the intentModifier attribute is written, in the same way as the other
		''' Specified flags. Reading a document that carries the attribute sets it to True.
		''' </summary>
		Private intentModifierFieldSpecified As Boolean
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property RelationshipProperties() As PropertySet
			Get
				Return Me.relationshipPropertiesField
			End Get
			Set
				Me.relationshipPropertiesField = value
				Me.RaisePropertyChanged("RelationshipProperties")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = value
				Me.RaisePropertyChanged("name")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property targetRole() As String
			Get
				Return Me.targetRoleField
			End Get
			Set
				Me.targetRoleField = value
				Me.RaisePropertyChanged("targetRole")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property intentModifier() As RelationshipIntentModifier
			Get
				Return Me.intentModifierField
			End Get
			Set
				' Does not set intentModifierSpecified. Assign both to send the modifier.
				Me.intentModifierField = value
				Me.RaisePropertyChanged("intentModifier")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property intentModifierSpecified() As Boolean
			Get
				Return Me.intentModifierFieldSpecified
			End Get
			Set
				Me.intentModifierFieldSpecified = value
				Me.RaisePropertyChanged("intentModifierSpecified")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ObjectRelationship
		Inherits Relationship
		
		''' <summary>
		''' Carries the whole related DataObject inline, whereas ReferenceRelationship's Target
		''' holds only an ObjectIdentity. Both subclasses use the element name Target, so the
		''' xsi:type marker is what tells them apart.
		''' </summary>
		Private targetField As DataObject
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Target() As DataObject
			Get
				Return Me.targetField
			End Get
			Set
				Me.targetField = value
				Me.RaisePropertyChanged("Target")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ReferenceRelationship
		Inherits Relationship
		
		''' <summary>
		''' A Nothing target leaves out the Target element, because it is not marked nullable.
		''' </summary>
		Private targetField As ObjectIdentity
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Target() As ObjectIdentity
			Get
				Return Me.targetField
			End Get
			Set
				Me.targetField = value
				Me.RaisePropertyChanged("Target")
			End Set
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class Permission
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' A non-nullable enum attribute with no Specified flag. It is therefore always written,
		''' using the enum value zero when never assigned.
		''' </summary>
		Private typeField As PermissionType
		
		''' <summary>
		''' Attribute beside type. It is omitted when Nothing, while type is still written.
		''' </summary>
		Private nameField As String
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property type() As PermissionType
			Get
				Return Me.typeField
			End Get
			Set
				Me.typeField = value
				Me.RaisePropertyChanged("type")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = value
				Me.RaisePropertyChanged("name")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
	Public Class retrieve
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Both elements use the unqualified form, so parent and options are written without the
		''' namespace of the retrieve element. Order places parent before options.
		''' </summary>
		Private parentField As ObjectIdentity
		
		Private optionsField As OperationOptions
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
		Public Property parent() As ObjectIdentity
			Get
				Return Me.parentField
			End Get
			Set
				Me.parentField = value
				Me.RaisePropertyChanged("parent")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
		Public Property options() As OperationOptions
			Get
				Return Me.optionsField
			End Get
			Set
				Me.optionsField = value
				Me.RaisePropertyChanged("options")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
	Public Class OperationOptions
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Optional PropertySet, written first because of Order 0, and omitted when Nothing.
		''' </summary>
		Private propertiesField As PropertySet
		
		''' <summary>
		''' Array of the abstract Profile type, written as repeated Profiles elements with no
		''' wrapper. Each item's concrete class is recorded by xsi:type, which works only for the
		''' subclasses listed on Profile.
		''' </summary>
		Private profilesField() As Profile
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Properties() As PropertySet
			Get
				Return Me.propertiesField
			End Get
			Set
				Me.propertiesField = value
				Me.RaisePropertyChanged("Properties")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlElementAttribute("Profiles", Order:=1)>  _
		Public Property Profiles() As Profile()
			Get
				Return Me.profilesField
			End Get
			Set
				Me.profilesField = value
				Me.RaisePropertyChanged("Profiles")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmUpdateProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(SchemaProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentTransferProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmRetrieveProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(RelationshipProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchProfile)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(LifecycleExecutionProfile)),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
	Public MustInherit Class Profile
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Profile defines no data and serves as the common type for OperationOptions.Profiles. Its
		''' XmlInclude list names every subclass the serializer accepts there, so a profile class
		''' missing from that list makes serialization fail.
		''' </summary>
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		''' <summary>
		''' Protected so that subclasses can raise notifications for their own properties through
		''' this one event.
		''' </summary>
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
	Public Class ValueAction
		Implements System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Both attributes are non-nullable and have no Specified flag. Every ValueAction therefore
		''' writes type and index, with index equal to 0 when never set.
		''' </summary>
		Private typeField As ValueActionType
		
		Private indexField As Integer
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property type() As ValueActionType
			Get
				Return Me.typeField
			End Get
			Set
				Me.typeField = value
				Me.RaisePropertyChanged("type")
			End Set
		End Property
		
		'''<remarks/>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property index() As Integer
			Get
				Return Me.indexField
			End Get
			Set
				' Any Integer is stored as given, including negative values, because no range is
				' checked here.
				Me.indexField = value
				Me.RaisePropertyChanged("index")
			End Set
		End Property
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
End Namespace
