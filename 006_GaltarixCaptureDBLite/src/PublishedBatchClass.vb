Option Strict On
Option Explicit On
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule

''' <summary>
''' One published batch class. It starts with just a name. After BatchClassOpen loads the
''' definition, Name and BatchId come from that definition.
''' </summary>
Public Class PublishedBatchClass
  Implements IPublishedBatchClass, IDisposable

#Region "Declarations"
  Private Const THIS_FILE As String = "PublishedBatchClass"


  ' The MDB file should be secured with this password.
  ' You can modify this password to be different and have the utilities
  ' DB Lite uses compiled with the new password, but be sure that any
  ' necessary changes be made so that other custom DB Lite built
  ' utilities know what password to use to access the DB Lite MDB file.
  Private Const absDBPassword As String = "<DB_PASSWORD>"

#Region "m_strExportSetupSchema Doc"
  ' The SetupSchema file defines the external information about this variable at design time and run time.
  ' The SetupSchema file would be used to hold design time information saved in a CBatchClass object.
#End Region
  Private Const m_strExportSetupSchema As String = "AcSetupS.xml"
  Private m_strName As String
  Private m_nBatchId As Integer
  Private m_oAbsBatchDef As AbsBatchDef
  Private m_oRuntimeSession As RuntimeSession
  'Name of the MDB file to be copied (if any)
  Private m_strMDBFileName As String
  Private m_strFile As String
  Private m_strBatchClassName As String
  Private m_strBatchName As String
  Private m_strImageDir As String
  Private m_strAscentLocalPath As String
  Private m_strAscentServerPath As String
  Private Const absPubtypesDir As String = "pubtypes\"
  Private Const absCustomDir As String = "Custom\"
  ''' <summary>
  ''' Resolves to "pubtypes\Custom\". The catalog constant below resolves to
  ''' "pubtypes\pubtypes.cat".
  ''' </summary>
  Private Const absCustDataDir As String = absPubtypesDir & absCustomDir
  Private Const absCatalogFile As String = absPubtypesDir & "pubtypes.cat"
  Private disposedValue As Boolean = False


#End Region

#Region "Constructors / Destructors"
  Protected Friend Sub New()
    MyBase.New()
    ' Both paths are read once here, when the object is built.
    m_strAscentLocalPath = Registry.GetAscentLocalPath()
    m_strAscentServerPath = Registry.GetAscentServerPath()
  End Sub

#Region " IDisposable Support "
  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        m_oRuntimeSession = Nothing
      End If

      ' This is outside the disposing check, so the COM definition is released on either Dispose
      ' path.
      Utility.ReleaseComObject(m_oAbsBatchDef)
      m_oAbsBatchDef = Nothing

    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region
#End Region

#Region "Properties"
  '
  ' Name
  '
  Public Property Name() As String Implements IPublishedBatchClass.Name
    Get
      If m_oAbsBatchDef Is Nothing Then
        Return m_strName
      Else
        Return m_oAbsBatchDef.Name
      End If
    End Get
    Set(ByVal Value As String)
      m_strName = Value  ' This is where we differ from Evolution or DB3, the db key is not in here.
    End Set
  End Property

  Friend Property BatchId() As Integer
    Get
      If m_nBatchId = 0 Then
        ' Falls back to the loaded definition only when no ID was set. That needs BatchClassOpen
        ' first; otherwise m_oAbsBatchDef is Nothing and this throws.
        Return m_oAbsBatchDef.BatchDefID
      Else
        Return m_nBatchId
      End If
    End Get
    Set(ByVal Value As Integer)
      m_nBatchId = Value
    End Set
  End Property

  '
  ' LastPublishedDate
  '
  Friend ReadOnly Property LastPublishedDate() As String
    Get
      ' PublishedDate is not supported in MDB yet
      LastPublishedDate = ""
    End Get
  End Property
  Friend WriteOnly Property RuntimeSession() As RuntimeSession
    Set(ByVal Value As RuntimeSession)
      m_oRuntimeSession = Value
    End Set
  End Property

#End Region

#Region "Methods"
  ' Opens parameters from previously published batch class
  '
  Friend Sub BatchClassOpen(ByRef strName As String)

    ' RuntimeSession must be set first. The user filter is always on here. m_oAbsBatchDef is held
    ' past the Using block and released in Dispose.
    Dim obs As AbsPublishedBatchDefs = m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(True)
    Using New ComDisposer(obs)
      m_oAbsBatchDef = obs.GetPublishedBatchDef(strName)

      m_nBatchId = m_oAbsBatchDef.BatchDefID
    End Using

  End Sub


  Friend Sub BatchClassClose()
    ' No reason to do anything here. Nothing is opened.
  End Sub

  ' Will return an exception: ImmutableEntity
  ' Definitions stored in the external MDB file cannot be deleted by using this method.
  '
  Friend Sub BatchClassDelete(ByRef lBatchID As Integer)
    ' Always throws, with the text of resource "str4008".
    Throw New Exception(My.Resources.ResourceManager.GetString("str" & 4008))
  End Sub

#End Region


End Class
