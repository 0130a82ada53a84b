Imports Galtarix.RENLETEC
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Friend Class LicenseSync
    Implements IDisposable

    ''' <summary>
    ''' Used only as a label. The error-source strings in this class spell out their method names
    ''' directly.
    ''' </summary>
    Const THIS_FILE As String = "clsLicenseSync"
    Const SEM_RETRY_COUNT As Integer = 10
    Const SEM_RETRY_DELAY As Integer = 2000

    ''' <summary>
    ''' Created on first use by LicenseClient and released by Dispose, or by LicenseClient itself
    ''' when creation fails.
    ''' </summary>
    Private m_oLicenseClient As Galtarix.RENLETEC.ACLicClnt.LicClientConnection
    ''' <summary>
    ''' Cache for HasEnterpriseLicense. Once it is True, later checks are skipped until
    ''' SynchronizeVolume sets it back to False.
    ''' </summary>
    Private m_bEnterpriseLicense As Boolean = False

    Private m_oAcitivityLog As clsACIActivityLog

#Region "Properties"
    Public WriteOnly Property ActivityLog() As clsACIActivityLog
        Set(value As clsACIActivityLog)
            m_oAcitivityLog = value
        End Set
    End Property

    ''' <summary>
    ''' Every caller reaches the license client through this property, so the first access builds
    ''' and initialises the connection and later accesses reuse it.
    ''' </summary>
    Private ReadOnly Property LicenseClient() As Galtarix.RENLETEC.ACLicClnt.LicClientConnection
        Get
            Dim oLicenseClient As Galtarix.RENLETEC.ACLicClnt.LicClientConnection
            oLicenseClient = Nothing

            Try
                ' Initialisation happens only once. A client that failed to initialise is never
                ' kept, so the next access starts again from a new instance.
                If m_oLicenseClient Is Nothing Then
                    m_oLicenseClient = New Galtarix.RENLETEC.ACLicClnt.LicClientConnection
                    m_oLicenseClient.InitWithName("ACI Client License")
                End If

                oLicenseClient = m_oLicenseClient
            Catch ex As Exception
                ' disconnect client if not already
                If Not m_oLicenseClient Is Nothing Then
                    ' Disposal errors are swallowed so the original failure is the one that gets
                    ' logged.
                    Try
                        m_oLicenseClient.ClientDispose()
                        m_oLicenseClient = Nothing
                    Catch
                    End Try
                End If
                ACIErrorString.LogError(Err.Number, 0, 0, _
                                    "clsLicenseSync.Get.LicenseClient", _
                                    Erl, Err.Description, True)
            End Try

            ' Stays Nothing when creation failed. A caller that goes on to use it will fail inside
            ' its own Try block.
            Return oLicenseClient
        End Get
    End Property
#End Region


