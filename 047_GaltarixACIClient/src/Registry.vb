' Reads and writes machine-wide settings under HKEY_LOCAL_MACHINE for the remote synchronization
' agent, and reaches installation paths through one lazily created AscentInfo object.
' DSRegistryLocation resolves the settings key path once and caches it in m_strDSRegistryLocation.
' GetDistScanRegistryKey, SetDistScanRegistryKey and ClearRemoteSiteRegSettings all read that
' cache, and ClearRemoteSiteRegSettings also rewrites it. The write and delete paths catch their
' errors and send them to ACIErrorString.LogError, while GetDistScanRegistryKey and
' ACIServerRegistryExist let exceptions propagate.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Strings
Imports System.Security
Imports System
Imports Galtarix.RENLETEC.Configuration
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Imports Microsoft.Win32

'''<Summary>
''' Methods for Operations with KDO Registry for Windows 2000 and NT 4.0
'''</Summary>
Friend Module Registry

    
    Public Const absDSRegistryLocation As String = "Software\Galtarix Image Products\ACIS Remote Synchronization Agent"
    Public Const absACIServerRegistry As String = "Software\Microsoft\Windows\CurrentVersion\App Paths\ACIServer"

    ''' <summary>
    ''' Error number that AscentRegKeyGet treats as a missing setting: it returns an empty string
    ''' for it instead of logging.
    ''' </summary>
    Private Const kfxFILE_NOT_FOUND As Short = 2

    ''' <summary>
    ''' Cached settings key path. It starts as Nothing, which Len reports as 0, so the first read of
    ''' DSRegistryLocation probes the registry.
    ''' </summary>
    Private m_strDSRegistryLocation As String
    ''' <summary>
    ''' Resolves the settings key once and caches it. The "4.0" subkey is preferred when it exists,
    ''' otherwise the base key is used. When neither exists the base key path is returned uncached.
    ''' </summary>
    Private ReadOnly Property DSRegistryLocation() As String
        Get
            If Len(m_strDSRegistryLocation) = 0 Then
                m_strDSRegistryLocation = absDSRegistryLocation + "\" + "4.0"
                Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(m_strDSRegistryLocation)
                    If Not oKey Is Nothing Then
                        Return m_strDSRegistryLocation
                    End If
                End Using
                m_strDSRegistryLocation = absDSRegistryLocation
                Using oBaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(m_strDSRegistryLocation)
                    If Not oBaseKey Is Nothing Then
                        Return m_strDSRegistryLocation
                    End If
                End Using
                ' Emptying the cache makes every later call probe both keys again, so a key
                ' created after this point is still found.
                m_strDSRegistryLocation = ""
            Else
                Return m_strDSRegistryLocation
            End If

            Return absDSRegistryLocation

        End Get
    End Property
      
    Private m_oAscentInfo As AscentInfo
    Public ReadOnly Property AscentInfo() As AscentInfo
        Get
            ' Created on first use and then shared by AscentRegKeyGet and the three path getters
            ' below.
            If m_oAscentInfo Is Nothing Then
                m_oAscentInfo = New AscentInfo
            End If
            Return m_oAscentInfo
        End Get
    End Property
    Public Function AscentRegKeyGet(ByVal strRegEntry As String) As String
        Try
            ' The setting is asked for first with the flag True, and again with False only when
            ' that yields an empty string; AscentInfo decides what the flag means.
            Dim bValue As Boolean = True
            Dim strValue As String = CStr(AscentInfo.GetRegistrySetting(strRegEntry, "", bValue))
            If strValue = "" Then
                strValue = CStr(AscentInfo.GetRegistrySetting(strRegEntry, "", Not bValue))
            End If
            Return strValue

        Catch ex As Exception
            ' Err.Number holds the code of the caught exception. Code 2 returns empty without
            ' logging, and any other code is logged and then also yields empty through the final
            ' Return.
            If Err.Number = kfxFILE_NOT_FOUND Then
                Return ""
            End If
            ACIErrorString.LogError(Err.Number, 0, 0,
                   "Registry.AscentRegKeyGet", 0, Err.Description, True)
        End Try

        Return ""

    End Function

    

    Public Function GetAscentLocalPath() As String
        ' Each path getter passes the AscentInfo value through ACIFileHelper.PathFix, so callers
        ' receive PathFix's result rather than the raw value.
        GetAscentLocalPath = Galtarix.ACIServer.ACIFileHelper.PathFix(AscentInfo.LocalPath)
    End Function

    Public Function GetLocalAscentExePath() As String
        GetLocalAscentExePath = Galtarix.ACIServer.ACIFileHelper.PathFix(AscentInfo.ExePath)
    End Function

    Public Function GetAscentDefaultPath() As String
        GetAscentDefaultPath = Galtarix.ACIServer.ACIFileHelper.PathFix(AscentInfo.ServerPath)
    End Function

    ' strKey Possible value: "CentralSiteGUID" , "CentralUsesAuthenticationFlag" ,
    ' "CentralServerName", "CentralSiteName" , "CentralSiteURL", "CentralLocalizationDLLName"
    ' New ACIS PN Agent Key and Value pair
    ' REG_SZ NetworkServerName=<NetworkServerName>
    ' REG_SZ PNAgentServerName=<PNAgentServerName>
    ' REG_DWORD NetworkSharePollingTimer=<PollingTimerInMinutes>
    Public Function GetDistScanRegistryKey(ByRef strKey As String) As String

        ' A missing settings key yields an empty string, but exceptions from opening the key or
        ' reading the value are not caught here.
        Using mregKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Galtarix.ACIClient.Registry.DSRegistryLocation)

            If Not mregKey Is Nothing Then
                GetDistScanRegistryKey = CStr(mregKey.GetValue(strKey))
            Else
                GetDistScanRegistryKey = ""
            End If

        End Using

    End Function

    Public Sub SetDistScanRegistryKey(ByVal strKey As String, ByVal strVal As String)
        Try
            ' The key is opened writable but not created. If DSRegistryLocation does not exist,
            ' OpenSubKey returns Nothing, SetValue fails, and the error is logged instead of a
            ' value being written.
            Using mregKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Galtarix.ACIClient.Registry.DSRegistryLocation, True)
                mregKey.SetValue(strKey, strVal)
            End Using
        Catch ex As Exception

            ACIErrorString.LogError(Err.Number, 0, 0,
                    "Registry.SetDistScanRegistryKey", 0, Err.Description, True)

        End Try
    End Sub

    Public Function ACIServerRegistryExist() As Boolean

        Using mregKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Galtarix.ACIClient.Registry.absACIServerRegistry)
            ' Only the presence of the App Paths key matters; no values under it are read.
            ACIServerRegistryExist = Not (mregKey Is Nothing)

        End Using

    End Function

    Public Sub ClearRemoteSiteRegSettings()
        Try

            ' Reading DSRegistryLocation here also fills the cache that the next check compares
            ' against. DeleteSubKeyTree throws when the key is absent, so in that case the rest is
            ' skipped and the error goes to the log.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Galtarix.ACIClient.Registry.DSRegistryLocation)

            If Galtarix.ACIClient.Registry.m_strDSRegistryLocation = absDSRegistryLocation + "\" + "4.0" Then ' backward compatible for ACS V4.0
                ' Resetting the cache to the base path makes DSRegistryLocation return the base
                ' key, so the second delete removes the older layout's root as well. The cache
                ' then keeps the base path for later calls.
                Galtarix.ACIClient.Registry.m_strDSRegistryLocation = Galtarix.ACIClient.Registry.absDSRegistryLocation
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Galtarix.ACIClient.Registry.DSRegistryLocation)
            End If

        Catch ex As Exception

            ACIErrorString.LogError(Err.Number, 0, 0,
                             "Registry.clearRemoteSiteRegSettings", Erl, Err.Description, False)

        End Try
    End Sub
  

End Module
