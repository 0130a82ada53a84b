' A Content whose bytes are not carried inline. Instead it names a local file path and an
' ActivityInfo describing the transfer session. Both are written as elements, in that order, after
' the elements inherited from Content.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class UcfContent
    Inherits Content
    
    Private localFilePathField As String
    
    Private activityInfoField As ActivityInfo
    
    <XmlElement(Order:=0)>  _
    Public Property LocalFilePath() As String
        Get
            Return Me.localFilePathField
        End Get
        Set
            Me.localFilePathField = value
            Me.RaisePropertyChanged("LocalFilePath")
        End Set
    End Property
    
    ''' <summary>
    ''' A Nothing value writes no ActivityInfo element.
    ''' </summary>
    <XmlElement(Order:=1)>  _
    Public Property ActivityInfo() As ActivityInfo
        Get
            Return Me.activityInfoField
        End Get
        Set
            Me.activityInfoField = value
            Me.RaisePropertyChanged("ActivityInfo")
        End Set
    End Property
End Class
End Namespace
