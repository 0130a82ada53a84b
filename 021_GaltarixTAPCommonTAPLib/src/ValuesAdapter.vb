' Wraps release-time Values so that reading a value swaps the stored repository-document marker
' for the current repository ID. ValuesAdapter holds the COM collection and an ID set by
' SetRepositoryIdValue. Item and both enumerators wrap each COM value in a new ValueAdapter that
' captures the ID at that moment, and ValueNetEnum is a prebuilt list of such wrappers.
' ValueAdapter.Value does the substitution on every read, so the ID must be set before the
' wrappers are created.
Imports System.Runtime.InteropServices

''' <summary>
''' Galtarix.ReleaseLib.IValue based on .net Interop class.
''' </summary>
Public Class ValueAdapter
    Implements IValueNet

    Private _value As ReleaseLib.Value
    ''' <summary>
    ''' Fixed at construction; a later SetRepositoryIdValue on the collection does not reach this
    ''' wrapper.
    ''' </summary>
    Private _repositoryDocumentId As String

    Protected Sub CheckDisposed()
        If _disposed Then
            Dim stackFrame As StackFrame = New StackFrame(1, False)
            Dim methodName As String = stackFrame.GetMethod.ReflectedType.Name + "." + stackFrame.GetMethod.Name
            Throw New ObjectDisposedException(String.Format("Attempt to access method '{0}' after disposed", methodName))
        End If
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' The bulk of the clean-up code is implemented in Dispose(ByVal disposing As Boolean)
    Protected Overridable Sub Dispose(ByVal bDisposing As Boolean)
        If _disposed Then
            Return
        End If
        If bDisposing Then
            ' dispose managed resources here.
            If Not (_value Is Nothing) AndAlso Marshal.IsComObject(_value) Then
                ' Releases only this one COM value; the collection it came from is released
                ' separately by ValuesAdapter.Dispose.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(_value)
            End If
        Else
            ' dispose unmanaged resources here.
            Dim message As String = "Failed to call Dispose() on " & Me.GetType.Name
        End If
        _disposed = True
    End Sub
#End Region

    Public Sub New(ByVal value As ReleaseLib.Value, ByVal repositoryDocumentId As String)
        _value = value
        _repositoryDocumentId = repositoryDocumentId
    End Sub

#Region "IValueNet"
    Public ReadOnly Property Destination() As String Implements IValueNet.Destination
        Get
            CheckDisposed()
            Return _value.Destination
        End Get
    End Property

    Public ReadOnly Property SourceName() As String Implements IValueNet.SourceName
        Get
            CheckDisposed()
            Return _value.SourceName
        End Get
    End Property

    Public ReadOnly Property SourceType() As ReleaseLib.KfxLinkSourceType Implements IValueNet.SourceType
        Get
            CheckDisposed()
            Return _value.SourceType
        End Get
    End Property

    Public ReadOnly Property Value() As String Implements IValueNet.Value
        Get
            CheckDisposed()
            ' Same marker that LinksAdapter writes for {Repository Document ID}. With an ID of
            ' "123", a stored "DOC_#!@@!#REPOSITORY_DOCUMENT_ID#!@@!#" reads as "DOC_123"; if no
            ' ID was set, Replace with Nothing removes the marker and gives "DOC_".
            Dim reposDocIdForStorage As String = "#!@@!#REPOSITORY_DOCUMENT_ID#!@@!#"
            Dim outValue As String = _value.Value

            If outValue.Contains(reposDocIdForStorage) Then
                Dim reposDocIdNow As String = _repositoryDocumentId
                outValue = outValue.Replace(reposDocIdForStorage, reposDocIdNow)
            End If

            Return outValue
        End Get
    End Property

#End Region

    Private _disposed As Boolean

End Class


''' <summary>
''' Galtarix.ReleaseLib.Values implementation.
''' </summary>
Public Class ValuesAdapter
    Implements IDisposable
    Implements IEnumerable(Of IValueNet)

    Private _repositoryDocumentId As String
    ''' <summary>
    ''' Affects only ValueAdapter objects created after this call by Item or the enumerators;
    ''' ReleaseDataAdapter.ReadyForRepositoryId supplies the ID here.
    ''' </summary>
    Public Sub SetRepositoryIdValue(ByVal repositoryDocumentId As String)
        _repositoryDocumentId = repositoryDocumentId
    End Sub

    Private _values As ReleaseLib.Values
    Public Sub Dispose() Implements IDisposable.Dispose
        ' _values doubles as the disposed flag; clearing it before the final release makes a
        ' second Dispose a no-op and makes CheckDisposed throw.
        If _values Is Nothing Then Exit Sub
        'Do this just to clear warning message of 
        '"Warning	1	Mutable static member in a generic type should not be read-only in VB"
        Dim x As Object = _values
        _values = Nothing
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Protected Sub CheckDisposed()
        If _values Is Nothing Then
            Throw New ObjectDisposedException("ValuesAdapter")
        End If
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="values">Value collection in ReleaseData interface.</param>
    Public Sub New(ByVal values As ReleaseLib.Values)
        If values Is Nothing Then
            Throw New ArgumentNullException("values")
        End If

        _values = values
    End Sub

#Region "IValues"
    Public ReadOnly Property Count() As Integer
        Get
            CheckDisposed()
            Return _values.Count
        End Get
    End Property

    ''' <summary>
    ''' Key is the value's destination or its 1-based position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As IValueNet
        Get
            CheckDisposed()
            ' Each read wraps the COM item in a new ValueAdapter, so two reads of the same key
            ' give different objects, each holding the ID current at read time.
            Return New ValueAdapter(_values.Item(key), _repositoryDocumentId)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        CheckDisposed()
        ' ValueNetEnum copies every value up front, so later changes to the collection or to the
        ' ID are not seen during iteration.
        Return New ValueNetEnum(_values, _repositoryDocumentId)
    End Function

    ''' <summary> Returns an enumerator that can be used to iterate through a collection.</summary>
    ''' <returns>An enumerator that can be used to iterate through the collection.</returns>
    Public Function GetGenericEnumerator() As System.Collections.Generic.IEnumerator(Of IValueNet) Implements System.Collections.Generic.IEnumerable(Of IValueNet).GetEnumerator
        CheckDisposed()
        Dim result As IList(Of IValueNet) = New List(Of IValueNet)
        ' Builds a full list snapshot before returning, the same way ValueNetEnum does for the
        ' non-generic path.
        For Each value As ReleaseLib.Value In _values
            result.Add(New ValueAdapter(value, _repositoryDocumentId))
        Next
        Return result.GetEnumerator
    End Function
#End Region

End Class

Public Class ValueNetEnum
    Implements IEnumerator

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            ' Before the first MoveNext position is -1, and after the last it equals the count, so
            ' Current then throws ArgumentOutOfRangeException from the ArrayList.
            Return ValueNets(position)
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        ' With two values, MoveNext gives position 0 (True), then 1 (True), then 2 (False); Reset
        ' returns to -1 and replays the same snapshot.
        position = position + 1
        Return position < ValueNets.Count
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        position = -1
    End Sub

    Private ValueNets As ArrayList = New ArrayList
    Private position As Integer = -1

    Public Sub New(ByVal values As ReleaseLib.Values, ByVal repositoryDocumentId As String)
        ' The field initializers have already created ValueNets when this loop runs; each COM
        ' value becomes one wrapper carrying the same ID.
        For Each controlValue As ReleaseLib.Value In values
            ValueNets.Add(New ValueAdapter(controlValue, repositoryDocumentId))
        Next
    End Sub


End Class
