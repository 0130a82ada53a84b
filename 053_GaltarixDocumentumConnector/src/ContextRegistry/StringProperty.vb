' Carries one string for the XML properties schema as its single Value element, reporting each
' assignment through the inherited RaisePropertyChanged.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace ContextRegistry


    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class StringProperty
        Inherits [Property]

        ''' <summary>
        ''' When this is Nothing, XmlSerializer writes no Value element at all, and the setter still
        ''' raises its notification.
        ''' </summary>
        Private valueField As String

        '''<remarks/>
        <XmlElementAttribute(Order:=0)> _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(value As String)
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

End Namespace
