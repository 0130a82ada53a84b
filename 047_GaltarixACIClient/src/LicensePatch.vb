' Reconciles the client's volume license usage with a remote site, and defines a COM-visible
' record of module settings. PatchRemoteSiteVolumeUsage first tries LicenseSync.SynchronizeVolume.
' Only when that throws does it seize a semaphore shared with another process and run a
' challenge-response exchange. The exchange reads the local volume activation, sends it to the
' remote site and writes the returned activation back through LicClientConnection. RecordModule is
' a plain property bag whose members each read and write one backing field.
Imports Galtarix.AC.RENLETEC
Imports Galtarix.RENLETEC.ACLicClnt
Imports Galtarix.ACIS.Remote
Imports Galtarix.ACIS.Internals
Imports Galtarix.IKdoLib
Imports Galtarix.ACIS.ACISInterface
Imports Galtarix.ACIS.Internals.Constants


Friend Class LicensePatch

    Private Const THIS_FILE As String = "LicensePatch"
    ''' <summary>
    ''' Used as the retry count and delay arguments to Seize on the semaphore.
    ''' </summary>
    Private Const SEM_RETRY_COUNT As Integer = 10
    Private Const SEM_RETRY_DELAY As Integer = 2000 ' Milliseconds

    ''' <summary>
    ''' Always returns True; failures are logged, not reported to the caller.
    ''' </summary>
    Public Function PatchRemoteSiteVolumeUsage(ByVal oDB As KdoDatabase, ByVal oACINetClient As ACINetClient) As Boolean

        Dim oSemaphore As KdoSemaphore = Nothing

        Try
            Using oLicense As New LicenseSync()
                If Not SynchronizeVolume(oLicense, oDB, oACINetClient) Then
                    ' The semaphore is obtained only on the fallback path. Finally relinquishes it
                    ' only if it was seized and then releases the COM object, so a failure in
                    ' Seize or later still frees it.
                    oSemaphore = CType(oDB.GetSemaphore(SemaphoreType.MultiProcessLicenseSync), KdoSemaphore)
                    ' This sync object is used by both ACED and ACI 
                    oSemaphore.Seize(True, SEM_RETRY_COUNT, SEM_RETRY_DELAY)

                    Using oLicClient As New LicClientConnection()
                        oLicClient.InitWithName("ACI Client License")

                        ' Each step generates a fresh challenge; lResponse starts equal to it and
                        ' is passed into the license call, and checkResponse then checks it
                        ' together with the lengths of the volume strings exchanged so far.
                        Dim lChallenge As Integer = oLicense.GenerateChallenge
                        Dim lResponse As Integer = lChallenge
                        Dim lCount As Integer = oLicClient.GetLicenseCount()
                        Dim sVolume1 As String = oLicClient.GetCurrentVolumeActivation(lResponse)
                        '   compare signature of existing license
                        oLicense.checkResponse(lChallenge, lResponse, Len(sVolume1), 0, 0)

                        ' Conduct tests against current license settings. See it volume ranges are reached
                        lChallenge = oLicense.GenerateChallenge
                        lResponse = lChallenge
                        ' The local activation string is passed as both arguments; the string the
                        ' site returns is what is written back below.
                        Dim sVolume As String = oACINetClient.UseVolumeActivations(sVolume1, sVolume1, lResponse)
                        oLicense.checkResponse(lChallenge, lResponse, Len(sVolume1), Len(sVolume), 0)

                        'Update the volume license
                        lChallenge = oLicense.GenerateChallenge
                        ' For the write, the response is computed locally by createClientResponse
                        ' rather than taken from a call result.
                        lResponse = oLicense.createClientResponse(lChallenge)
                        oLicClient.SetVolumeActivation(sVolume, lChallenge, lResponse)
                    End Using
                End If
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "LicensePatch.PatchRemoteSiteVolumeUsage ", Erl(), Err.Description, True)
        Finally
            If oSemaphore IsNot Nothing Then
                If oSemaphore.IsSeized Then
                    oSemaphore.Relinquish()
                End If

                ACIServer.ACIGlobal.ReleaseComObject(oSemaphore)
            End If
        End Try

        Return True
    End Function

    Private Function SynchronizeVolume(ByVal oLicense As LicenseSync,
                                       ByVal oDB As KdoDatabase,
                                       ByVal oACINetClient As ACINetClient) As Boolean

        Try
            oLicense.SynchronizeVolume(oDB, oACINetClient)
            Return True
        Catch ex As Exception
            ' An error whose description contains [8029] is still logged, but with the final
            ' LogError flag cleared, while any other error sets it. Either way the function
            ' returns False, which sends PatchRemoteSiteVolumeUsage to the semaphore path.
            Dim bError As Boolean = (InStr(Err.Description, "[8029]") > 0)
            ACIErrorString.LogError(Err.Number, , , "LicensePatch.SynchronizeVolume ", Erl(), Err.Description, Not bError)
        End Try

    End Function

