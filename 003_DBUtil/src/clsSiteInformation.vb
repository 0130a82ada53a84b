Imports System.IO
Imports Galtarix.RENLETEC.Configuration

''' <summary>
''' Site identity kept in Site.tmp under the server path as three lines: ID, name and GUID.
''' </summary>
Friend Class clsSiteInformation
    Private m_nSiteID As Integer
    Private m_strSiteName As String
    Private m_strSiteGuid As String

    ' Save site information to the Site.tmp file.
    Public Sub Save()
        ' A quoted name may contain spaces. For example, /sitename:"Main Site" gives Main Site,
        ' and -sitename=North gives North.
        Dim m = System.Text.RegularExpressions.Regex.Match( _
                        Command(), "[-/]sitename[:=](""(?<name>.*?)""|(?<name>\S*))", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim mID = System.Text.RegularExpressions.Regex.Match( _
                        Command(), "[-/]siteid[:=]""?(?<id>\d+)""?", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' Nothing is written unless both ID and name are given. The GUID is optional and is saved
        ' as an empty line when absent.
        If (mID.Success AndAlso m.Success) Then
            ' The pattern allows only digits, but CInt throws when there are more digits than an
            ' Integer holds.
            m_nSiteID = CInt(mID.Groups("id").Value)
            m_strSiteName = m.Groups("name").Value

            ' Extract the SiteGUID
            Dim mGUID = System.Text.RegularExpressions.Regex.Match( _
                        Command(), "[-/]siteguid[:=]""?(?<guid>[0-9a-f\-]*)""?", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            m_strSiteGuid = mGUID.Groups("guid").Value

            Using w = New StreamWriter(Filename)
                w.WriteLine(m_nSiteID)
                w.WriteLine(m_strSiteName)

                ' Write SiteGuid to Site.tmp
                w.WriteLine(m_strSiteGuid)
            End Using
        End If
    End Sub

    ' Retrieve site information from the Site.tmp file (if any)
    Public Sub New()
        ' With no file, the ID stays 0 and the name and GUID stay Nothing. A missing third line
        ' leaves the GUID Nothing.
        If File.Exists(Filename) Then
            Using r = New StreamReader(Filename)
                m_nSiteID = CInt(r.ReadLine())
                m_strSiteName = r.ReadLine()
                m_strSiteGuid = r.ReadLine()
            End Using
        End If
    End Sub

    ' The site ID, as passed in on the command line
    Public ReadOnly Property SiteID() As Integer
        Get
            Return m_nSiteID
        End Get
    End Property

    ' The name of the site originally retreived from the Site table,
    ' and passed in on the command line as a hint.
    Public ReadOnly Property SiteName() As String
        Get
            Return m_strSiteName
        End Get
    End Property

    Public ReadOnly Property SiteGuid() As String
        Get
            Return m_strSiteGuid
        End Get
    End Property

    Public Sub CleanUp()
        ' File.Delete does nothing if the file is already gone.
        File.Delete(Filename)
    End Sub

    Private ReadOnly Property Filename() As String
        Get
            Return AscentInfo.ServerPath & "\Site.tmp"
        End Get
    End Property

End Class
