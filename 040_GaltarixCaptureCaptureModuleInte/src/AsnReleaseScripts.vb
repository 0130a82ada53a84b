' Wraps the host's collection of release scripts for COM and .NET callers. Item looks up an entry
' through the Implementation's Item and wraps the converted interface in a new AsnReleaseScript.
' Count forwards the host count, and GetEnumerator copies every entry into a fresh Collection to
' enumerate. Only this assembly can construct the collection and set ApiInterface.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.CaptureModule

<ProgId("CaptureModule.AsnReleaseScripts"), Guid("F797DC33-EB60-11E1-9374-005056C00008"), _
ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
Public Class AsnReleaseScripts
    Implements IAsnReleaseScripts, IEnumerable, IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        MyBase.New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <summary>
    ''' vntIndexKey is passed through unchanged, so the index or key forms the host accepts are the
    ''' ones that work. Nothing is returned when the result cannot be converted.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IAsnReleaseScript Implements IAsnReleaseScripts.Item
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oAsnReleaseScript As AsnReleaseScript = Nothing

            Dim oTmp As Object = Nothing
            oTmp = m_oImplementation.Item(vntIndexKey)

            If m_oImplementation.ConvertObjectToOleApiBase(oTmp, oAPI, False) Then
                oAsnReleaseScript = New AsnReleaseScript()
                oAsnReleaseScript.ApiInterface = oAPI
            End If

            Return oAsnReleaseScript
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IAsnReleaseScripts.Count
        Get
            ThrowErrorIfDisposed()
            Return m_oImplementation.Count
        End Get
    End Property

    ''' <summary>
    ''' Builds a snapshot. With Count 3, Item(1), Item(2) and Item(3) are wrapped and added to a new
    ''' Collection, and the enumerator walks that copy. Indexing therefore starts at 1, later
    ''' changes in the host are not seen, and each call allocates new wrappers.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IAsnReleaseScripts.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        ThrowErrorIfDisposed()

        Dim lIndex As Integer
        Dim oNewColl As Microsoft.VisualBasic.Collection
        Dim oItem As AsnReleaseScript
        Dim lItemCount As Integer

        oNewColl = New Microsoft.VisualBasic.Collection
        lItemCount = Me.Count
        For lIndex = 1 To lItemCount
            oItem = Me.Item(lIndex)
            oNewColl.Add(oItem)
        Next

        GetEnumerator = oNewColl.GetEnumerator()
    End Function


    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("AsnReleaseScripts")
        End If
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If Not m_bDisposed Then
            If bDisposing Then
                If Not IsNothing(m_oImplementation) Then
                    ' The empty Using block only disposes the implementation.
                    Using (m_oImplementation)
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        ' Set even when Dispose is reached a second time.
        m_bDisposed = True
    End Sub
End Class
