' Carries one number for the XML properties schema, chosen from four CLR types, with the element
' name recording which type it is.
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
    Public Class NumberProperty
        Inherits [Property]

        ''' <summary>
        ''' The runtime type picks the element name when writing, and the element name picks the
        ''' boxed type when reading. Storing 5L writes a Long element and storing 5 writes an
        ''' Integer element. A type outside the four, such as Decimal, makes serialization fail, and
        ''' Nothing writes no element.
        ''' </summary>
        Private itemField As Object

        '''<remarks/>
        <XmlElementAttribute("Double", GetType(Double), Order:=0), _
         XmlElementAttribute("Long", GetType(Long), Order:=0), _
         XmlElementAttribute("Short", GetType(Short), Order:=0), _
         XmlElementAttribute("Integer", GetType(Integer), Order:=0)> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(value As Object)
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
    End Class

End Namespace
