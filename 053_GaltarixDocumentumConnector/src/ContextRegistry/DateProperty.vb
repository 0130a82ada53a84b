' Carries one date value for the XML properties schema, with a companion flag that decides whether
' the date is sent at all. Both setters report through the inherited RaisePropertyChanged.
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
    Public Class DateProperty
        Inherits [Property]

        Private valueField As Date

        ''' <summary>
        ''' XmlSerializer pairs this flag with Value by the Specified naming rule. While it is False
        ''' the Value element is left out, so a date assigned while ValueSpecified is still False is
        ''' never sent. When reading, the flag becomes True if the element is present.
        ''' </summary>
        Private valueFieldSpecified As Boolean

        '''<remarks/>
        <XmlElementAttribute(Order:=0)> _
        Public Property Value() As Date
            Get
                Return Me.valueField
            End Get
            Set(value As Date)
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property ValueSpecified() As Boolean
            Get
                Return Me.valueFieldSpecified
            End Get
            Set(value As Boolean)
                Me.valueFieldSpecified = value
                Me.RaisePropertyChanged("ValueSpecified")
            End Set
        End Property
    End Class

End Namespace
