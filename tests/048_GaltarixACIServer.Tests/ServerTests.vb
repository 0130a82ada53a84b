Imports System.IO
Imports Galtarix.ACIServer
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' The central site's server on the system database of a server folder that the registry names (HKCU ServerPath).
Public Class ServerTests
    Implements IDisposable

    Private ReadOnly m_strServer As String = Path.Combine(Path.GetTempPath(), "aciserver-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strUpload As String
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_oPreviousExe As Object = AscentInfo.GetRegistrySetting("ExePath", Nothing, False)
    Private ReadOnly m_oDatabase As KdoDatabase

    Public Sub New()
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        ' The version checks read absdb.dll under ExePath: the stand-in beside the tests.
        AscentInfo.SetRegistrySetting("ExePath", AppDomain.CurrentDomain.BaseDirectory, False)
        m_oDatabase = New KdoDatabaseClass()
        m_oDatabase.Create()
        m_strUpload = Path.Combine(m_strServer, "Upload") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(m_strUpload)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oDatabase.Close()
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        If m_oPreviousExe Is Nothing Then Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, True)?.DeleteValue("ExePath", False) Else AscentInfo.SetRegistrySetting("ExePath", m_oPreviousExe, False)
        Directory.Delete(m_strServer, True)
    End Sub

    <Fact>
    Public Sub DoAction_OfAnUnknownAction_ReportsTheError()
        Using oServer As New Server()
            ' The error is logged, kept in ErrorMsg and raised to the caller.
            Dim oError As Exception = Assert.ThrowsAny(Of Exception)(Function() oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 3, m_strUpload))
            Assert.Equal(oError.Message, oServer.ErrorMsg)
            Assert.NotEqual("", oServer.ErrorMsg)
        End Using
    End Sub

    <Fact>
    Public Sub DoAction_ImportsTheAdminAuditStatistics()
        Using oConverter As New AcisDbXmlConverter()
            oConverter.ExportMLTrackingToXml("TID1", m_oDatabase, m_strUpload & "Tracking.xml")
        End Using
        Using oServer As New Server()
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 15, m_strUpload))
            Assert.Equal("", oServer.ErrorMsg)
            ' Without the uploaded file the import fails and the error reaches the caller.
            File.Delete(m_strUpload & "Tracking.xml")
            Assert.ThrowsAny(Of Exception)(Function() oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 15, m_strUpload))
            Assert.Contains("Tracking.xml", oServer.ErrorMsg)
        End Using
    End Sub
    ''' <summary>The batch properties that the remote site uploads with a batch (REC data).</summary>
    Private Sub WriteBatchProperties(ByVal nMajor As Integer, ByVal nMinor As Integer)
        File.WriteAllText(m_strUpload & "BatchProperties.XML",
            "<ACIProperties><REC><REC><Version>1</Version><AscentMajor>" & nMajor & "</AscentMajor><AscentMinor>" & nMinor & "</AscentMinor>" &
            "<BatchName>Monday</BatchName><Priority>5</Priority><Process>4</Process><PublishedProcessID>4</PublishedProcessID>" &
            "<RemoteDateFormat>yyyy-MM-dd</RemoteDateFormat><RemoteDecimalSymbol>.</RemoteDecimalSymbol><RemoteLocalizationID>1033</RemoteLocalizationID>" &
            "<RemoteTimeFormat>HH:mm:ss</RemoteTimeFormat><State>2</State><UploadedDateTime>2026-12-14 10:00:00</UploadedDateTime>" &
            "<BatchDefGUID>{BC1}</BatchDefGUID><NextSiteProcessUniqueID>Index</NextSiteProcessUniqueID><BatchDefSiteGUID>{R}</BatchDefSiteGUID>" &
            "</REC></REC></ACIProperties>")
    End Sub

    <Fact>
    Public Sub BeginInsertBatch_OfANewerVersion_IsRefused()
        WriteBatchProperties(AscentInfo.FileVersionMajor + 1, 0)
        Using oServer As New Server()
            Assert.ThrowsAny(Of Exception)(Function() oServer.BeginInsertBatch("TID1", "ST1", m_strUpload))
            Assert.Contains(CStr(AscentInfo.FileVersionMajor + 1) & ".0", oServer.ErrorMsg)
            Assert.Equal(0, oServer.ExternalBatchID)
        End Using
    End Sub
End Class
