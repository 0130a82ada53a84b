Imports System.Runtime.InteropServices
Imports Galtarix.Capture.ACWFLib.ACWFLibGlobals
Imports System.Runtime.CompilerServices

Imports Galtarix.Capture.SDK.Workflow
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.ACIS.ACISConfiguration

''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/Class/*'/ >
Public Class ACWorkflowSites
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites, IDisposable

    ''' <summary>
    ''' The index map is keyed "1", "2"... in AcisCSite row order. The GUID map uses the lower-case
    ''' GUID, and the name map uses the lower-case name.
    ''' </summary>
    Private m_oIndexedColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite)
    Private m_oGUIDColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite)
    Private m_oNameColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowSite)
    Private m_oBatchDatabase As IKdoLib.KdoDatabase
    Private m_oACSystemDatabase As IKdoLib.KdoDatabase
    Private m_oAciAdConfig As AcisProfileManager
    Private m_oCentralSite As ACWorkflowSite
    Private m_oOriginalSite As ACWorkflowSite
    Private m_oCurrentSite As ACWorkflowSite


    Private m_nRescanLocation As Short
    Private m_bRecalled As Boolean
    Private m_bInitialized As Boolean
    ''' <summary>
    ''' Held as text because it is passed as text to the rescan override lookup and to the
    ''' qryBatchDef_FromID parameter.
    ''' </summary>
    Private m_lBatchDefID As String
    ''' <summary>
    ''' Loaded on the first CreateWorkflowSite call; an empty value means it has not been read yet.
    ''' </summary>
    Private m_strOrigCentralSiteGUID As String
    Private Const THIS_FILE As String = "ACWorkflowSites.vb"

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/Default_New/*'/ >
    Public Sub New()
        MyBase.New()

    End Sub
    '    ' Build this object based primarily upon data contained within tables owned by Galtarix Capture.
    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/Init/*'/ >
    Friend Sub Init(ByRef oBatchDatabase As IKdoLib.KdoDatabase, ByRef oACSystemDatabase As KdoDatabase, ByRef oAciAdCfg As AcisProfileManager, ByVal lBatchDefID As Integer, ByVal nRescanLocation As Short, ByVal strCreationSiteGUID As String, ByVal strCreationSiteName As String, ByVal bRecalled As Boolean)

        ' Order matters here. The databases must be set before any CreateWorkflowSite call, and
        ' the central site must exist before the creation site is built, or CreateWorkflowSite
        ' raises 12005.
        m_oBatchDatabase = oBatchDatabase
        m_oACSystemDatabase = oACSystemDatabase
        m_oAciAdConfig = oAciAdCfg
        m_nRescanLocation = nRescanLocation
        m_bRecalled = bRecalled
        m_lBatchDefID = lBatchDefID.ToString

        ' Get the current site
        Using oCommand As New KcCommand(m_oACSystemDatabase.GetNewCommand("procGetSiteInfo", IKdoLib.CommandType.kCmdStoredProcedure))
            Using oRS As New KcRecordset(oCommand.OpenRecordset)
                Dim strSiteGuid As String, strSiteName As String
                ' With no row, the current site stays Nothing. If there is also no primary central
                ' row, the central site is Nothing too and building the creation site raises.
                If Not oRS.EOF Then
                    strSiteGuid = oRS.FieldValueString("SiteGUID")
                    strSiteName = oRS.FieldValueString("SiteName")
                    m_oCurrentSite = New ACWorkflowSite(strSiteGUID.ToLower, strSiteName)
                End If
            End Using
        End Using

        ' Get the central site
        Using oCommand As New KcCommand(m_oACSystemDatabase.GetNewCommand("procGetPrimaryCentralSite", IKdoLib.CommandType.kCmdStoredProcedure))
            Using oRS As New KcRecordset(oCommand.OpenRecordset)
                ' With no primary central row, the current site object itself stands in as the
                ' central site. The creation site is built after this so that CreateWorkflowSite
                ' can compare against the central site.
                If (oRS.EOF) Then
                    'If the Acisproperty value is empty, then the default value is set to the current site.
                    m_oCentralSite = m_oCurrentSite
                Else
                    Dim strSiteName, strSiteGuid As String
                    strSiteName = oRS.FieldValueString("SiteName")
                    strSiteGuid = oRS.FieldValueString("SiteGUID").ToLower

                    m_oCentralSite = New ACWorkflowSite(strSiteGuid, strSiteName)
                End If
                ' create the creation site object and 
                ' set the property OriginalSite using that object.
                m_oOriginalSite = CreateWorkflowSite(strCreationSiteGUID.ToLower, strCreationSiteName)
            End Using
        End Using

    End Sub


    ' This method loads all sites available to getter from the site object store. 
    '   This must be called before any of the index properties of this object are used.
    Private Sub InternalInit()
        ' Lazy load. Item, ItemByGuid, Count and GetEnumerator call this before reading the
        ' collections.
        Dim strSQL As String

        ' If already done, then don't need to do it again. 
        If m_bInitialized Then
            Exit Sub
        End If

        strSQL = "SELECT SiteGUID, SiteName, DatabaseVersion FROM AcisCSite"

        Using oRS As New KcRecordset(m_oACSystemDatabase.OpenRecordset(strSQL))
            Dim lSitesIndex As Integer = 1
            Dim oSiteObj As ACWorkflowSite

            Do While Not oRS.EOF
                ' Each row goes through CreateWorkflowSite, so the row for the central site can
                ' reuse the central site object.
                oSiteObj = CreateWorkflowSite(oRS.FieldValueString("SiteGUID"), oRS.FieldValueString("SiteName"))

                m_oIndexedColl.Item(lSitesIndex.ToString) = oSiteObj
                ' A repeated GUID replaces the earlier entry.
                m_oGUIDColl.Item(oSiteObj.SiteGUID.ToString) = oSiteObj
                ' When names repeat, the first row wins. Later sites with that name are reachable
                ' only by GUID or index.
                If (m_oNameColl.ContainsKey(oSiteObj.Name.ToLower()) = False) Then
                    m_oNameColl.Item(oSiteObj.Name.ToLower()) = oSiteObj
                End If

                oRS.MoveNext()
                lSitesIndex = lSitesIndex + 1
            Loop
        End Using

        m_bInitialized = True
    End Sub
    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/Item/*'/ >
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.Item
        <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
        Get
            Dim oSiteObj As IACWorkflowSite = Nothing
            Dim strVarIndex As String

            ' Lookup order: site name, then the central, creation and current site names, then
            ' GUID, then index. For example, "2" returns the second row unless some site is named
            ' "2".
            InternalInit()

            strVarIndex = vntIndexKey.ToString().ToLower()

            ' First, look for the name of the site; then check to see if it is the central,
            '   batch creation, or current site; as they may not be in the indexed collection.
            If m_oNameColl.ContainsKey(strVarIndex) Then
                oSiteObj = m_oNameColl.Item(strVarIndex)
            End If

            ' The m_bInitialized flag should have not changed. 
            If oSiteObj Is Nothing Then
                ' The central, creation and current sites may be missing from AcisCSite, so they
                ' are matched here by name, ignoring case.
                If strVarIndex.Equals(CentralSite.Name, StringComparison.CurrentCultureIgnoreCase) Then
                    oSiteObj = CentralSite
                Else
                    If strVarIndex.Equals(BatchCreationSite.Name, StringComparison.CurrentCultureIgnoreCase) Then
                        oSiteObj = BatchCreationSite
                    Else
                        If strVarIndex.Equals(CurrentSite.Name, StringComparison.CurrentCultureIgnoreCase) Then
                            oSiteObj = CurrentSite
                        End If
                    End If
                End If
            End If
            ' Third, check to see if it is perhaps a SiteGUID passed to us (as we expect AC WF Routing object to do). 
            ' Use the ACWorkflowSites.ItemByGuid method.
            If oSiteObj Is Nothing Then
                ' Next check for the SiteGuid
                Try
                    ' ItemByGuid raises when nothing matches. The error is swallowed so the index
                    ' lookup can still run.
                    oSiteObj = ItemByGuid(strVarIndex)
                Catch
                End Try
            End If
            ' Fourth, look for the integer index.
            If oSiteObj Is Nothing Then
                If m_oIndexedColl.ContainsKey(strVarIndex) Then
                    oSiteObj = m_oIndexedColl.Item(strVarIndex)
                End If
            End If

            ' Raises ErrWFAgentBadNextSite (12006) instead of returning Nothing.
            If oSiteObj Is Nothing Then
                ' We've reached the end of the indexes; and it's still null; do something.
                Err.Raise(WFAgentErrorValues.ErrWFAgentBadNextSite, THIS_FILE, _
                          My.Resources.ResourceManager.GetString("str" & WFAgentErrorValues.ErrWFAgentBadNextSite))
            End If
            Item = oSiteObj
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/Count/*'/ >
    Public ReadOnly Property Count() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.Count
        Get
            InternalInit()
            Count = m_oIndexedColl.Values.Count
        End Get
    End Property

    ''' <summary>
    ''' Built so that the AC WorkflowAgent object can look at a known site in the site collection. 
    ''' </summary>
    Friend ReadOnly Property ItemByGuid(ByVal strSiteGuid As String) As IACWorkflowSite
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
        Get
            Dim strVarIndex As String
            Dim oSiteObj As IACWorkflowSite = Nothing
            InternalInit()

            ' Lower-cased to match the GUID map keys. A Nothing argument throws here.
            strVarIndex = strSiteGuid.ToLower()

            ' The first check is for the Galtarix GUID; if that obj has not yet been created,
            '   then check for central, batch creation, and current sites.

            Try
                ' A missing key throws KeyNotFoundException, which is caught so the special sites
                ' below can be checked.
                oSiteObj = m_oGUIDColl.Item(strVarIndex)
            Catch
            End Try

            ' m_bInitialized should NOT have changed from last check
            If oSiteObj Is Nothing Then
                If strVarIndex.Equals(CentralSite.SiteGUID, StringComparison.CurrentCultureIgnoreCase) Then
                    oSiteObj = CentralSite
                ElseIf strVarIndex.Equals(BatchCreationSite.SiteGUID, StringComparison.CurrentCultureIgnoreCase) Then
                    oSiteObj = BatchCreationSite
                ElseIf strVarIndex.Equals(CurrentSite.SiteGUID, StringComparison.CurrentCultureIgnoreCase) Then
                    oSiteObj = CurrentSite
                End If
            End If
            If oSiteObj Is Nothing Then
                ' We've reached the end of the implementation; so don't know how to find it; Log it as an Error.
                ' For this to fail, then it is potentially a bug.
                Err.Raise(WFAgentErrorValues.ErrWFAgentBadNextSite, THIS_FILE, _
                          My.Resources.ResourceManager.GetString("str" & WFAgentErrorValues.ErrWFAgentBadNextSite.ToString("D")))
            End If
            ItemByGuid = oSiteObj
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/GetEnumerator/*'/' >
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        InternalInit()
        Return CType(m_oIndexedColl.Values.GetEnumerator(), System.Collections.IEnumerator)
    End Function

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/CentralSite/*'/ >
    Public ReadOnly Property CentralSite() As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.CentralSite
        Get
            CentralSite = m_oCentralSite
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/BatchCreationSite/*'/ >
    Public ReadOnly Property BatchCreationSite() As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.BatchCreationSite
        Get
            BatchCreationSite = m_oOriginalSite
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/CurrentSite/*'/ >
    Public ReadOnly Property CurrentSite() As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.CurrentSite
        Get
            CurrentSite = m_oCurrentSite
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSites/RescanSite/*'/ >
    Public ReadOnly Property RescanSite() As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSites.RescanSite
        Get
            Dim oRescanSite As Galtarix.Capture.SDK.Workflow.IACWorkflowSite = Nothing
            Dim strRescanSite As String = String.Empty

            Try

                ' The override is considered only when the batch was created at the central site.
                ' The GUID comparison ignores case.
                If String.Compare(m_oOriginalSite.SiteGUID, Me.CentralSite.SiteGUID, True) = 0 Then

                    'Getting the ACISProperty
                    If (m_oAciAdConfig.GetRescanSiteOverride(m_lBatchDefID, strRescanSite)) Then

                        ' Resolved through Item, so the override may be a name, GUID or index. An
                        ' unknown value raises, and that is logged below; the location rules then
                        ' apply.
                        oRescanSite = Me(strRescanSite)

                    End If

                    ' Alternate Rescan site defined for the batch
                End If
            Catch ex As Exception
                ' Failures are logged rather than raised, so the getter goes on to the location
                ' rules.
                LogErrorToCaptureLog(String.Empty, 0, 0, 12011, 0, 0, _
                        ex.Message, strRescanSite, String.Empty)
            End Try

            If oRescanSite IsNot Nothing Then
                RescanSite = oRescanSite
            Else

                ' 0 means the creation site, or the central site when the batch was recalled. 1
                ' means central, 2 means current, and any other value means central.
                Select Case m_nRescanLocation
                    Case 0
                        If m_bRecalled Then
                            RescanSite = CentralSite
                        Else
                            RescanSite = BatchCreationSite
                        End If

                    Case 1
                        RescanSite = CentralSite

                    Case 2
                        RescanSite = CurrentSite

                    Case Else
                        RescanSite = CentralSite

                End Select
            End If
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose

        ' A second Dispose call returns without doing anything.
        If m_bDisposedValue Then Return

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If m_bDisposedValue Then Return

        If disposing Then
            ' Managed code cleanup code here, while managed refs still valid
        End If

        ' Unmanaged cleanup code here

        If m_oIndexedColl IsNot Nothing Then
            m_oIndexedColl.Clear()
            m_oIndexedColl = Nothing
        End If

        If m_oGUIDColl IsNot Nothing Then
            m_oGUIDColl.Clear()
            m_oGUIDColl = Nothing
        End If

        If m_oNameColl IsNot Nothing Then
            m_oNameColl.Clear()
            m_oNameColl = Nothing
        End If

        ' The database references are dropped but not closed here; only the profile manager is
        ' disposed.
        m_oACSystemDatabase = Nothing
        m_oBatchDatabase = Nothing

        If m_oAciAdConfig IsNot Nothing Then
            m_oAciAdConfig.Dispose()
            m_oAciAdConfig = Nothing
        End If

        m_bDisposedValue = True
    End Sub

    ''' <summary>
    ''' Logic for creating the different types of workflow site objects
    ''' </summary>
    ''' <param name="strSiteGuid">The site GUID for the new site</param>
    ''' <param name="strSiteName">The site name</param>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
    Friend Function CreateWorkflowSite(ByRef strSiteGuid As String, ByRef strSiteName As String) As ACWorkflowSite
        ' The batch definition's site GUID is queried once and cached. If the query yields an
        ' empty string, it is queried again on every call.
        If (Len(m_strOrigCentralSiteGUID) = 0) Then
            Using oCommand As New KcCommand(m_oBatchDatabase.GetNewCommand("qryBatchDef_FromID", IKdoLib.CommandType.kCmdStoredProcedure))
                Using oParam As New KcParameter(oCommand.AddParameter("BatchDefID", m_lBatchDefID))
                    Using oRS As New KcRecordset(oCommand.OpenRecordset)
                        m_strOrigCentralSiteGUID = oRS.FieldValueString("SiteGUID")
                    End Using
                End Using
            End Using
        End If

        ' Requires the central site, so Init must set it before any site is created through this
        ' method.
        If (m_oCentralSite Is Nothing) Then
            ' This is serious -- this is an internal error. 
            Err.Raise(WFAgentErrorValues.ErrWFAgentObsoleteProcedureCall, , "Internal error. Must create central site object first.")
        End If
        ' Returns the shared central object only when this station is the central site and the
        ' GUID equals the batch definition's site. Otherwise a new object is returned on each
        ' call, so two calls with the same GUID give distinct objects.
        If (m_oCentralSite.SiteGUID.Equals(m_oCurrentSite.SiteGUID, StringComparison.CurrentCultureIgnoreCase) _
                And m_strOrigCentralSiteGUID.Equals(strSiteGuid, StringComparison.CurrentCultureIgnoreCase)) Then
            ' implies that the site is both...
            Return m_oCentralSite
        Else
            ' define a new object...
            Return New ACWorkflowSite(strSiteGuid, strSiteName)
        End If
    End Function

#Region "IDisposable Support"
    Private m_bDisposedValue As Boolean 'To detect redundant calls

#End Region
End Class
