Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
''' <summary>
''' Data-type form of the lookup request. It matches getRepositoryNameByObjectIdRequest, with
''' objectIdList placed before options.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/")>  _
Public Class getRepositoryNameByObjectId
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the array by reference, so changing its elements later raises no PropertyChanged; a
    ''' null or empty array writes no objectIdList elements.
    ''' </summary>
    Private objectIdListField() As ObjectId
    
    ''' <summary>
    ''' When null, XmlSerializer omits the options element entirely.
    ''' </summary>
    Private optionsField As OperationOptions
    
    ''' <summary>
    ''' Each id becomes a repeated objectIdList element with no wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("objectIdList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property objectIdList() As ObjectId()
        Get
            Return Me.objectIdListField
        End Get
        Set
            Me.objectIdListField = value
            ' Raised after the field is stored, so handlers read the new value; it fires even when
            ' the same value is assigned again.
            Me.RaisePropertyChanged("objectIdList")
        End Set
    End Property
    
    ''' <summary>
    ''' Order 1 puts options after every objectIdList element; once one member sets Order,
    ''' XmlSerializer requires it on all serialized members.
    ''' </summary>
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
    
    ''' <summary>
    ''' With no subscribers, RaiseEvent does nothing.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' The name is passed through unchecked, so it must match the property's exact spelling.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
