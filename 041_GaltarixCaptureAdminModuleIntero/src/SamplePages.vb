' Wraps an indexed collection of sample pages for COM clients. Each indexer read is turned into a
' new SamplePage wrapper over the API object that the shared Implementation returns. Enumeration
' walks indices 1 through Count and collects those wrappers into a Visual Basic Collection.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Collections
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5E7-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.SamplePages")> _
Public Class SamplePages
    Implements IEnumerable, ISamplePages, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set
        End Property

#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' The key is passed unchanged to Implementation.Item. The result is Nothing when the returned
    ''' value does not convert to an IOleApiBase, and each read builds a distinct wrapper.
    ''' </summary>
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As ISamplePage
        Get
            Dim oReturnObj As SamplePage = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            vntReturnVal = m_oImplementation.Item(vntIndexKey)
            If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                oReturnObj = New SamplePage()
                oReturnObj.ApiInterface = apiReturnObj
            End If
            Item = oReturnObj
        End Get

    End Property

    ReadOnly Property Count() As Integer Implements ISamplePages.Count
        Get
            Count = m_oImplementation.Count
        End Get

    End Property


    ''' <summary>
    ''' Builds a snapshot up front. For example, with Count 3 it reads Me(1), Me(2) and Me(3) before
    ''' returning, so pages added later are not seen by this enumerator. Each enumeration creates
    ''' new wrappers.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements ISamplePages.GetEnumerator, System.Collections.IEnumerable.GetEnumerator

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
    ''' The empty Using body disposes the Implementation. The flag then makes any further Dispose
    ''' call do nothing.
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
