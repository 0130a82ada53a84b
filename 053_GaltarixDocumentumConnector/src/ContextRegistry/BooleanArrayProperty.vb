' Array property whose values are nullable Booleans, so a list can hold gaps.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class BooleanArrayProperty
    Inherits ArrayProperty
    
    Private valuesField() As Global.System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' IsNullable true writes a Nothing entry as an xsi:nil Values element, which keeps the
    ''' positions of later entries intact.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
    Public Property Values() As Global.System.Nullable(Of Boolean)()
        Get
            Return Me.valuesField
        End Get
        Set
            Me.valuesField = value
            Me.RaisePropertyChanged("Values")
        End Set
    End Property
End Class
End Namespace
