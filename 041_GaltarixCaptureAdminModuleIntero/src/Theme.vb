' Exposes a theme to COM clients: its name, plus a background color assembled from three
' separately read components into an RGB value. Reads go by number through a shared
' Implementation, which Dispose releases once.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5F7-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.Theme")> _
Public Class Theme
    Implements ITheme, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        ''' <summary>
        ''' Friend, so only this assembly creates the wrapper and binds it through ApiInterface.
        ''' </summary>
        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Write-only, so the API object cannot be read back from a Theme.
        ''' </summary>
        Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set
        End Property

#End Region

#Region " Auto-generated read-only property "

    ''' <summary>
    ''' The value converts implicitly to String under Option Strict Off.
    ''' </summary>
    ReadOnly Property Name() As String Implements ITheme.Name
        Get
            Name = m_oImplementation(1021)
        End Get

    End Property


#End Region

#Region " Auto-generated read-only property "

    ''' <summary>
    ''' Makes three separate indexer calls, one each for red, green and blue. Each is converted to
    ''' Short, so a component outside the Short range raises an overflow at run time. Every read
    ''' returns a new RGB object.
    ''' </summary>
    ReadOnly Property BackgroundColor() As IRGB Implements ITheme.BackgroundColor
        Get
            Dim lRed As Short = m_oImplementation(1023)
            Dim lGreen As Short = m_oImplementation(1024)
            Dim lBlue As Short = m_oImplementation(1025)

            Dim oReturnObj As RGB = New RGB(lRed, lGreen, lBlue)
            BackgroundColor = oReturnObj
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
    ''' Disposes the Implementation through the empty Using body only once. m_bDisposed blocks
    ''' repeats.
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
