' Wraps one ObjectId as the single child element of a property in the XML properties schema,
' reporting each assignment through the inherited RaisePropertyChanged.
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
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ObjectIdProperty
        Inherits [Property]

        ''' <summary>
        ''' The setter notifies on every assignment, so code that reassigns the same ObjectId still
        ''' triggers listeners.
        ''' </summary>
        Private valueField As ObjectId

        '''<remarks/>
        <XmlElementAttribute(Order:=0)> _
        Public Property Value() As ObjectId
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As ObjectId)
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

End Namespace
