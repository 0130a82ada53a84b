' Holds the workflow central sites, indexed by both name and GUID, for lookups through the SDK
' interface. The sites come either from the system database, via InternalInit, or from a single
' primary site, via InternalInitPrimaryOnly. Only the first of the two calls on an instance fills
' the maps. Item, Count and enumeration read the name map, and ItemByGuid reads the GUID map.
' Dispose empties both maps and drops them, so every later lookup fails.
Imports System.Collections.Generic
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

Public Class ACWorkflowCentralSites
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowCentralSites

    ''' <summary>
    ''' Both maps are filled together and share each site object; their keys are compared
    ''' case-sensitively.
    ''' </summary>
    Private m_oColKeyedByName As Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite) = New Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite)
    Private m_oColKeyedByGuid As Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite) = New Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite)

    Private m_bInitialized As Boolean = False

    ''' <summary>
    ''' Loads one site per recordset row; the rows include the primary site.
    ''' </summary>
    Friend Sub InternalInit(ByVal oACSystemDB As IKdoDatabase)
        Dim oSite As Galtarix.Capture.SDK.Workflow.IACWorkflowSite
        Dim strSiteName As String
        Dim strSiteGuid As String

        If (m_bInitialized = False) Then
            'The Central Site collection includes the Primary Site
            Using oSelCentralSites As New KcCommand(oACSystemDB.GetNewCommand("procSelectAcisRCentralSite"))
                Using oRS As New KcRecordset(oSelCentralSites.OpenRecordset())
                    Do While Not oRS.EOF()
                        strSiteName = oRS.FieldValueString("SiteName")
                        strSiteGuid = oRS.FieldValueString("SiteGUID")

                        oSite = New ACWorkflowSite(strSiteGuid, strSiteName)

                        ' A repeated name or GUID overwrites the earlier entry, so the two maps
                        ' can end up with different counts.
                        m_oColKeyedByName(strSiteName) = oSite
                        m_oColKeyedByGuid(strSiteGuid) = oSite

                        oRS.MoveNext()
                    Loop
                End Using
            End Using
        End If

        ' Set even when loading was skipped, and it blocks InternalInitPrimaryOnly afterwards.
        m_bInitialized = True
    End Sub

    Friend Sub InternalInitPrimaryOnly(ByVal oPrimarySite As ACWorkflowSite)
        Dim strSiteName As String
        Dim strSiteGuid As String

        ' After any earlier init, the given primary site is ignored.
        If (m_bInitialized) Then
            Return
        End If

        strSiteName = oPrimarySite.Name
        strSiteGuid = oPrimarySite.SiteGUID

        m_oColKeyedByName(strSiteName) = oPrimarySite
        m_oColKeyedByGuid(strSiteGuid) = oPrimarySite

        m_bInitialized = True
    End Sub

    Public ReadOnly Property Item(ByVal vntIndexKey) As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowCentralSites.Item
        Get
            ' The key is converted with ToString, so an integer 3 looks up the site named "3"; an
            ' unknown name throws KeyNotFoundException.
            Item = m_oColKeyedByName.Item(vntIndexKey.ToString)
        End Get
    End Property

    Friend ReadOnly Property ItemByGuid(ByVal strSiteGuid As String) As Galtarix.Capture.SDK.Workflow.IACWorkflowSite
        Get
            ItemByGuid = m_oColKeyedByGuid.Item(strSiteGuid)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowCentralSites.Count
        Get
            ' The count comes from the name map, so two sites that share a name count once.
            Count = m_oColKeyedByName.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = m_oColKeyedByName.Values.GetEnumerator()
    End Function

#Region "IDisposable Support"

    Private m_bDisposedValue As Boolean = False

    ' To detect redundant calls
    ' IDisposable
    Public Sub Dispose() _
        Implements Galtarix.Capture.SDK.Workflow.IACWorkflowCentralSites.Dispose
        If Not m_bDisposedValue Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_bDisposedValue Then
            If disposing Then
                ' Dispose other managed resources
            End If

            If (m_oColKeyedByName IsNot Nothing) Then
                m_oColKeyedByName.Clear()
                m_oColKeyedByName = Nothing
            End If
            If (m_oColKeyedByGuid IsNot Nothing) Then
                m_oColKeyedByGuid.Clear()
                m_oColKeyedByGuid = Nothing
            End If
        End If
        ' Once the maps are Nothing, Item, Count and GetEnumerator throw.
        m_bDisposedValue = True
    End Sub

#End Region

End Class
