' Array property whose values are nullable dates. Missing dates are kept as placeholders so the
' remaining entries stay in place.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class DateArrayProperty
    Inherits ArrayProperty
    
    Private valuesField() As Global.System.Nullable(Of Date)
    
    ''' <summary>
    ''' Each entry becomes its own Values element. A Nothing entry is written as xsi:nil rather than
    ''' being dropped.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
    Public Property Values() As Global.System.Nullable(Of Date)()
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
