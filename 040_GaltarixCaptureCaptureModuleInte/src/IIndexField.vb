' Describes one index field: type metadata, flags, zone coordinates and its Page, suggested
' values, and back-links to Table, Batch, Document and Folder. DisplayLabel, Confidence, Value,
' UserChanged, both force-match flags and ReadOnly can be set.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC64-EB60-11E1-9374-005056C00008")> _
Public Interface IIndexField
    Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property Name() As String

    Property DisplayLabel() As String

    ReadOnly Property OrderNumber() As Integer

    ReadOnly Property TypeName() As String

    ReadOnly Property Description() As String

    ReadOnly Property Length() As Integer

    ReadOnly Property Numeric() As Boolean

    ReadOnly Property NumericPrecision() As Integer

    ReadOnly Property NumericScale() As Integer

    ReadOnly Property SqlType() As Integer

    ReadOnly Property Hidden() As Boolean

    ReadOnly Property Sticky() As Boolean

    ReadOnly Property Required() As Boolean

    ReadOnly Property Total() As Boolean

    Property Confidence() As Integer

    ''' <summary>
    ''' Value is a String whatever SqlType or Numeric report, so numeric values travel as text.
    ''' </summary>
    Property Value() As String

    Property UserChanged() As Boolean

    ReadOnly Property ZoneLeft() As Integer

    ReadOnly Property ZoneTop() As Integer

    ReadOnly Property ZoneWidth() As Integer

    ReadOnly Property ZoneHeight() As Integer

    ReadOnly Property SuggestedValueCount() As Integer

    ReadOnly Property SuggestedValues() As ISuggestedValues

    Property SuggestedValuesForceMatch() As Boolean

    ''' <summary>
    ''' Both force-match flags are settable here, whereas IBatchField exposes the case-sensitive
    ''' flag read-only.
    ''' </summary>
    Property SuggestedValuesForceMatchCaseSensitive() As Boolean

    ReadOnly Property Page() As IPage

    ReadOnly Property DefaultValue() As String

    ReadOnly Property Table() As ITable

    ReadOnly Property Batch() As IBatch

    ReadOnly Property Document() As IDocument

    ReadOnly Property Folder() As IFolder

    ''' <summary>
    ''' The square brackets let the keyword ReadOnly serve as the property name.
    ''' </summary>
    Property [ReadOnly]() As Boolean

    ''' <summary>
    ''' This read-only property takes a parameter: callers pass strName and get the matching string
    ''' back.
    ''' </summary>
    ReadOnly Property CustomStorageString(ByVal strName As String) As String
End Interface
