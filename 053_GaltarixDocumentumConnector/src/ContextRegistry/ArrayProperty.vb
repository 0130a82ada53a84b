' Abstract base for multi-valued properties, adding an optional list of value actions to the name
' and transient flag inherited from [Property]. The five XmlInclude entries let XmlSerializer
' write and read those concrete array types by xsi:type wherever an ArrayProperty is declared.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public MustInherit Class ArrayProperty
    Inherits [Property]
    
    Private valueActionsField() As ValueAction
    
    ''' <summary>
    ''' With an element name and no array wrapper, each action becomes a repeated ValueActions
    ''' element. A Nothing array writes none.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute("ValueActions", Order:=0)>  _
    Public Property ValueActions() As ValueAction()
        Get
            Return Me.valueActionsField
        End Get
        Set
            Me.valueActionsField = value
            Me.RaisePropertyChanged("ValueActions")
        End Set
    End Property
End Class
End Namespace
