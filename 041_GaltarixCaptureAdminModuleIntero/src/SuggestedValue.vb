' Exposes one suggested value of a field type to COM clients as a read-only string. It is read by
' number from the wrapped API object through a shared Implementation, which Dispose releases once.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5EF-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.SuggestedValue")> _
Public Class SuggestedValue
    Implements ISuggestedValue, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        ''' <summary>
        ''' Friend, so only this assembly constructs the wrapper. SuggestedValues.Item does this and
        ''' then assigns ApiInterface.
        ''' </summary>
        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Readable and writable. Both accessors forward directly to the Implementation without
        ''' keeping a separate copy.
        ''' </summary>
        Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Get
                ApiInterface = m_oImplementation.ApiInterface
            End Get
            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set
        End Property

#End Region

#Region " Auto-generated read-only property "

    ReadOnly Property FieldTypeValue() As String Implements ISuggestedValue.FieldTypeValue
        Get
            ' The value converts implicitly to String under Option Strict Off, so a conversion
            ' failure surfaces at run time.
            FieldTypeValue = m_oImplementation(1850)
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
    ''' The empty Using body is what disposes the Implementation. m_bDisposed ensures this happens
    ''' at most once.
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
