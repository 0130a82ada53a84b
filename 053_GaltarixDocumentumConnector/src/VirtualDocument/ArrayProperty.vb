' Adds a ValueActions list to the shared [Property] base for the five array-valued property kinds
' named in its XmlInclude attributes. This lets the serializer read and write any of them wherever
' an ArrayProperty is expected.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 XmlInclude(GetType(StringArrayProperty)),  _
 XmlInclude(GetType(NumberArrayProperty)),  _
 XmlInclude(GetType(DateArrayProperty)),  _
 XmlInclude(GetType(ObjectIdArrayProperty)),  _
 XmlInclude(GetType(BooleanArrayProperty))>  _
Public MustInherit Class ArrayProperty
    Inherits [Property]
    
    Private valueActionsField() As ValueAction
    
    <XmlElement("ValueActions", Order:=0)>  _
    Public Property ValueActions() As ValueAction()
        Get
            Return Me.valueActionsField
        End Get
        Set
            ' The array reference is kept as given. The event is raised through the base class's
            ' RaisePropertyChanged, because this class declares none of its own.
            Me.valueActionsField = value
            Me.RaisePropertyChanged("ValueActions")
        End Set
    End Property
End Class
End Namespace
