' Loads, validates and saves the Document and Options tabs of the release setup form. The Init
' methods copy custom properties and links from m_oSetupData into the controls, or hand off to the
' New methods when m_oSetup.BreakLinks is set. The Verify methods return through bCancel and
' switch to the tab that holds a bad value. DocumentTabSave writes the controls back in the same
' string forms that DocumentTabInit parses. State is shared through form fields:
' m_lDocumentAttribute (filled by GetAllDocAttributes), the m_bSetToDirty and m_bAttrLinked flags,
' and m_strLCId, which runs parallel to the cboLifecycle items.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.ReleaseLib
Imports Galtarix.Documentum.ConnectorInterface
Imports System.Collections.Generic

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region "Release tab"

    ''' <summary>
    ''' Rebuilds the Document tab from the stored setup: the object type selection, the lksDocument
    ''' rows taken from "Document Links::" links, and the version and option flags. Any exception is
    ''' shown and logged but not rethrown, so the tab can be left filled only up to the failing
    ''' step.
    ''' </summary>
    Private Sub DocumentTabInit()

        Try
            'Reads the custom properties and initializes the controls on Document tab

            If m_oSetup.BreakLinks Then
                ' With broken links the tab is set up as new, and nothing else in this method
                ' runs.
                DocumentTabNew()
                Return
            End If

            'increase the height of TAPLinks, Windows SP issue
            Const TAPLINK_HEIGHT = 127
            lksDocument.Height = TAPLINK_HEIGHT

            ' The adapter is unwrapped to its ReleaseSetupData and wrapped in a fresh adapter for
            ' the link control. If m_oSetupData is not a ReleaseSetupDataAdapter, the cast throws
            ' and the outer Catch reports it.
            Dim oSetupData As ReleaseSetupData = CType(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            lksDocument.Init(New ReleaseSetupDataAdapter(oSetupData), False, False, True)
            ' Reset here, and set to True below only when some Document Links link has a source
            ' type other than TYPE_EMPTY.
            m_bAttrLinked = False

            'get document objects and select correct one
            GetDocumentObjects()
            ' The stored type name is compared to the combo items by exact, case-sensitive string
            ' match, and the first match is selected.
            Dim strDocType As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Object Type")
            Dim bDocTypeFound As Boolean
            bDocTypeFound = False
            For i As Short = 0 To cboObjectType.Items.Count - 1
                If cboObjectType.Items(i).ToString() = strDocType Then
                    cboObjectType.SelectedIndex = i
                    bDocTypeFound = True
                    Exit For
                End If
            Next

            ' Fallback when the saved type is not among the listed object types: warn, mark the
            ' setup dirty so the replacement gets saved, and switch to dm_document.
            If (Not bDocTypeFound) Then
                MessageBox.Show(String.Format(My.Resources.RES_MSG_LOST_DOCTYPE, strDocType), My.Resources.RELEASE_SCRIPT_NAME)
                m_bSetToDirty = True

                ' If dm_document is not listed either, the loop selects nothing and the combo
                ' keeps its current selection.
                strDocType = "dm_document"
                For i As Short = 0 To cboObjectType.Items.Count - 1
                    If cboObjectType.Items(i).ToString() = strDocType Then
                        cboObjectType.SelectedIndex = i
                        Exit For
                    End If
                Next

                'Add a link for document name, if there was a valid TAP link 
                Dim tapLink As Link
                ' The old type's document links are dropped, except the object_name link, which is
                ' kept but has its source cleared.
                For Each tapLink In m_oSetupData.Links
                    If tapLink.Destination.StartsWith("Document Links") Then
                        If tapLink.Destination.Contains("object_name") Then
                            tapLink.Source = String.Empty
                        Else
                            m_oSetupData.Links.Remove(tapLink.Destination)
                        End If
                    End If
                Next

                'get all the attributes for this document type
                GetAllDocAttributes(cboObjectType.Text)

                'set up the document links
                Dim strDocAttribute As String
                ' Adds one empty constant link per attribute of the new type, named "Document
                ' Links::" plus the plain attribute name.
                For Each strDocAttribute In m_lDocumentAttribute
                    m_oSetupData.Links.Add(String.Empty, KfxLinkSourceType.TYPE_CONSTANT, "Document Links::" & strDocAttribute)
                Next
            End If

            'Dynamic Object Type
            lksObjectType.oSetupData = CType(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            ' VB string equality treats Nothing and "" as equal, so both a missing and an empty
            ' property leave the box unchecked. DocumentTabSave writes "True" or String.Empty,
            ' matching this test.
            Dim strDynObjectType As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Dynamic Object Type Checked")
            If strDynObjectType = Nothing Then
                chkDynObjectType.CheckState = CheckState.Unchecked
                lksObjectType.Enabled = False
            Else
                chkDynObjectType.CheckState = CheckState.Checked
                lksObjectType.Enabled = True
                ' The source is taken from the stored link only when the control is still blank.
                ' If no "Object Type Links" link exists, the empty Catch leaves it blank, and
                ' DocumentTabVerify then rejects it.
                If lksObjectType.Source.Text = "" Then

                    Try
                        lksObjectType.Source.Text = m_oSetupData.Links.FixSource(m_oSetupData.Links("Object Type Links").Source, False)
                        lksObjectType.dataType = CInt(m_oSetupData.Links("Object Type Links").SourceType)
                    Catch
                    End Try

                End If
            End If

            'finally set all the doc attr to taplinks
            'get all attributes for selected type with no validaiton
            GetAllDocAttributes(cboObjectType.Text)
            ' The grid is rebuilt from scratch. Row 0 is always object_name* of string type,
            ' followed by one row per attribute in m_lDocumentAttribute order. The link loop below
            ' writes to Rows(0) on the assumption that object_name is there.
            lksDocument.RemoveAllRows()
            lksDocument.AddRow("object_name*", "", False, True)
            lksDocument.Rows(0).Source.AscentDataType = KfxIndexFieldType.TYPE_STRING
            lksDocument_Change()
            Dim strDocAttributesave As String
            For Each strDocAttributesave In m_lDocumentAttribute
                lksDocument.AddRow(strDocAttributesave, String.Empty, False, True)
            Next

            'get the links from actionitem
            Dim srcOut As Link
            ' Copies each stored document link into its row. For a destination of "Document
            ' Links::title*", strOutType becomes "title*" and strOut becomes "title". The row
            ' named "title" is found, renamed "title*", and given the link's source.
            For Each srcOut In m_oSetupData.Links
                If srcOut.Destination.StartsWith("Document Links") Then
                    If srcOut.SourceType <> KfxLinkSourceType.TYPE_EMPTY Then
                        m_bAttrLinked = True
                    End If
                    If srcOut.Destination.Contains("object_name") Then
                        lksDocument.Rows(0).Destination.DisplayName = "object_name*"
                        ' The grid shows the source after passing it through FixSource, while the
                        ' label shows the raw stored source.
                        lksDocument.Rows(0).SetSourceText(m_oSetupData.Links.FixSource(srcOut.Source, False))
                        lksDocument.Rows(0).Source.AscentDataType = srcOut.SourceType
                        lblDocObjName.Text = srcOut.Source
                    Else

                        Dim loc As Integer = srcOut.Destination.IndexOf("::") ' seems dangerous to me, if '::' is incorrectly added to second
                        Dim strOutType As String = srcOut.Destination.Substring(loc + 2)
                        Dim strOut As String
                        If strOutType.EndsWith("*") Then
                            strOut = strOutType.Remove(strOutType.Length - 1) ' trim asterisk
                        Else
                            strOut = strOutType
                        End If

                        'check if the doc attr exists. 
                        If m_lDocumentAttribute.Contains(strOut) Then 'first check without the asterisk 
                            Dim tlRow As TAPLinksRow = lksDocument.FindRowByDestinationDisplayName(strOut)
                            If strOut <> strOutType Then
                                tlRow.Destination.DisplayName = strOutType
                            End If
                            Dim strnewsource As String = m_oSetupData.Links.FixSource(srcOut.Source, False)
                            tlRow.SetSourceText(strnewsource)
                            tlRow.Source.AscentDataType = srcOut.SourceType
                            'seems unneeded
                            lksDocument_Change()

                        Else
                            ' The attribute no longer exists on the selected type, so its link is
                            ' dropped. A warning and the dirty flag follow only when the link had
                            ' a source, so empty links disappear silently.
                            m_oSetupData.Links.Remove(srcOut.Destination)
                            If Not String.IsNullOrEmpty(srcOut.Source) Then
                                m_bSetToDirty = True
                                MessageBox.Show(String.Format(My.Resources.RES_MSG_LOST_ATTRIBUTE, strOutType, strDocType), My.Resources.RELEASE_SCRIPT_NAME)
                            End If
                        End If

                    End If
                End If
            Next
            lksDocument.Refresh()
            ' Stays empty when no object_name link was found, and is then shown as "Untitled".
            If String.IsNullOrEmpty(lblDocObjName.Text) Then
                lblDocObjName.Text = "Untitled"
            End If
            'Allow Search in Cabinet
            Dim strAllowCAbinetSearch As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "CP_DOCUMENT_ALLOW_SEARCH_CABINET")
            ' Check boxes are stored as "1" for checked. DocumentTabSave writes CType(CheckState,
            ' String), which gives "0", "1" or "2"; any value other than "1" reads as unchecked.
            If strAllowCAbinetSearch = "1" Then
                chkAllowCabinetSeach.CheckState = CheckState.Checked
            Else
                chkAllowCabinetSeach.CheckState = CheckState.Unchecked
            End If

            'Allow Duplicate Documents
            Dim strAllowDupDoc As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Allow Dup Docs")
            If strAllowDupDoc = "1" Then
                chkDupDocs.CheckState = CheckState.Checked
            Else
                chkDupDocs.CheckState = CheckState.Unchecked
            End If
            ' The handler is called directly because setting CheckState raises CheckStateChanged
            ' only when the value actually changes, and the dependent controls still need to be
            ' enabled or disabled.
            chkDupDocs_CheckStateChanged(chkDupDocs, New System.EventArgs())

            ' Version options are read only when duplicates are not allowed. Otherwise these
            ' controls keep their designer defaults.
            If chkDupDocs.CheckState = CheckState.Unchecked Then

                'Version options
                Dim strOption As String
                strOption = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Version Options")
                ' Save joins the Boolean radio states with ";", so a selected minor version is
                ' stored as "True;False;False". Any other text, including a missing property,
                ' selects optDocExcept.
                If strOption = "True;False;False" Then
                    optMinor.Checked = True
                ElseIf strOption = "False;True;False" Then
                    optMajor.Checked = True
                Else
                    optDocExcept.Checked = True
                End If

                'Branch options
                strOption = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Branch Options")
                ' Same scheme with two flags: only "True;False" selects optBranch, and anything
                ' else selects optBranchExcept.
                If strOption = "True;False" Then
                    optBranch.Checked = True
                Else
                    optBranchExcept.Checked = True
                End If

                'Current and Latest
                strOption = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document CurrentLatest Options")
                ' Only "True;False" selects optCurrVer; anything else, including an empty value,
                ' selects optLatestVer.
                If strOption = "True;False" Then
                    optCurrVer.Checked = True
                Else
                    optLatestVer.Checked = True
                End If

                'Symbolic Version
                txtSymVersion.Text = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Symbolic Label")

                'Current Version
                strAllowDupDoc = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Document Current Version")
                If strAllowDupDoc = "1" Then
                    chkCurrVersion.CheckState = CheckState.Checked
                Else
                    chkCurrVersion.CheckState = CheckState.Unchecked
                End If
                'Options are handled using chkDupDocs_CheckStateChanged event handlers

            End If

        Catch ex As Exception
            ' Passes True to the logger, while the other handlers in this file pass False.
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), True, Logger.TraceLevel.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Validates only the dynamic object type. On failure it selects tab index 1, focuses the link
    ''' control and sets bCancel.
    ''' </summary>
    Private Sub DocumentTabVerify(ByRef bCancel As Boolean)
        Try
            'Validates the user inputs on document tab

            If chkDynObjectType.CheckState = CheckState.Checked Then
                ' Rejects the entry when dataType is -1 or the source text is empty. Or evaluates
                ' both sides, which is harmless here because neither side has side effects.
                If ((lksObjectType.dataType = -1) Or (String.IsNullOrEmpty(lksObjectType.Source.Text))) Then
                    MessageBox.Show(My.Resources.RES_MSG_PROVIDE_DYN_OBJECT_TYPE, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tabReleaseSetup.SelectedIndex = 1
                    lksObjectType.Focus()
                    bCancel = True
                    Exit Sub
                End If
            End If

            ' bCancel is cleared only after every check passes. An exception also cancels.
            bCancel = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), True, Logger.TraceLevel.Error)
            bCancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Writes the Document tab back into m_oSetupData: all document links are replaced from the
    ''' grid rows, then every option is stored as a custom property.
    ''' </summary>
    Private Sub DocumentTabSave(ByRef bCancel As Boolean)
        Try
            'Save document information
            'Save Document links
            Dim src As Link
            ' Destinations are collected first and removed after the loop, so the links collection
            ' is not changed while it is being enumerated.
            Dim lstRemove As New List(Of String)
            For Each src In m_oSetupData.Links
                If src.Destination.StartsWith("Document Links") Then
                    lstRemove.Add(src.Destination)
                End If
            Next
            For Each strDest As String In lstRemove
                m_oSetupData.Links.Remove(strDest)
            Next
            ' Each row is saved as a constant link under "Document Links::" plus its display name,
            ' keeping any asterisk, e.g. "Document Links::object_name*". If Add throws, the
            ' existing link with that destination is updated instead.
            For i = 0 To lksDocument.Rows.Count - 1
                Try
                    m_oSetupData.Links.Add(lksDocument.Rows(i).SourceText, KfxLinkSourceType.TYPE_CONSTANT, "Document Links::" & lksDocument.Rows(i).Destination.DisplayName)
                Catch ex As Exception
                    m_oSetupData.Links("Document Links::" & lksDocument.Rows(i).Destination.DisplayName).Source = lksDocument.Rows(i).SourceText
                    m_oSetupData.Links("Document Links::" & lksDocument.Rows(i).Destination.DisplayName).SourceType = KfxLinkSourceType.TYPE_CONSTANT
                End Try
            Next

            'Save all custom properties on Document tab
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Object Type", cboObjectType.Text)

            ' Converting the CheckState enum to String gives its numeric text, so Checked is
            ' stored as "1", the value DocumentTabInit tests for.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "CP_DOCUMENT_ALLOW_SEARCH_CABINET", CType(chkAllowCabinetSeach.CheckState, String))
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Allow Dup Docs", CType(chkDupDocs.CheckState, String))
            Dim strVersionOptions As String
            ' Concatenating Booleans produces "True" or "False", so choosing major gives
            ' "False;True;False", which DocumentTabInit maps back to optMajor.
            strVersionOptions = optMinor.Checked & ";" & optMajor.Checked & ";" & optDocExcept.Checked
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Version Options", strVersionOptions)
            strVersionOptions = optBranch.Checked & ";" & optBranchExcept.Checked
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Branch Options", strVersionOptions)
            strVersionOptions = optCurrVer.Checked & ";" & optLatestVer.Checked
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document CurrentLatest Options", strVersionOptions)

            ' These two are written whatever the duplicate setting is, although DocumentTabInit
            ' reads them only when duplicates are not allowed.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Current Version", CType(chkCurrVersion.CheckState, String))
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Symbolic Label", txtSymVersion.Text)

            ' When checked, the property is set to "True" and the object type link is replaced.
            ' Otherwise the property is emptied, which DocumentTabInit reads as unchecked, and any
            ' existing "Object Type Links" link is left in place.
            If chkDynObjectType.CheckState = CheckState.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Dynamic Object Type Checked", "True")

                'Remove existing links
                lstRemove.Clear()
                For Each src In m_oSetupData.Links
                    ' Uses Contains rather than equality, so every destination that includes this
                    ' text is removed.
                    If src.Destination.Contains("Object Type Links") Then
                        lstRemove.Add(src.Destination)
                    End If
                Next
                For Each strDest As String In lstRemove
                    m_oSetupData.Links.Remove(strDest)
                Next

                'Save Dynamic Object Type links
                Try
                    ' Same add-or-update pattern as the document rows: if Add throws, the existing
                    ' "Object Type Links" link is overwritten with a constant source.
                    m_oSetupData.Links.Add(lksObjectType.Source.Text, KfxLinkSourceType.TYPE_CONSTANT, "Object Type Links")
                Catch
                    m_oSetupData.Links("Object Type Links").Source = lksObjectType.Source.Text
                    m_oSetupData.Links("Object Type Links").SourceType = KfxLinkSourceType.TYPE_CONSTANT
                End Try

            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Document Dynamic Object Type Checked", String.Empty)
            End If

            bCancel = False
        Catch ex As Exception
            ' Any failure while saving cancels the operation, so the caller does not go on with a
            ' partly written setup.
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboLifecycle with a "none" entry followed by the lifecycle names from the connector,
    ''' and fills m_strLCId with their keys in the same order. Because of the leading entry, combo
    ''' index i &gt; 0 maps to m_strLCId(i - 1); for example, index 1 corresponds to key 0.
    ''' strDocType is only read.
    ''' </summary>
    Private Sub GetLifecycles(ByRef strDocType As String)

        Try
            cboLifecycle.Items.Clear()
            If m_strLCId Is Nothing Then
                m_strLCId = New List(Of String)
            End If
            m_strLCId.Clear()
            Dim lcList As List(Of KeyValuePair(Of String, String)) = m_oConnector.GetLifecycles(strDocType)
            Dim lcValue As String
            cboLifecycle.Items.Add(My.Resources.RES_IMAGE_NONE)
            For Each lc As KeyValuePair(Of String, String) In lcList
                lcValue = lc.Value
                m_strLCId.Add(lc.Key)
                cboLifecycle.Items.Add(lcValue)
            Next
            ' After each reload the "none" entry is selected, whatever was chosen before.
            cboLifecycle.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region