End Class

''' <summary>
''' Exposed to COM through ComClass; each property stores its value with no validation.
''' </summary>
<ComClass(RecordModule.ClassId, RecordModule.InterfaceId, RecordModule.EventsId)> Public Class RecordModule

    ''' <summary>
    ''' These GUIDs give the COM class, its interface and its events interface fixed identities, and
    ''' changing them breaks clients bound to the registered ones.
    ''' </summary>
    Public Const ClassId As String = "ec93c712-3805-44d1-bf4a-9515501a4547"
    Public Const InterfaceId As String = "a8e6454f-046d-4878-ba8d-462c7eddd636"
    Public Const EventsId As String = "d0ace2d2-4044-4e22-9ab9-726b02e2897c"

    Private Const THIS_FILE As String = "Module"

    Private m_lProcessID As System.Int32
    Private m_strName As System.String
    Private m_strModuleID As System.String
    Private m_strDescription As System.String
    Private m_strVersionString As System.String
    Private m_strIconFile As System.String
    Private m_lImageIndex As System.Int32
    Private m_strProgram As System.String
    Private m_strCLP As System.String
    Private m_strSetupProgram As System.String
    Private m_bCustom As System.Boolean
    Private m_bDeleted As System.Boolean

    Public Property ProcessID() As System.Int32
        Get
            ProcessID = m_lProcessID
        End Get
        Set(ByVal strData As System.Int32)
            m_lProcessID = strData
        End Set
    End Property

    Public Property Name() As System.String
        Get
            Name = m_strName
        End Get
        Set(ByVal strData As System.String)
            m_strName = strData
        End Set
    End Property

    Public Property ModuleID() As System.String
        Get
            ModuleID = m_strModuleID
        End Get
        Set(ByVal strData As System.String)
            m_strModuleID = strData
        End Set
    End Property

    Public Property Description() As System.String
        Get
            Description = m_strDescription
        End Get
        Set(ByVal strData As System.String)
            m_strDescription = strData
        End Set
    End Property

    Public Property VersionString() As System.String
        Get
            VersionString = m_strVersionString
        End Get
        Set(ByVal strData As System.String)
            m_strVersionString = strData
        End Set
    End Property

    Public Property IconFile() As System.String
        Get
            IconFile = m_strIconFile
        End Get
        Set(ByVal strData As System.String)
            m_strIconFile = strData
        End Set
    End Property

    Public Property ImageIndex() As System.Int32
        Get
            ImageIndex = m_lImageIndex
        End Get
        Set(ByVal strData As System.Int32)
            m_lImageIndex = strData
        End Set
    End Property

    Public Property Program() As System.String
        Get
            Program = m_strProgram
        End Get
        Set(ByVal strData As System.String)
            m_strProgram = strData
        End Set
    End Property

    Public Property CLP() As System.String
        Get
            CLP = m_strCLP
        End Get
        Set(ByVal strData As System.String)
            m_strCLP = strData
        End Set
    End Property

    Public Property SetupProgram() As System.String
        Get
            SetupProgram = m_strSetupProgram
        End Get
        Set(ByVal strData As System.String)
            m_strSetupProgram = strData
        End Set
    End Property

    Public Property Custom() As System.Boolean
        Get
            Custom = m_bCustom
        End Get
        Set(ByVal strData As System.Boolean)
            m_bCustom = strData
        End Set
    End Property

    Public Property Deleted() As System.Boolean
        Get
            Deleted = m_bDeleted
        End Get
        Set(ByVal strData As System.Boolean)
            m_bDeleted = strData
        End Set
    End Property
End Class
