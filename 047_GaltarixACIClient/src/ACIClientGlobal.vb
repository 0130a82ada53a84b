' Reads synchronization settings from ACConfig on first request and caches them in module fields
' for the rest of the process, and converts between the Galtarix IKfxCollection and the VB
' Collection. Each getter builds its own ACConfig, calls Init with two empty strings (except
' AlwaysTransferCustomData), and reads one setting. Integer fields treat 0 as "not yet read",
' while Nullable fields use HasValue. The two ConvertCollection overloads copy items one by one in
' enumeration order.
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Imports Galtarix.ACIS.Remote

Module ACIClientGlobal

#Region "Public Variables"

    ''' <summary>
    ''' Zero is the "not loaded" marker for these fields, so if the configured value is 0, the
    ''' getter reads ACConfig again on every call instead of caching it.
    ''' </summary>
    Private m_lRSATaskNumBatches As Integer
    Private m_lBatchUploadTimeout As Integer

    Public UserNameCache As String
    Public PasswordCache As String

#End Region

    ''' <summary>
    ''' The getters in this module do not use this shared instance; each one creates a fresh
    ''' ACConfig.
    ''' </summary>
    Public s_oACConfig As New ACConfiguration.ACConfig

#Region "Synch Settings Properties"

    ''' <summary>
    ''' Nothing means "not yet read". Once loaded, any value is cached for good, including False and
    ''' 0, unlike the Integer fields above.
    ''' </summary>
    Private m_bBulkUpdateForCompletedBatches As Boolean? = Nothing
    Private m_nUpdateTransferThreshold As Integer? = Nothing
    Private m_bPartitioningTransferCleanup As Boolean? = Nothing
    Private m_nMaxCleanupTransferRecords As Integer? = Nothing
    Private m_nMaxCleanupSeconds As Integer? = Nothing
    Private m_nCheckingBatchStatusMode As Integer? = Nothing
    Private m_nNumBatchGroups As Integer? = Nothing
    Private m_strAlwaysTransferCustomData As String = Nothing
    Private m_bCopyClassFilesToLocal As Boolean? = Nothing

    ' Determines how many batches can be sent to Rsn
    Public Function RSATaskNumBatches() As Integer
        If (m_lRSATaskNumBatches = 0) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_lRSATaskNumBatches = oAciConfig.RSATaskNumBatches(10)
        End If
        Return m_lRSATaskNumBatches
    End Function

    ' Determines how to timeout batch send operations
    Public Function BatchUploadTimeout() As Integer
        If (m_lBatchUploadTimeout = 0) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_lBatchUploadTimeout = oAciConfig.BatchUploadTimeout(270)
            oAciConfig = Nothing
        End If
        Return m_lBatchUploadTimeout
    End Function

    Public Function AlwaysTransferCustomData() As String
        If (m_strAlwaysTransferCustomData Is Nothing) Then
            ' This getter does not call Init before reading. The result is trimmed before caching,
            ' so a setting of only spaces is cached as an empty string, which is not Nothing and
            ' is not read again.
            Dim oAciConfig As New ACConfig

            m_strAlwaysTransferCustomData =
            oAciConfig.GetAlwaysTransferCustomData().Trim()

            oAciConfig = Nothing
        End If

        Return m_strAlwaysTransferCustomData
    End Function
#End Region

#Region "Conversion Routines"

    ' no ACIS.dll reference - so can't use ToKfxCollection
    ' the same can not be done to the other ToKfxCollection in ACIServer\objConversions.vb
    ' as ACIS.dll references ACIClntClasses.dll
    Public Function ConvertCollection(ByVal vbaCol As Galtarix.Collection.IKfxCollection) As Microsoft.VisualBasic.Collection
        ' Nothing maps to Nothing rather than to an empty collection, so callers must check the
        ' result.
        If vbaCol Is Nothing Then
            Return Nothing
        End If

        Dim oCol As New Microsoft.VisualBasic.Collection
        Dim oObject As Object

        ' Items are added without keys, so any keys in the source are lost and only enumeration
        ' order is kept.
        For Each oObject In vbaCol
            oCol.Add(oObject)
        Next oObject

        Return oCol
    End Function

    Public Function ConvertCollection(ByVal oCol As Microsoft.VisualBasic.Collection) As Galtarix.Collection.IKfxCollection
        If oCol Is Nothing Then
            Return Nothing
        End If

        Dim vbaCol As Galtarix.Collection.IKfxCollection = New Galtarix.Collection.KfxCollectionClass

        Dim oObject As Object

        For Each oObject In oCol
            ' Missing.Value fills the second parameter of Add as an omitted COM argument, so items
            ' are added without a key.
            vbaCol.Add(oObject, System.Reflection.Missing.Value)
        Next oObject

        Return vbaCol
    End Function
#End Region

    Public Function RSABulkUpdateForCompletedBatches() As Boolean
        If Not (m_bBulkUpdateForCompletedBatches.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_bBulkUpdateForCompletedBatches = oAciConfig.RSABulkUpdateForCompletedBatches(True)
        End If

        Return m_bBulkUpdateForCompletedBatches.Value
    End Function

    Public Function RSAUpdateTransferThreshold() As Integer
        If Not (m_nUpdateTransferThreshold.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_nUpdateTransferThreshold = oAciConfig.RSAUpdateTransferThreshold(10)
        End If

        Return m_nUpdateTransferThreshold.Value
    End Function

    Public Function RSAPartitioningTransferCleanup() As Boolean
        If Not (m_bPartitioningTransferCleanup.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_bPartitioningTransferCleanup = oAciConfig.RSAPartitioningTransferCleanup(True)
        End If

        Return m_bPartitioningTransferCleanup.Value
    End Function

    Public Function RSAMaxCleanupTransferRecords() As Integer
        If Not (m_nMaxCleanupTransferRecords.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_nMaxCleanupTransferRecords = oAciConfig.RSAMaxCleanupTransferRecords(100)
        End If

        Return m_nMaxCleanupTransferRecords.Value
    End Function

    ''' <summary>
    ''' The cache is Integer? but the return type is Long, so the value is widened. The
    ''' Integer.MaxValue argument passed to ACConfig also keeps any value within Integer range.
    ''' </summary>
    Public Function RSAMaxCleanupSeconds() As Long
        If Not (m_nMaxCleanupSeconds.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_nMaxCleanupSeconds = oAciConfig.RSAMaxCleanupSeconds(Integer.MaxValue)
        End If

        Return m_nMaxCleanupSeconds.Value
    End Function

    Public Function RSACheckingBatchStatusMode() As Integer
        If Not (m_nCheckingBatchStatusMode.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_nCheckingBatchStatusMode = oAciConfig.RSACheckingBatchStatusMode(1)
        End If

        Return m_nCheckingBatchStatusMode.Value
    End Function

    Public Function RSANumBatchGroups() As Integer
        If Not (m_nNumBatchGroups.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_nNumBatchGroups = oAciConfig.RSANumBatchGroups(32)
        End If

        Return m_nNumBatchGroups.Value
    End Function

    Public Function RSACopyClassFilesToLocal() As Boolean
        If Not (m_bCopyClassFilesToLocal.HasValue) Then
            Dim oAciConfig As New ACConfig
            oAciConfig.Init("", "")
            m_bCopyClassFilesToLocal = oAciConfig.RSACopyClassFilesToLocal(False)
        End If

        Return m_bCopyClassFilesToLocal.Value
    End Function
End Module
