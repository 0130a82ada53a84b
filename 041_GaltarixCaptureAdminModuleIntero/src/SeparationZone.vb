' Exposes a separation zone to COM clients as read-only data: a search text and a rectangle given
' by left, top, width and height. Each property is read by number from the wrapped API object
' through the shared Implementation, and Dispose releases that Implementation once.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5ED-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.SeparationZone")> _
Public Class SeparationZone
    Implements ISeparationZone, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        ''' <summary>
        ''' The constructor is Friend, so the wrapper can only be built inside this assembly and
        ''' bound afterwards through ApiInterface.
        ''' </summary>
        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Write-only, unlike SamplePage's property, so no other wrapper can unwrap a
        ''' SeparationZone back to its API object.
        ''' </summary>
        Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set
        End Property

#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' Option Strict Off converts the indexer's value to String implicitly. A value that cannot
    ''' convert fails only at run time.
    ''' </summary>
    ReadOnly Property SearchText() As String Implements ISeparationZone.SearchText
        Get
            SearchText = m_oImplementation(1301)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' The four rectangle properties read separate numbers, so each access is its own call into the
    ''' Implementation. Reading all four gives no guarantee they come from one consistent moment.
    ''' </summary>
    ReadOnly Property ZoneLeft() As Integer Implements ISeparationZone.ZoneLeft
        Get
            ZoneLeft = m_oImplementation(1302)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property ZoneTop() As Integer Implements ISeparationZone.ZoneTop
        Get
            ZoneTop = m_oImplementation(1303)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property ZoneWidth() As Integer Implements ISeparationZone.ZoneWidth
        Get
            ZoneWidth = m_oImplementation(1304)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property ZoneHeight() As Integer Implements ISeparationZone.ZoneHeight
        Get
            ZoneHeight = m_oImplementation(1305)
        End Get

    End Property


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
    ''' Disposes the Implementation through the empty Using body on the first call with True. The
    ''' flag set afterwards turns any repeated call into a no-op.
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
