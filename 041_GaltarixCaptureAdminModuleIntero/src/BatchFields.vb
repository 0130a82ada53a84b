' Wraps a batch class's field collection for COM and .NET callers. Item fetches one entry through
' the Implementation helper and wraps its API pointer in a new BatchField. Count passes straight
' through, and GetEnumerator builds a snapshot of all entries in a Visual Basic Collection.
' BatchClass.BatchFields creates this object and sets ApiInterface before handing it out.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.AdminModule.Enums

<Guid("638CFFFC-A63C-11E1-B6C6-005056C00008"),
ClassInterface(ClassInterfaceType.None),
ProgId("CaptureAdminModule.BatchFields"),
ComVisible(True)> _
Public Class BatchFields
    Implements IBatchFields
    Implements System.Collections.IEnumerable
    Implements IDisposable

#Region "Member variables..."

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

#End Region

#Region "Construction..."

    Friend Sub New()
        Me.m_oImplementation = New Implementation
    End Sub

#End Region

#Region "Implementation..."

    ''' <summary>
    ''' Write-only: the collection's pointer can be set but not read back.
    ''' </summary>
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(oValue As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = oValue
        End Set
    End Property

#End Region

#Region "IBatchFields interface..."

    ''' <summary>
    ''' The key goes to the helper unchanged, so it may be the integer index used by GetEnumerator
    ''' or another key the helper accepts. A new BatchField is built on every call, and Nothing is
    ''' returned when conversion fails.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatchField
        Get
            Dim oBatchField As BatchField = Nothing
            Dim oBC As Object = Me.m_oImplementation.Item(vntIndexKey)
            Dim oBCI As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oBC, oBCI)) Then
                oBatchField = New BatchField
                oBatchField.ApiInterface = oBCI
            End If
            Return (oBatchField)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IBatchFields.Count
        Get
            Return (Me.m_oImplementation.Count)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, IBatchFields.GetEnumerator
        '/ Galtarix.Kacui.BatchField.GetEnumerator() creates a collection with all the BatchField's
        '/ The collection variable, coll, can be enumerated via the
        '/ VB foreach construct. Enumerating the collection
        '/ will work even after this interface has gone out of scopy.
        '/ This is because 'coll' holds copies of the BatchField's and
        '/ no longer has any real dependency on the parent Galtarix.Kacui.BatchField.

        Dim i As Integer
        ' Count is read once before the loop, so the snapshot size is fixed at that moment.
        Dim iCount As Integer = Me.Count
        Dim oBatchFields As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection

        ' One-based: with Count 2 the loop fetches Me(1) and Me(2); with Count 0 the returned
        ' enumerator is empty. Entries that fail to convert are added as Nothing.
        For i = 1 To iCount
            Dim oBatchField As IBatchField = Me(i)
            oBatchFields.Add(oBatchField)
        Next

        Return oBatchFields.GetEnumerator
    End Function

#End Region

#Region "IDisposable members..."

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not Me.m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' Disposes only the helper; BatchField objects already handed out stay usable on their own
    ''' helpers.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If (Not Me.m_bDisposed) Then
            If (bDisposing) Then
                Using (Me.m_oImplementation)
                End Using
            End If
        End If
        ' Set whatever bDisposing was, so every later Dispose call is skipped.
        Me.m_bDisposed = True
    End Sub

#End Region

End Class
