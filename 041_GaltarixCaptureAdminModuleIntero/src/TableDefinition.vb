' Exposes a table definition to COM clients. Its name and display label can be read and written by
' number on the wrapped API object, and its index fields come back wrapped in a new IndexFields
' collection. All access goes through one shared Implementation, which Dispose releases once.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui.Interop


<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("646AB5F3-A63C-11E1-B6C6-005056C00008"), ProgId("CaptureAdminModule.TableDefinition")> _
Public Class TableDefinition
    Implements ITableDefinition, IDisposable


#Region " Auto-generated Interop code "
        Dim m_oImplementation As Implementation


        ''' <summary>
        ''' Friend, so only this assembly creates the wrapper. TableDefinitions.Item constructs it
        ''' and then assigns ApiInterface.
        ''' </summary>
        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Both accessors pass through to the Implementation, so reading returns whatever API
        ''' object was last assigned.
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

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' Get and Set use the same number through the Implementation indexer. A value written here is
    ''' sent straight on, not cached in the wrapper.
    ''' </summary>
    Property Name() As String Implements ITableDefinition.Name
        Get
            Name = m_oImplementation(2000)
        End Get

        Set(ByVal value As String)
            m_oImplementation(2000) = value
        End Set
    End Property


#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' Works like Name, with its own number for both reading and writing through the indexer.
    ''' </summary>
    Property DisplayLabel() As String Implements ITableDefinition.DisplayLabel
        Get
            DisplayLabel = m_oImplementation(2001)
        End Get

        Set(ByVal value As String)
            m_oImplementation(2001) = value
        End Set
    End Property


#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' RefValue fetches an object instead of a plain value. Each read builds a new IndexFields
    ''' wrapper, and the result is Nothing if the value does not convert to an IOleApiBase.
    ''' </summary>
    ReadOnly Property IndexFields() As IIndexFields Implements ITableDefinition.IndexFields
        Get
            Dim oReturnObj As IndexFields = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            vntReturnVal = m_oImplementation.RefValue(2002)
            If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                oReturnObj = New IndexFields()
                oReturnObj.ApiInterface = apiReturnObj
            End If
            IndexFields = oReturnObj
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
    ''' The empty Using body disposes the Implementation. The flag then makes repeated calls
    ''' harmless no-ops.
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
