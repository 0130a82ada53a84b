' Holds one stack frame (class, file, line and method) as four unqualified child elements, in the
' same XML namespace as SerializableException. Each setter stores the value and raises
' PropertyChanged with the property's name.
Imports System.CodeDom.Compiler
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace RepositoryInquiry
<Serializable(), _
 XmlType([Namespace]:="http://rt.fs.documentum.emc.com/"), _
 GeneratedCode("System.Xml", "4.0.30319.233"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class StackTraceHolder
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private classNameField As String

    Private fileNameField As String

    Private lineNumberField As Integer

    Private methodNameField As String

    ''' <summary>
    ''' Order numbers 0 to 3 fix the element sequence as className, fileName, lineNumber,
    ''' methodName. Unqualified means these child elements carry no namespace prefix.
    ''' </summary>
    <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)> _
    Public Property className() As String
        Get
            Return Me.classNameField
        End Get
        Set(ByVal value As String)
            Me.classNameField = value
            Me.RaisePropertyChanged("className")
        End Set
    End Property

    <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)> _
    Public Property fileName() As String
        Get
            Return Me.fileNameField
        End Get
        Set(ByVal value As String)
            Me.fileNameField = value
            Me.RaisePropertyChanged("fileName")
        End Set
    End Property

    ''' <summary>
    ''' An Integer with no Specified companion is always written, so an unset frame reports 0, and a
    ''' missing element also reads back as 0.
    ''' </summary>
    <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)> _
    Public Property lineNumber() As Integer
        Get
            Return Me.lineNumberField
        End Get
        Set(ByVal value As Integer)
            Me.lineNumberField = value
            Me.RaisePropertyChanged("lineNumber")
        End Set
    End Property

    <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)> _
    Public Property methodName() As String
        Get
            Return Me.methodNameField
        End Get
        Set(ByVal value As String)
            Me.methodNameField = value
            Me.RaisePropertyChanged("methodName")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each call creates a new PropertyChangedEventArgs, and RaiseEvent does nothing when no
    ''' handler is attached.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
