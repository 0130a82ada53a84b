' Abstract identity base with no data of its own. It exists so that ServiceContext.Identities can
' hold the three XmlInclude'd subclasses, told apart by xsi:type, and so that those subclasses
' share one PropertyChanged event.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BasicIdentity)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(SsoIdentity)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(RepositoryIdentity)),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://context.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public MustInherit Class Identity
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Derived identities call this method from their setters, since VB forbids raising a
    ''' base-class event directly.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
