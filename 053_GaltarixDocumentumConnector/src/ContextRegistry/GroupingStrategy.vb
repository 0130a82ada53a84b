' Defines the XML query-schema types for a grouping strategy: an abstract GroupingStrategy that
' supplies change notification, and ClusteringStrategy, whose settings travel as two child
' elements and four attributes. Every ClusteringStrategy setter stores its field first and then
' raises PropertyChanged with the property's name, so a listener reading the getter inside its
' handler sees the new value. The XmlInclude on the base lets a member typed as GroupingStrategy
' hold a ClusteringStrategy, which is then written with an xsi:type marker.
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
     XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"), _
     XmlIncludeAttribute(GetType(ClusteringStrategy))> _
    Public MustInherit Class GroupingStrategy
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Raised after every ClusteringStrategy setter has stored its value. When no handler is
        ''' attached, RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each setter passes its name as a string literal, so renaming a property without changing
        ''' that literal leaves listeners watching the old name. The event fires on every
        ''' assignment, even one that stores the value already held.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class


    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ClusteringStrategy
        Inherits GroupingStrategy

        ''' <summary>
        ''' Written as repeated sibling elements named attributes, one per entry and with no
        ''' wrapper. The event fires only when the array is replaced, not when an entry inside the
        ''' returned array is changed.
        ''' </summary>
        Private attributesField() As String

        ''' <summary>
        ''' Order 1 places this element after the attributes elements. Because these members use
        ''' Order, any new child element must also be given an Order value, or XmlSerializer rejects
        ''' the type.
        ''' </summary>
        Private tokenizersField As PropertySet

        ''' <summary>
        ''' Sent as an attribute only while clusteringRangeSpecified is True. Setting this property
        ''' does not change that flag, so callers must set both.
        ''' </summary>
        Private clusteringRangeField As ClusteringRange

        Private clusteringRangeFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified companion, so it is always written as an attribute, as 0 when never
        ''' set.
        ''' </summary>
        Private clusteringThresholdField As Integer

        ''' <summary>
        ''' Omitted from the XML when Nothing, since XmlSerializer writes no attribute for a null
        ''' string.
        ''' </summary>
        Private strategyNameField As String

        ''' <summary>
        ''' Always written as an attribute, as false when never set.
        ''' </summary>
        Private returnIdentitySetField As Boolean

        '''<remarks/>
        <XmlElementAttribute("attributes", Order:=0)> _
        Public Property attributes() As String()
            Get
                Return Me.attributesField
            End Get
            Set(value As String())
                Me.attributesField = value
                Me.RaisePropertyChanged("attributes")
            End Set
        End Property

        '''<remarks/>
        <XmlElementAttribute(Order:=1)> _
        Public Property tokenizers() As PropertySet
            Get
                Return Me.tokenizersField
            End Get
            Set(value As PropertySet)
                Me.tokenizersField = value
                Me.RaisePropertyChanged("tokenizers")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property clusteringRange() As ClusteringRange
            Get
                Return Me.clusteringRangeField
            End Get
            Set(value As ClusteringRange)
                Me.clusteringRangeField = value
                Me.RaisePropertyChanged("clusteringRange")
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property clusteringRangeSpecified() As Boolean
            Get
                Return Me.clusteringRangeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.clusteringRangeFieldSpecified = value
                Me.RaisePropertyChanged("clusteringRangeSpecified")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property clusteringThreshold() As Integer
            Get
                Return Me.clusteringThresholdField
            End Get
            Set(value As Integer)
                Me.clusteringThresholdField = value
                Me.RaisePropertyChanged("clusteringThreshold")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property strategyName() As String
            Get
                Return Me.strategyNameField
            End Get
            Set(value As String)
                Me.strategyNameField = value
                Me.RaisePropertyChanged("strategyName")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property returnIdentitySet() As Boolean
            Get
                Return Me.returnIdentitySetField
            End Get
            Set(value As Boolean)
                Me.returnIdentitySetField = value
                Me.RaisePropertyChanged("returnIdentitySet")
            End Set
        End Property
    End Class

End Namespace