#Region "Methods"
    Public Sub New()
        MyBase.New()
        ' Seeds Rnd from the system timer, so each instance produces a different challenge
        ' sequence.
        Randomize()
    End Sub

    Private Sub LogToAcitvityLog(strMsg As String)
        If Not m_oAcitivityLog Is Nothing Then
            ' Every activity entry uses the fixed message number 2500. The third argument is
            ' always empty.
            m_oAcitivityLog.LogWriteString(2500, strMsg, "")
        End If
    End Sub

    ''' <summary>
    ''' Returns a challenge between 0 and 99000. For example, Rnd = 0.5 gives CInt(49500) = 49500.
    ''' CInt rounds, so a draw very close to 1 can also round up to 99000.
    ''' </summary>
    Public Function GenerateChallenge() As Integer
        Dim lRandom As Single
        Dim lChallenge As Integer

        lRandom = Rnd()
        '0-.9999999999999999999
        If lRandom = 0 Then
            ' A zero draw would give challenge 0, so it is replaced with the top of the range.
            lChallenge = 99000
        Else
            lChallenge = CInt(99000! * lRandom)
        End If

        GenerateChallenge = lChallenge
    End Function

    ''' <summary>
    ''' Clears the remote activation by sending an empty code. The response is date-based from
    ''' createClientResponse, not the plain hash used for replies read back from the client.
    ''' </summary>
    Public Sub ResetLic()
        Try
            Dim lChallenge As Integer

            lChallenge = GenerateChallenge()

            Dim lResponse As Integer
            lResponse = Me.createClientResponse(lChallenge)

            ' reset
            Me.LicenseClient.SetRemoteActivationCode("", lChallenge, lResponse)
        Catch
            LogToAcitvityLog(Err.Description)
            ACIErrorString.LogError(Err.Number, 0, 0, _
                                "clsLicenseSync.Reset", _
                                Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the activation was applied and its checksum was stored. The
    ''' SkipActivation registry value makes it return False without touching anything.
    ''' </summary>
    Public Function UpdateFeatures(oDb As Galtarix.IKdoLib.KdoDatabase, strActivation As String, Optional bReRaise As Boolean = False) As Boolean
        Dim lChallenge As Integer
        Dim lResponse As Integer
        Dim oRENLETECProperties As New AcisRProperties
        Dim oSem As ACConfigSemaphore = Nothing

        Try
            If Registry.AscentRegKeyGet("SkipActivation") = "1" Then
                ' Leaves the Try with the function result still at its default of False. The
                ' Finally block has nothing to release because no semaphore exists yet.
                Exit Try ' skip activation
            End If

            lChallenge = GenerateChallenge()
            lResponse = Me.createClientResponse(lChallenge)

            ' The semaphore is held across applying the activation and storing its checksum, so
            ' the checksum saved in the database matches the activation that was actually set.
            oSem = New ACConfigSemaphore()
            ' for update - seize exclusive no shared
            oSem.Seize(oDb, RENLETEC.ACICommon.ACI_RWEX, SEM_RETRY_COUNT)
            Me.LicenseClient.SetRemoteActivationCode(strActivation, lChallenge, lResponse)
            Dim lChecksum As Integer
            lChecksum = Me.LicenseClient.GetActivationChecksum()
            oRENLETECProperties.LicenseActivationChecksum(oDb) = lChecksum
            UpdateFeatures = True
        Catch
            ' A failure while seizing leaves oSem created but not seized, and such a failure is
            ' neither logged nor raised. A failure before the semaphore exists, or after it was
            ' seized, clears the stored licensing string and is logged, rethrowing when bReRaise
            ' is True.
            If oSem Is Nothing OrElse oSem.IsSeized Then
                If Not oRENLETECProperties Is Nothing Then
                    oRENLETECProperties.LicensingString(oDb) = ""
                End If

                LogToAcitvityLog(Err.Description)
                ACIErrorString.LogError(Err.Number, athDefault, ascDefault, _
                                    "clsLicenseSync.UpdateFeatures", _
                                    Erl, Err.Description, bReRaise)
            End If
            UpdateFeatures = False
        Finally
            ' Runs on success, on failure and on the SkipActivation exit, so the lock is never
            ' left held.
            If Not oSem Is Nothing Then
                If oSem.IsSeized Then
                    oSem.Relinquish()
                End If
                oSem.Dispose()
                oSem = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the license client already reports the given site GUID (compared
    ''' ignoring case) and its activation checksum equals the one stored in the database. In every
    ''' other case it pulls a fresh activation and applies it, and still returns False.
    ''' </summary>
    Public Function VerifyFeatures(oDb As Galtarix.IKdoLib.KdoDatabase, oACINetClient As Galtarix.ACIS.Remote.ACINetClient, strSiteGuid As String) As Boolean
        Dim bActivated As Boolean = False

        Try
            Dim lChallenge As Integer
            Dim lResponse As Integer
            lChallenge = Me.GenerateChallenge()
            ' lResponse starts as the challenge and is handed to the client call. checkResponse
            ' then requires it to equal createResponse(challenge + length of the returned GUID),
            ' so the call must have replaced it. For example, challenge 100 with an empty GUID
            ' expects 242.
            lResponse = lChallenge

            Dim strExistingSiteGuid As String
            strExistingSiteGuid = Me.LicenseClient.GetCurrentRemoteSiteGuid(lResponse)
            checkResponse(lChallenge, lResponse, Len(strExistingSiteGuid), 0, 0)

            If StrComp(strExistingSiteGuid, strSiteGuid, vbTextCompare) = 0 Then
                ' connected to same server
                Dim lCurrentChecksum As Integer
                Dim lExpectedChecksum As Integer

                Dim oRENLETECProperties As New AcisRProperties
                lExpectedChecksum = oRENLETECProperties.LicenseActivationChecksum(oDb)
                lCurrentChecksum = Me.LicenseClient.GetActivationChecksum()

                If lCurrentChecksum = lExpectedChecksum Then
                    ' activation can be used
                    bActivated = True
                End If
            End If

            If Not bActivated Then
                ' we need to get activations from license server and compare them
                lChallenge = Me.GenerateChallenge()
                lResponse = lChallenge

                ' get activation for entire site (not volume)
                Dim strNewFeatureActivation As String
                strNewFeatureActivation = oACINetClient.GetFeatureActivation(lResponse)
                ' The expected response here also counts the length of the caller's site GUID, so
                ' both strings must match what the server used.
                checkResponse(lChallenge, lResponse, Len(strNewFeatureActivation), Len(strSiteGuid), 0)

                ' this sets the product settings based on current activations
                UpdateFeatures(oDb, strNewFeatureActivation, True)
            End If

            Return bActivated

        Catch
            LogToAcitvityLog(Err.Description)
            ACIErrorString.LogError(Err.Number, athDefault, ascDefault, _
                                "clsLicenseSync.VerifyFeatures", _
                                Erl, Err.Description)

            VerifyFeatures = False
        End Try
    End Function

    ''' <summary>
    ''' Runs a three-step exchange under an exclusive database semaphore. It reads the local volume
    ''' activation, sends it to the server (or to the site at strUrl) to get a new activation, then
    ''' applies that activation locally. Each hop is checked with checkResponse.
    ''' </summary>
    Public Function SynchronizeVolume(oDb As Galtarix.IKdoLib.KdoDatabase, oACINetClient As Galtarix.ACIS.Remote.ACINetClient, _
                                        Optional bRaise As Boolean = False, Optional bSupressServerError As Boolean = False, _
                                        Optional strUrl As String = "") As Boolean
        Dim lChallenge As Integer
        Dim lResponse As Integer
        Dim strActivatedPorts As String
        Dim strActivation As String
        Dim strNewActivation As String

        Dim oSem As Galtarix.IKdoLib.KdoSemaphore = Nothing

        Try
            ' Resetting the cache forces HasEnterpriseLicense to query the client again on every
            ' synchronisation.
            m_bEnterpriseLicense = False
            ' assume don't have enterprise license
            m_bEnterpriseLicense = Me.HasEnterpriseLicense()

            ' we need to guarantee that only one skystream web site is calling SynchronizeVolume at a time
            oSem = oDb.GetSemaphore(Galtarix.IKdoLib.SemaphoreType.kdoExclusiveNoShare, 0)
            ' Retries SEM_RETRY_COUNT times, waiting SEM_RETRY_DELAY between tries. If the
            ' semaphore cannot be seized, control goes to Catch with the semaphore not seized.
            oSem.Seize(True, SEM_RETRY_COUNT, SEM_RETRY_DELAY)

            lChallenge = Me.GenerateChallenge()
            lResponse = lChallenge
            If Len(strUrl) = 0 Then
                strActivatedPorts = Me.LicenseClient.GetCurrentVolumeActivation(lResponse)
            Else
                ' When a target URL is given, the activation is read without the license check
                ' used on the normal path.
                strActivatedPorts = Me.LicenseClient.GetCurrentVolumeActivationWithoutVerifyingLicense(lResponse)
            End If
            checkResponse(lChallenge, lResponse, Len(strActivatedPorts), 0, 0)

            strActivation = Me.LicenseClient.GetLastVolumeActivation()

            lChallenge = Me.GenerateChallenge()
            lResponse = lChallenge
            If Len(strUrl) = 0 Then
                strNewActivation = oACINetClient.UseVolumeActivations(strActivation, strActivatedPorts, lResponse)
            Else
                ' strActivatedPorts is encrypted and has ^ prepended to it. Do not decrypt it and send it to the other site.
                strActivatedPorts = "^" & strActivatedPorts
                strNewActivation = oACINetClient.UseVolumeActivationsAtNewSite(strUrl, strActivation, strActivatedPorts, lResponse)
            End If
            checkResponse(lChallenge, lResponse, Len(strActivatedPorts), Len(strNewActivation), 0)

            ' now apply activation to local server
            lChallenge = Me.GenerateChallenge()
            ' The local apply uses the date-based client response, matching UpdateFeatures and
            ' ResetLic.
            lResponse = Me.createClientResponse(lChallenge)

            Me.LicenseClient.SetVolumeActivation(strNewActivation, lChallenge, lResponse)

            oSem.Relinquish()
            ACIServer.ACIGlobal.ReleaseComObject(oSem)
            ' Clearing oSem after an explicit release stops the Finally block from releasing it a
            ' second time.
            oSem = Nothing

            SynchronizeVolume = True

        Catch
            If Not bSupressServerError Then
                LogToAcitvityLog(Err.Description)
                ' don't log error if license is not seized at all. This means the client did not go 
                ' through the synchronization process because server came down
                If oSem Is Nothing OrElse (oSem.IsSeized) Then
                    ACIErrorString.LogError(Err.Number, 0, 0, _
                                    "clsLicenseSync.SynchronizeVolume ", _
                                    Erl, Err.Description, bRaise)
                End If
            Else
                ' never raise error if server cannot be contacted. We want clients to run until license expires even if server goes down
                ACIErrorString.LogError(Err.Number, 0, 0, _
                                "clsLicenseSync.SynchronizeVolume ", _
                                Erl, Err.Description, False)
            End If

            SynchronizeVolume = False
        Finally
            ' Releases the semaphore only when an error left it seized. The success path has
            ' already set oSem to Nothing.
            If Not oSem Is Nothing Then

                If (oSem.IsSeized) Then
                    oSem.Relinquish()
                    ACIServer.ACIGlobal.ReleaseComObject(oSem)
                End If

                oSem = Nothing
            End If
        End Try

    End Function

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Sub checkResponse(lChallenge As Integer, lResponse As Integer, lActivationLength1 As Integer, lActivationLength2 As Integer, lActivationLength3 As Integer)
        Dim lCheck As Integer
        Dim lResCheck As Integer

        ' The expected value covers the challenge plus up to three string lengths; callers pass 0
        ' for any length they do not use.
        lResCheck = lChallenge + lActivationLength1 + lActivationLength2 + lActivationLength3

        lCheck = createResponse(lResCheck)

        ' A mismatch raises error 31277, with the challenge, received response and expected value
        ' in the message. The error goes to the caller's Catch block.
        If lCheck <> lResponse Then
            'raise error
            Err.Raise(31277, "clsLicenseSync.CheckResponse", "[" & 31277 & "]AciCLic: " & _
                                        My.Resources.ResourceManager.GetString("str" & 31277) & _
                                        " (" & lChallenge & " " & lResponse & " " & lCheck & ")")
        End If
    End Sub

    ''' <summary>
    ''' Maps a challenge to a response by integer arithmetic, truncating toward zero. For example,
    ''' 100 gives (100*18 - 100) / (3*2 + 1) = 1700/7, which truncates to 242. The denominator is at
    ''' least 1, so division by zero cannot occur.
    ''' </summary>
    Friend Function createResponse(lChallenge As Integer) As Integer
        Dim lTemp As Integer
        'challenge between 0 and 98999
        'this puts challenge back into above range for basic hash funcs
        lChallenge = lChallenge Mod 99000

        lTemp = CInt(Fix(((lChallenge * (lChallenge Mod 41)) - (lChallenge Mod 931)) / CDbl((lChallenge Mod 97) * (lChallenge Mod 7) + 1)))
        createResponse = lTemp
    End Function

    ''' <summary>
    ''' Adds the current year, month and day to the challenge before hashing, so the response
    ''' changes from one day to the next.
    ''' </summary>
    Friend Function createClientResponse(lChallenge As Integer) As Integer
        Dim oDateTime As DateTime
        oDateTime = Now
        Dim lResChallenge As Integer
        ' this could happen on Japanese machines, under Windows2000 at least.
        'Now returns a wrong date in the range January 1-10, 1901-1910
        If TypeOf System.Globalization.CultureInfo.CurrentCulture.Calendar Is System.Globalization.JapaneseCalendar Then
            lResChallenge = lChallenge + oDateTime.Year + oDateTime.Month + oDateTime.Day
        Else
            lResChallenge = lChallenge + Year(oDateTime) + Month(oDateTime) + oDateTime.Day
        End If
        Return createResponse(lResChallenge)
    End Function

    ''' <summary>
    ''' The check counts as passing when CheckFeatureLicense for feature 15 returns without
    ''' throwing. Any exception makes this return False and leaves the cache unchanged.
    ''' </summary>
    Public Function HasEnterpriseLicense() As Boolean
        Try
            Dim lCount As Integer
            lCount = 0
            If Not m_bEnterpriseLicense Then
                Me.LicenseClient.CheckFeatureLicense(15, lCount)
            End If

            m_bEnterpriseLicense = True
            HasEnterpriseLicense = True
        Catch
            HasEnterpriseLicense = False
        End Try
    End Function

    Public Function HasVolumeActivation() As Boolean
        ' True when the client holds a non-empty last volume activation string.
        Return Len(Me.LicenseClient.GetLastVolumeActivation()) > 0
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The license client is released only on the first explicit Dispose. A call with disposing
        ' False just marks the instance as disposed.
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me.m_oLicenseClient Is Nothing Then
                    Me.m_oLicenseClient.ClientDispose()
                    Me.m_oLicenseClient = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' This code added by Visual Basic to correctly implement the disposable pattern.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
