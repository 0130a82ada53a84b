' Holds update options for a Vdm operation: a labels list written as repeated Labels elements,
' plus attributes for versionStrategy, retainLock, updateMethod and convertToSimple. Each of the
' two enum attributes depends on a Specified flag that XmlSerializer checks before writing and
' sets on reading, while the two Booleans are always written. Callers must set each enum together
' with its flag for it to be sent.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class VdmUpdateProfile
    Inherits Profile

    Private labelsField() As String

    Private versionStrategyField As VersionStrategy

    Private versionStrategyFieldSpecified As Boolean

    Private retainLockField As Boolean

    Private updateMethodField As ListUpdateMethod

    Private updateMethodFieldSpecified As Boolean

    Private convertToSimpleField As Boolean

    ''' <summary>
    ''' A null or empty Labels array writes no Labels elements, and on read, repeated Labels
    ''' elements are collected back into the array in document order.
    ''' </summary>
    <XmlElement("Labels", Order:=0)> _
    Public Property Labels() As String()
      Get
        Return Me.labelsField
      End Get
      Set(ByVal value() As String)
        Me.labelsField = value
        Me.RaisePropertyChanged("Labels")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property versionStrategy() As VersionStrategy
      Get
        Return Me.versionStrategyField
      End Get
      Set(ByVal value As VersionStrategy)
        ' Setting the strategy alone is not enough: versionStrategySpecified must also be True, or
        ' the attribute is dropped.
        Me.versionStrategyField = value
        Me.RaisePropertyChanged("versionStrategy")
      End Set
    End Property

    <XmlIgnore()> _
    Public Property versionStrategySpecified() As Boolean
      Get
        Return Me.versionStrategyFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.versionStrategyFieldSpecified = value
        Me.RaisePropertyChanged("versionStrategySpecified")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property retainLock() As Boolean
      Get
        Return Me.retainLockField
      End Get
      Set(ByVal value As Boolean)
        Me.retainLockField = value
        Me.RaisePropertyChanged("retainLock")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property updateMethod() As ListUpdateMethod
      Get
        Return Me.updateMethodField
      End Get
      Set(ByVal value As ListUpdateMethod)
        Me.updateMethodField = value
        Me.RaisePropertyChanged("updateMethod")
      End Set
    End Property

    ''' <summary>
    ''' For example, with versionStrategySpecified True and this flag False, only versionStrategy is
    ''' written, even if updateMethod was assigned, and reading such XML leaves updateMethod at its
    ''' zero value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property updateMethodSpecified() As Boolean
      Get
        Return Me.updateMethodFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.updateMethodFieldSpecified = value
        Me.RaisePropertyChanged("updateMethodSpecified")
      End Set
    End Property

    ''' <summary>
    ''' Like retainLock, this has no Specified partner and defaults to False, so it appears in every
    ''' serialized VdmUpdateProfile.
    ''' </summary>
    <XmlAttribute()> _
    Public Property convertToSimple() As Boolean
      Get
        Return Me.convertToSimpleField
      End Get
      Set(ByVal value As Boolean)
        Me.convertToSimpleField = value
        Me.RaisePropertyChanged("convertToSimple")
      End Set
    End Property
  End Class
End Namespace
