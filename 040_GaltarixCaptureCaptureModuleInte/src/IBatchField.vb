' Describes one batch field and holds its value. Its type metadata and its Hidden and Required
' flags are read-only. Only Value, UserChanged, SuggestedValuesForceMatch and ApiInterface can be
' set.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC40-EB60-11E1-9374-005056C00008")> _
Public Interface IBatchField
    Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property Name() As String

    ReadOnly Property DisplayLabel() As String

    ReadOnly Property OrderNumber() As Integer

    ReadOnly Property TypeName() As String

    ReadOnly Property Description() As String

    ReadOnly Property Length() As Integer

    ReadOnly Property Numeric() As Boolean

    ReadOnly Property NumericPrecision() As Integer

    ReadOnly Property NumericScale() As Integer

    ReadOnly Property SqlType() As Integer

    ReadOnly Property Hidden() As Boolean

    ReadOnly Property Required() As Boolean

    ''' <summary>
    ''' Value is a String whatever Numeric or SqlType report, so numbers are read and written as
    ''' text.
    ''' </summary>
    Property Value() As String

    ReadOnly Property SuggestedValueCount() As Integer

    ReadOnly Property SuggestedValues() As ISuggestedValues

    ''' <summary>
    ''' Only the force-match flag is settable here; its case-sensitive counterpart is read-only,
    ''' unlike on IIndexField, where both can be set.
    ''' </summary>
    Property SuggestedValuesForceMatch() As Boolean

    ReadOnly Property SuggestedValuesForceMatchCaseSensitive() As Boolean

    ReadOnly Property DefaultValue() As String

    Property UserChanged() As Boolean

End Interface