#Region "Options Tab Code"

    ''' <summary>
    ''' Sets up a fresh Options tab: the permission set combo on its first entry and a single
    ''' placeholder "Permission Links" row of string type.
    ''' </summary>
    Private Sub OptionsTabNew()

        Try
            'Increase the height of TAPLinks, WDSK SP issue
            Const TAPLS_HEIGHT = 95
            lksPermissions.Height = TAPLS_HEIGHT

            Dim oSetupData As ReleaseSetupData = CType(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            lksPermissions.Init(New ReleaseSetupDataAdapter(oSetupData), False, False, True)

            'get the permission sets
            GetPermissionSets()

            ' Throws if GetPermissionSets added no items; the Catch shows and logs the error.
            cboPermission.SelectedIndex = 0

            'Add Permission links
            'Documentum does not use permission links now. This is a dummy links to pass validation.
            lksPermissions.RemoveAllRows()
            AddTaplinkRow(lksPermissions, "Permission Links", String.Empty)
            lksPermissions.FindRowByDestinationDisplayName("Permission Links").Source.AscentDataType = KfxIndexFieldType.TYPE_STRING

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the Options tab from the custom properties, or delegates to OptionsTabNew when
    ''' links are broken.
    ''' </summary>
    Private Sub OptionsTabInit()
        'Init the controls on permission tab by reading the release custom properties
        Try

            If m_oSetup.BreakLinks Then
                OptionsTabNew()
                Return
            End If

            'increase the height of TAPLinks, Windows SP issue
            Const TAPLS_HEIGHT = 95
            lksPermissions.Height = TAPLS_HEIGHT

            Dim oSetupData As ReleaseSetupData = CType(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            lksPermissions.Init(New ReleaseSetupDataAdapter(oSetupData), False, False, True)

            'get the permission sets
            GetPermissionSets()

            Dim bLinkPermission As Boolean
            ' A missing or unparsable value defaults to True. Boolean.TryParse accepts "True" and
            ' "False" in any letter case.
            If Not Boolean.TryParse(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Link Ascent Values"), bLinkPermission) Then
                bLinkPermission = True
            End If

            If bLinkPermission Then
                _optPermissionSet_0.Checked = True

                Dim index As Integer
                Dim strVal As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Permission Set")

                ' Selects the saved permission set by exact match. If it is not found, the first
                ' item is used; if the list is empty, nothing is selected.
                For index = 0 To cboPermission.Items.Count - 1
                    If (cboPermission.Items(index).ToString() = strVal) Then
                        cboPermission.SelectedIndex = index
                        Exit For
                    End If
                Next

                If cboPermission.Items.Count > 0 AndAlso cboPermission.SelectedIndex = -1 Then
                    cboPermission.SelectedIndex = 0
                End If

            Else
                _optPermissionSet_1.Checked = True
            End If

            'Change Owner Name to taplink
            If lksPermissions.Rows.Count = 0 Then
                'get the link with out switching the source type
                Dim tapLink As Link = Nothing

                Try
                    ' The indexer throws when no "Permission Links" link exists, and the empty
                    ' Catch leaves tapLink as Nothing.
                    tapLink = CType(m_oSetupData.Links("Permission Links"), Link)
                Catch
                End Try

                ' A stored link is restored with its own destination name and source type. Without
                ' one, a row named by the resource caption is added with string type.
                If tapLink IsNot Nothing Then
                    AddTaplinkRow(lksPermissions, tapLink.Destination, tapLink.Source)
                    lksPermissions.FindRowByDestinationDisplayName(tapLink.Destination).Source.AscentDataType = tapLink.SourceType
                Else
                    Dim ownerName As String = My.Resources.RES_CAP_OPTION_DESTINATION
                    AddTaplinkRow(lksPermissions, ownerName, String.Empty)
                    lksPermissions.FindRowByDestinationDisplayName(ownerName).Source.AscentDataType = KfxIndexFieldType.TYPE_STRING
                End If

            End If


            'set full Text options
            Dim strSetFullText As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Set Full Text")
            ' Uses the same "1" means checked convention as the Document tab.
            If strSetFullText = "1" Then
                chkFullTextIdx.CheckState = CheckState.Checked
            Else
                chkFullTextIdx.CheckState = CheckState.Unchecked
            End If

            'set virtual docuemnt options
            Dim strVirtualDoc As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Virtual Document")
            If strVirtualDoc = "1" Then
                chkVirtualDoc.CheckState = CheckState.Checked
            Else
                chkVirtualDoc.CheckState = CheckState.Unchecked
            End If

            'Exception Options
            m_oSetup.BackendEntity.ExceptionName = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Exception Location")
            ' The exception location is kept on BackendEntity, not just in the label, because
            ' OptionsTabVerify checks ExceptionName there.
            m_oSetup.BackendEntity.ExceptionID = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Options Exception ID")
            lblExceptionLocation.Text = m_oSetup.BackendEntity.ExceptionName

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the permission source and the exception location. Either failure selects tab index 2
    ''' and sets bCancel.
    ''' </summary>
    Private Sub OptionsTabVerify(ByRef bCancel As Boolean)
        'Validate user inputs in permission tab
        Try
            'Controls in Permission tab depend on the Permission Set referenced
            If _optPermissionSet_1.Checked Then
                ' Only the first row's source text is checked. OrElse short-circuits, so Rows(0)
                ' is read only when rows exist.
                If lksPermissions.Rows Is Nothing OrElse lksPermissions.Rows.Count = 0 OrElse String.IsNullOrEmpty(lksPermissions.Rows(0).Source.Text) Then
                    'If permission object is missing (as for a saved release with very old code), then it
                    'could happen that lksPermissions was not initialized and does not have any rows.
                    MessageBox.Show(My.Resources.RES_MSG_PERMISSION_SET, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tabReleaseSetup.SelectedIndex = 2
                    bCancel = True
                    Exit Sub
                End If

            End If

            'Exception location
            If String.IsNullOrEmpty(m_oSetup.BackendEntity.ExceptionName) Then
                ' An empty ExceptionName, whether the property was never stored or was stored
                ' empty, blocks saving and moves focus to the button that picks the location.
                MessageBox.Show(My.Resources.RES_MSG_EXCEPTION_LOC, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                tabReleaseSetup.SelectedIndex = 2
                cmdExceptionLocation.Focus()
                bCancel = True
                Exit Sub
            End If

            ' Reached only when both checks pass; exceptions set bCancel to True instead.
            bCancel = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            bCancel = True
        End Try
    End Sub

#End Region
End Class
