' Declares two array-valued property types for the XML properties schema, one holding numbers and
' one holding strings. Each derives from ArrayProperty and reports replacement of its array
' through the inherited RaisePropertyChanged.
Option Strict On
Option Explicit On

Imports Galtarix.Documentum.ConnectorInterface
Imports System.ServiceModel
Imports System.ServiceModel.Description

Namespace ContextRegistry

#Region "Xml Proxy-classes"

    <System.SerializableAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class NumberArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Each entry becomes its own sibling element, named by its numeric type and kept in array
        ''' order, so one array can mix types. For example, {1S, 2L} writes a Short element and then
        ''' a Long element. Reading restores each entry as the type its element name selects.
        ''' </summary>
        Private itemsField() As Object

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0), _
        System.Xml.Serialization.XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0), _
        System.Xml.Serialization.XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0), _
        System.Xml.Serialization.XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0)> _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set(value As Object())
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class StringArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' IsNullable keeps positions: a Nothing entry is written as a Values element marked nil
        ''' instead of being dropped. For example, {"a", Nothing} still yields two Values elements.
        ''' </summary>
        Private valuesField() As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=True, Order:=0)> _
        Public Property Values() As String()
            Get
                Return Me.valuesField
            End Get
            Set(value As String())
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class
#End Region
End Namespace
