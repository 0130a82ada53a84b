' Presents one release script entry from the host by reading its name, script name, order number,
' custom property count and custom properties by numeric ID through an Implementation object. Only
' code in this assembly can create an instance and set ApiInterface, and AsnReleaseScripts.Item
' does both before handing an instance out. After Dispose, every getter throws
' ObjectDisposedException, and string comparisons in the file are case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.CaptureModule
<ClassInterface(ClassInterfaceType.None), ProgId("CaptureModule.AsnReleaseScript"), _
ComVisible(True), Guid("F797DC31-EB60-11E1-9374-005056C00008")> _
Public Class AsnReleaseScript
    Implements IAsnReleaseScript, IDisposable


    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' Friend, so only this assembly can construct the object, and the creator then binds it
    ''' through ApiInterface.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    Public ReadOnly Property Name() As String Implements IAsnReleaseScript.Name
        Get
            ThrowErrorIfDisposed()
            ' The getters read IDs 750 to 754 through the indexer and convert each Object with
            ' CStr or CInt. A value that cannot be converted raises InvalidCastException.
            Return CStr(m_oImplementation(750))
        End Get
    End Property

    Public ReadOnly Property ReleaseScriptName() As String Implements IAsnReleaseScript.ReleaseScriptName
        Get
            ThrowErrorIfDisposed()
            Return CStr(m_oImplementation(752))
        End Get
    End Property

    Public ReadOnly Property OrderNumber() As Integer Implements IAsnReleaseScript.OrderNumber
        Get
            ThrowErrorIfDisposed()
            Return CInt(m_oImplementation(751))
        End Get
    End Property

    Public ReadOnly Property CustomPropertyCount() As Integer Implements IAsnReleaseScript.CustomPropertyCount
        Get
            ThrowErrorIfDisposed()
            Return CInt(m_oImplementation(753))
        End Get
    End Property

    Public ReadOnly Property CustomProperties() As ICustomProperties Implements IAsnReleaseScript.CustomProperties
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oCustomProperties As CustomProperties = Nothing

            Dim oTmp As Object = Nothing
            oTmp = m_oImplementation.RefValue(754)

            ' A new CustomProperties wrapper is built on each read. Nothing is returned when the
            ' value from RefValue(754) cannot be converted to a host interface.
            If m_oImplementation.ConvertObjectToOleApiBase(oTmp, oAPI, False) Then
                oCustomProperties = New CustomProperties()
                oCustomProperties.ApiInterface = oAPI
            End If

            Return oCustomProperties
        End Get
    End Property

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("AsnReleaseScript")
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
                    ' The empty Using block only disposes the implementation before the field is
                    ' cleared.
                    Using (m_oImplementation)
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        ' Set outside both checks, so the object counts as disposed after any Dispose call.
        m_bDisposed = True
    End Sub
End Class
