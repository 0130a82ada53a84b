' Holds a list of typed properties plus an internal flag for the XML properties schema, raising
' PropertyChanged after either is replaced. ClusteringStrategy uses it for its tokenizers element.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace ContextRegistry


    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class PropertySet
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Written as one Properties element per entry with no wrapper, so an empty or Nothing
        ''' array writes none. Mutating an entry in place raises no event; only assigning a new
        ''' array does.
        ''' </summary>
        Private propertiesField() As [Property]
        ''' <summary>
        ''' Written as an attribute on every instance, false unless set.
        ''' </summary>
        Private isInternalField As Boolean

        '''<remarks/>
        <XmlElementAttribute("Properties", Order:=0)> _
        Public Property Properties() As [Property]()
            Get
                Return Me.propertiesField
            End Get
            Set(value As [Property]())
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isInternal() As Boolean
            Get
                Return Me.isInternalField
            End Get
            Set(value As Boolean)
                Me.isInternalField = value
                Me.RaisePropertyChanged("isInternal")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Listeners are told only the property name and read the new value back through the
        ''' getter.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
