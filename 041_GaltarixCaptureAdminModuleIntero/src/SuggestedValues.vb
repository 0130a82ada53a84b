' Wraps an indexed collection of suggested values for COM clients. The indexer asks the shared
' Implementation for the item and wraps any API object it returns in a new SuggestedValue.
' Enumeration reads indices 1 through Count once and hands out an enumerator over that snapshot.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Collections
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5F1-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.SuggestedValues")> _
Public Class SuggestedValues
    Implements IEnumerable, ISuggestedValues, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Write-only, so the collection can be bound to its API object but cannot be unwrapped
        ''' again from outside.
        ''' </summary>
        Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set
        End Property

#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' The key is forwarded as is. When the returned value does not convert to an IOleApiBase, the
    ''' indexer returns Nothing, and each successful read creates a new wrapper.
    ''' </summary>
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As ISuggestedValue
        Get
            Dim oReturnObj As SuggestedValue = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            vntReturnVal = m_oImplementation.Item(vntIndexKey)
            If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                oReturnObj = New SuggestedValue()
                oReturnObj.ApiInterface = apiReturnObj
            End If
            Item = oReturnObj
        End Get

    End Property

    ReadOnly Property Count() As Integer Implements ISuggestedValues.Count
        Get
            Count = m_oImplementation.Count
        End Get

    End Property


    ''' <summary>
    ''' Items are fetched eagerly through the default indexer before enumeration starts. With Count
    ''' 4, for example, four wrappers are built at once, and later changes to the underlying
    ''' collection are not seen.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements ISuggestedValues.GetEnumerator, System.Collections.IEnumerable.GetEnumerator

        Dim oItemCollection As New Microsoft.VisualBasic.Collection()
        Dim lngCount As Integer = Me.Count
        For i As Integer = 1 To lngCount
            oItemCollection.Add(Me(i))
        Next
        Return oItemCollection.GetEnumerator()

    End Function


#End Region

#Region " IDisposable implementation "

    Private m_bDisposed As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_bDisposed) Then
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the Implementation only on the first call with True. The flag set at the end blocks
    ''' every later call.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)
        If Not (m_bDisposed) Then
            If (bDisposing) Then
                Using m_oImplementation
                End Using
            End If
        End If
        m_bDisposed = True
    End Sub

#End Region

End Class
