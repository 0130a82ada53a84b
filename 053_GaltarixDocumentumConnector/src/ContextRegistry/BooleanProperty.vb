' Carries one Boolean value for the XML properties schema. Value is written as the type's child
' element, and each assignment is reported through the inherited RaisePropertyChanged.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace ContextRegistry


    '''<remarks/>
    <Serializable(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"), _
     DesignerCategory("code"), _
     DebuggerStepThrough()> _
    Public Class BooleanProperty
        Inherits [Property]

        ''' <summary>
        ''' Defaults to False, so an instance whose Value was never assigned still serializes a
        ''' false element, because a Boolean element has no Specified flag to suppress it.
        ''' </summary>
        Private valueField As Boolean

        '''<remarks/>
        <XmlElementAttribute(Order:=0)> _
        Public Property Value() As Boolean
            Get
                Return Me.valueField
            End Get
            Set(value As Boolean)
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

End Namespace
