' Defines the XML data contracts for a SOAP service that fetches objects and applies changes to
' them, in the shapes the XML serializer and WCF message contracts put on the wire. A caller
' builds a GetObjectsRequest from an optional Localization header and an array of
' ObjectRequestType, each pointing at an ObjectReference and optionally narrowed by a
' PropertyFilterType whose include lists hold FilterElementType entries. An ExecuteChangesRequest
' carries ChangeRequestType entries that pair a target with actions, modified properties and a
' refresh filter, and GetObjectsResponse is the shape a reply is read back into. Each serializable
' class follows one pattern: a private backing field per property, a setter that stores the value
' and then raises PropertyChanged, and for each optional value-type attribute a companion
' Specified flag that the serializer consults before writing it.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.ServiceModel


Namespace FileNetMtomWs
	
	''' <summary>
	''' One filter entry: text content paired with optional limit attributes, each limit having its
	''' own Specified flag so an unset limit can be told apart from an explicit zero or False.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class FilterElementType
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private maxRecursionField As Integer
		
		''' <summary>
		''' Starts False, so a new instance writes no maxRecursion attribute even though
		''' maxRecursionField already holds 0.
		''' </summary>
		Private maxRecursionFieldSpecified As Boolean
		
		''' <summary>
		''' Unsigned 64-bit, so a size limit runs from 0 to 18446744073709551615 and can never be
		''' negative; with Option Strict Off, assigning a negative number converts implicitly and
		''' throws an overflow at run time.
		''' </summary>
		Private maxSizeField As ULong
		
		Private maxSizeFieldSpecified As Boolean
		
		Private maxElementsField As Integer
		
		Private maxElementsFieldSpecified As Boolean
		
		Private levelDependentsField As Boolean
		
		Private levelDependentsFieldSpecified As Boolean
		
		Private valueField As String
		
		''' <summary>
		''' Written as an attribute of the element rather than as a child element; assigning it
		''' alone does not put it in the XML, because the serializer also checks
		''' maxRecursionSpecified.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxRecursion() As Integer
			Get
				Return Me.maxRecursionField
			End Get
			Set
				' The value is stored before the event fires, so a handler that reads the property
				' back sees the new value.
				Me.maxRecursionField = value
				' Raised on every assignment, including one that repeats the current value; the
				' string must match the property name exactly or bound listeners will not refresh.
				Me.RaisePropertyChanged("maxRecursion")
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps the flag itself out of the XML, and the serializer pairs it with
		''' maxRecursion by name: when writing, False omits the attribute; when reading, the flag
		''' becomes True if the attribute was present. For example, maxRecursion = 3 with the flag
		''' False sends nothing, while setting the flag True sends maxRecursion="3".
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxRecursionSpecified() As Boolean
			Get
				Return Me.maxRecursionFieldSpecified
			End Get
			Set
				Me.maxRecursionFieldSpecified = value
				Me.RaisePropertyChanged("maxRecursionSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxSize() As ULong
			Get
				Return Me.maxSizeField
			End Get
			Set
				Me.maxSizeField = value
				Me.RaisePropertyChanged("maxSize")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxSizeSpecified() As Boolean
			Get
				Return Me.maxSizeFieldSpecified
			End Get
			Set
				Me.maxSizeFieldSpecified = value
				Me.RaisePropertyChanged("maxSizeSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxElements() As Integer
			Get
				Return Me.maxElementsField
			End Get
			Set
				Me.maxElementsField = value
				Me.RaisePropertyChanged("maxElements")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxElementsSpecified() As Boolean
			Get
				Return Me.maxElementsFieldSpecified
			End Get
			Set
				Me.maxElementsFieldSpecified = value
				Me.RaisePropertyChanged("maxElementsSpecified")
			End Set
		End Property
		
		''' <summary>
		''' A Boolean limit has the same problem as the numeric ones: False is also the default, so
		''' sending an explicit false needs levelDependentsSpecified set to True.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property levelDependents() As Boolean
			Get
				Return Me.levelDependentsField
			End Get
			Set
				Me.levelDependentsField = value
				Me.RaisePropertyChanged("levelDependents")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property levelDependentsSpecified() As Boolean
			Get
				Return Me.levelDependentsFieldSpecified
			End Get
			Set
				Me.levelDependentsFieldSpecified = value
				Me.RaisePropertyChanged("levelDependentsSpecified")
			End Set
		End Property
		
		''' <summary>
		''' XmlText makes this the character content of the element, so one entry such as a property
		''' name carries its limits as attributes around it; a Nothing value writes an element with
		''' no text.
		''' </summary>
		<System.Xml.Serialization.XmlTextAttribute()>  _
		Public Property Value() As String
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = value
				Me.RaisePropertyChanged("Value")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		''' <summary>
		''' RaiseEvent does nothing when no handler is attached, so no null check is needed;
		''' Protected lets subclasses raise the same notification.
		''' </summary>
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	''' <summary>
	''' The filter applied to a request or refresh: three child lists chosen by the caller, plus the
	''' same four limit attributes and Specified flags as FilterElementType, here set on the filter
	''' element itself.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class PropertyFilterType
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private includePropertiesField() As FilterElementType
		
		Private includeTypesField() As FilterElementType
		
		Private excludePropertiesField() As String
		
		Private maxRecursionField As Integer
		
		Private maxRecursionFieldSpecified As Boolean
		
		Private maxSizeField As ULong
		
		Private maxSizeFieldSpecified As Boolean
		
		Private maxElementsField As Integer
		
		Private maxElementsFieldSpecified As Boolean
		
		Private levelDependentsField As Boolean
		
		Private levelDependentsFieldSpecified As Boolean
		
		''' <summary>
		''' XmlElement on an array writes each entry as a sibling IncludeProperties element with no
		''' wrapper; a Nothing or empty array writes none. The Order values 0 to 2 fix the sequence
		''' IncludeProperties, IncludeTypes, ExcludeProperties, and once any element member carries
		''' Order the serializer requires it on all of them.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("IncludeProperties", Order:=0)>  _
		Public Property IncludeProperties() As FilterElementType()
			Get
				Return Me.includePropertiesField
			End Get
			Set
				Me.includePropertiesField = value
				Me.RaisePropertyChanged("IncludeProperties")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElementAttribute("IncludeTypes", Order:=1)>  _
		Public Property IncludeTypes() As FilterElementType()
			Get
				Return Me.includeTypesField
			End Get
			Set
				Me.includeTypesField = value
				Me.RaisePropertyChanged("IncludeTypes")
			End Set
		End Property
		
		''' <summary>
		''' Each string becomes its own ExcludeProperties element with the string as text, after all
		''' include entries because of Order 2.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("ExcludeProperties", Order:=2)>  _
		Public Property ExcludeProperties() As String()
			Get
				Return Me.excludePropertiesField
			End Get
			Set
				Me.excludePropertiesField = value
				Me.RaisePropertyChanged("ExcludeProperties")
			End Set
		End Property
		
		''' <summary>
		''' Same name and attribute form as on FilterElementType, but backed by this class's own
		''' fields, so setting one never changes the other.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxRecursion() As Integer
			Get
				Return Me.maxRecursionField
			End Get
			Set
				Me.maxRecursionField = value
				Me.RaisePropertyChanged("maxRecursion")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxRecursionSpecified() As Boolean
			Get
				Return Me.maxRecursionFieldSpecified
			End Get
			Set
				Me.maxRecursionFieldSpecified = value
				Me.RaisePropertyChanged("maxRecursionSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxSize() As ULong
			Get
				Return Me.maxSizeField
			End Get
			Set
				Me.maxSizeField = value
				Me.RaisePropertyChanged("maxSize")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxSizeSpecified() As Boolean
			Get
				Return Me.maxSizeFieldSpecified
			End Get
			Set
				Me.maxSizeFieldSpecified = value
				Me.RaisePropertyChanged("maxSizeSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxElements() As Integer
			Get
				Return Me.maxElementsField
			End Get
			Set
				Me.maxElementsField = value
				Me.RaisePropertyChanged("maxElements")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxElementsSpecified() As Boolean
			Get
				Return Me.maxElementsFieldSpecified
			End Get
			Set
				Me.maxElementsFieldSpecified = value
				Me.RaisePropertyChanged("maxElementsSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property levelDependents() As Boolean
			Get
				Return Me.levelDependentsField
			End Get
			Set
				Me.levelDependentsField = value
				Me.RaisePropertyChanged("levelDependents")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property levelDependentsSpecified() As Boolean
			Get
				Return Me.levelDependentsFieldSpecified
			End Get
			Set
				Me.levelDependentsFieldSpecified = value
				Me.RaisePropertyChanged("levelDependentsSpecified")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	''' <summary>
	''' A single object fetch: which object to read, an optional filter on the properties returned,
	''' and paging attributes for multi-valued results.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class ObjectRequestType
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private sourceSpecificationField As ObjectReference
		
		Private propertyFilterField As PropertyFilterType
		
		Private idField As String
		
		Private cacheAllowedField As Boolean
		
		Private cacheAllowedFieldSpecified As Boolean
		
		Private maxElementsField As Integer
		
		Private maxElementsFieldSpecified As Boolean
		
		Private continueFromField As String
		
		''' <summary>
		''' Order 0 then Order 1 keeps SourceSpecification ahead of PropertyFilter; a Nothing
		''' PropertyFilter leaves that element out entirely.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property SourceSpecification() As ObjectReference
			Get
				Return Me.sourceSpecificationField
			End Get
			Set
				Me.sourceSpecificationField = value
				Me.RaisePropertyChanged("SourceSpecification")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
		Public Property PropertyFilter() As PropertyFilterType
			Get
				Return Me.propertyFilterField
			End Get
			Set
				Me.propertyFilterField = value
				Me.RaisePropertyChanged("PropertyFilter")
			End Set
		End Property
		
		''' <summary>
		''' DataType "ID" maps the attribute to the XML Schema ID type, a name-typed value rather
		''' than arbitrary text, so it is emitted as an attribute of that type.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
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
		''' To send cacheAllowed="false" explicitly, both cacheAllowed = False and
		''' cacheAllowedSpecified = True are needed; with the flag left False the attribute is
		''' simply absent.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property cacheAllowed() As Boolean
			Get
				Return Me.cacheAllowedField
			End Get
			Set
				Me.cacheAllowedField = value
				Me.RaisePropertyChanged("cacheAllowed")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property cacheAllowedSpecified() As Boolean
			Get
				Return Me.cacheAllowedFieldSpecified
			End Get
			Set
				Me.cacheAllowedFieldSpecified = value
				Me.RaisePropertyChanged("cacheAllowedSpecified")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property maxElements() As Integer
			Get
				Return Me.maxElementsField
			End Get
			Set
				Me.maxElementsField = value
				Me.RaisePropertyChanged("maxElements")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property maxElementsSpecified() As Boolean
			Get
				Return Me.maxElementsFieldSpecified
			End Get
			Set
				Me.maxElementsFieldSpecified = value
				Me.RaisePropertyChanged("maxElementsSpecified")
			End Set
		End Property
		
		''' <summary>
		''' A reference-typed attribute needs no Specified flag: Nothing omits it, and any other
		''' string, including an empty one, is written as given.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property continueFrom() As String
			Get
				Return Me.continueFromField
			End Get
			Set
				Me.continueFromField = value
				Me.RaisePropertyChanged("continueFrom")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	''' <summary>
	''' AnonymousType means the schema type has no name of its own and is declared inline on its
	''' element; both members are plain strings written as child elements in Locale, Timezone order.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class Localization
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private localeField As String
		
		Private timezoneField As String
		
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property Locale() As String
			Get
				Return Me.localeField
			End Get
			Set
				Me.localeField = value
				Me.RaisePropertyChanged("Locale")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
		Public Property Timezone() As String
			Get
				Return Me.timezoneField
			End Get
			Set
				Me.timezoneField = value
				Me.RaisePropertyChanged("Timezone")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	''' <summary>
	''' A WCF message contract rather than an XML type, with public fields and no change
	''' notification; IsWrapped false places its body member directly inside the SOAP Body with no
	''' operation wrapper element.
	''' </summary>
	<System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
	 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
	Public Class GetObjectsRequest
		
		''' <summary>
		''' Travels as a SOAP header in the service namespace rather than in the body; Nothing
		''' leaves the header out.
		''' </summary>
		<System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
		Public Localization As Localization
		
		''' <summary>
		''' Name renames the field on the wire to GetObjectsRequest, and XmlArrayItem writes each
		''' array entry as an ObjectRequest child of it; IsNullable false means a Nothing entry gets
		''' no nil-marked element.
		''' </summary>
		<System.ServiceModel.MessageBodyMemberAttribute(Name:="GetObjectsRequest", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("ObjectRequest", IsNullable:=false)>  _
		Public GetObjectsRequest1() As ObjectRequestType
		
		Public Sub New()
			MyBase.New
		End Sub
		
		''' <summary>
		''' Assigns both members as given, with no copying or checks, so the caller's array is the
		''' one later serialized.
		''' </summary>
		Public Sub New(ByVal Localization As Localization, ByVal GetObjectsRequest1() As ObjectRequestType)
			MyBase.New
			Me.Localization = Localization
			Me.GetObjectsRequest1 = GetObjectsRequest1
		End Sub
	End Class
	
	''' <summary>
	''' The reply side of the fetch, read by WCF from an unwrapped SOAP Body; it exposes only the
	''' body array, since no header member is declared.
	''' </summary>
	<System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
	 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
	Public Class GetObjectsResponse
		
		''' <summary>
		''' The body element GetObjectsResponse is read into this array, one ObjectResponseType per
		''' ObjectResponse child.
		''' </summary>
		<System.ServiceModel.MessageBodyMemberAttribute(Name:="GetObjectsResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("ObjectResponse", IsNullable:=false)>  _
		Public GetObjectsResponse1() As ObjectResponseType
		
		Public Sub New()
			MyBase.New
		End Sub
		
		Public Sub New(ByVal GetObjectsResponse1() As ObjectResponseType)
			MyBase.New
			Me.GetObjectsResponse1 = GetObjectsResponse1
		End Sub
	End Class
	
	''' <summary>
	''' Unlike GetObjectsRequest this is an XML type with change notification, not a message
	''' contract; AnonymousType declares its schema type inline on its element.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class ExecuteChangesRequest
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private changeRequestField() As ChangeRequestType
		
		Private refreshField As Boolean
		
		Private refreshFieldSpecified As Boolean
		
		''' <summary>
		''' Each change becomes a repeated sibling ChangeRequest element with no wrapper, in array
		''' order; a Nothing array writes none.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("ChangeRequest", Order:=0)>  _
		Public Property ChangeRequest() As ChangeRequestType()
			Get
				Return Me.changeRequestField
			End Get
			Set
				Me.changeRequestField = value
				Me.RaisePropertyChanged("ChangeRequest")
			End Set
		End Property
		
		''' <summary>
		''' Optional Boolean attribute: it reaches the XML only when refreshSpecified is True, so
		''' the default False is otherwise never sent.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property refresh() As Boolean
			Get
				Return Me.refreshField
			End Get
			Set
				Me.refreshField = value
				Me.RaisePropertyChanged("refresh")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property refreshSpecified() As Boolean
			Get
				Return Me.refreshFieldSpecified
			End Get
			Set
				Me.refreshFieldSpecified = value
				Me.RaisePropertyChanged("refreshSpecified")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
	''' <summary>
	''' One change to one object: the target, the actions to perform, the properties they modify,
	''' and the filter for the refreshed copy, written in that order by Order 0 to 3.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
	Public Class ChangeRequestType
		Inherits Object
		Implements System.ComponentModel.INotifyPropertyChanged
		
		Private targetSpecificationField As ObjectReference
		
		Private actionField() As ActionType
		
		Private actionPropertiesField() As ModifiablePropertyType
		
		Private refreshFilterField As PropertyFilterType
		
		Private idField As String
		
		Private updateSequenceNumberField As Integer
		
		Private updateSequenceNumberFieldSpecified As Boolean
		
		<System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
		Public Property TargetSpecification() As ObjectReference
			Get
				Return Me.targetSpecificationField
			End Get
			Set
				Me.targetSpecificationField = value
				Me.RaisePropertyChanged("TargetSpecification")
			End Set
		End Property
		
		''' <summary>
		''' Actions are written as repeated sibling Action elements directly under the change
		''' request, in array order.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("Action", Order:=1)>  _
		Public Property Action() As ActionType()
			Get
				Return Me.actionField
			End Get
			Set
				Me.actionField = value
				Me.RaisePropertyChanged("Action")
			End Set
		End Property
		
		''' <summary>
		''' Unlike Action, XmlArray adds a wrapping ActionProperties element with each entry written
		''' as a Property child, so an empty array still produces an empty wrapper while Nothing
		''' produces none.
		''' </summary>
		<System.Xml.Serialization.XmlArrayAttribute(Order:=2),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Property", IsNullable:=false)>  _
		Public Property ActionProperties() As ModifiablePropertyType()
			Get
				Return Me.actionPropertiesField
			End Get
			Set
				Me.actionPropertiesField = value
				Me.RaisePropertyChanged("ActionProperties")
			End Set
		End Property
		
		''' <summary>
		''' A PropertyFilterType reused here under the element name RefreshFilter, after the action
		''' properties because of Order 3.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
		Public Property RefreshFilter() As PropertyFilterType
			Get
				Return Me.refreshFilterField
			End Get
			Set
				Me.refreshFilterField = value
				Me.RaisePropertyChanged("RefreshFilter")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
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
		''' Defaults to 0, which is only sent when updateSequenceNumberSpecified is True; left
		''' False, the attribute is omitted rather than sent as zero.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute()>  _
		Public Property updateSequenceNumber() As Integer
			Get
				Return Me.updateSequenceNumberField
			End Get
			Set
				Me.updateSequenceNumberField = value
				Me.RaisePropertyChanged("updateSequenceNumber")
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property updateSequenceNumberSpecified() As Boolean
			Get
				Return Me.updateSequenceNumberFieldSpecified
			End Get
			Set
				Me.updateSequenceNumberFieldSpecified = value
				Me.RaisePropertyChanged("updateSequenceNumberSpecified")
			End Set
		End Property
		
		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	
End Namespace
