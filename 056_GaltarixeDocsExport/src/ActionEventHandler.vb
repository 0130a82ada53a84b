' Responds to setup-time actions on a release configuration. It keeps the configuration's links in
' step with batch and index field changes and decides whether the setup form must reopen.
' ActionEvent is the single entry point: it stores the setup data in a field that OnFieldDelete
' and OnFieldRename then read, so those two must only run after ActionEvent has set it. Two flags
' carry state across calls on the same instance. They are reset by the start action, set by
' inserts and by deletes that remove links, and consumed by the end action, which applies the
' changes and may show the form.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon
Imports Galtarix.eDocs.Export.My.Resources
Imports System.Linq

Public Class ActionEventHandler

#Region "Members"

#Region "Constructors"
#End Region

#Region "Variables"

    Private m_oSetupData As TAPLib.IReleaseSetupDataNet
    ''' <summary>
    ''' Set when a field delete removed at least one link; only the start action clears it, so it
    ''' stays set after the form is shown.
    ''' </summary>
    Private m_bIndexDeleteDirty As Boolean
    ''' <summary>
    ''' Set only through SuppressUI; when set, the end action skips the form and keeps the success
    ''' result.
    ''' </summary>
    Private m_bSuppressUI As Boolean
    ''' <summary>
    ''' Records that a field change needs the user to review the setup; read and cleared at the end
    ''' action.
    ''' </summary>
    Private m_bShowUI As Boolean

#End Region 'Variables

#Region "Properties"

    Public ReadOnly Property IndexDeleteDirty() As Boolean
        Get
            Return m_bIndexDeleteDirty
        End Get
    End Property 'IndexDeleteDirty

#End Region

#Region "Public Methods"
    Public Function ActionEvent(ByVal setupData As TAPLib.IReleaseSetupDataNet,
                                ByRef ActionID As KfxActionValue,
                                ByRef strData1 As String,
                                ByRef strData2 As String) As KfxReturnValue

        Dim returnValue As KfxReturnValue = KfxReturnValue.KFX_REL_SUCCESS

        'ensure setupdata is not null
        If setupData Is Nothing Then Throw New ArgumentException(NULL_RELEASE_SETUPDATA, "oSetupData")

        m_oSetupData = setupData
        ' The logger is bound to the current setup data on every call, before any action is
        ' handled.
        TAPLib.Logger.InitReleaseSetupData(m_oSetupData, ReleaseScriptName)


        Select Case ActionID
            Case KfxActionValue.KFX_REL_START
                m_bShowUI = False
                m_bIndexDeleteDirty = False
            Case KfxActionValue.KFX_REL_BATCHFIELD_DELETE
                OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_BATCHFIELD)
                ' The dirty flag is not cleared per delete, so once any delete in this session
                ' removed links, every later delete also forces the form.
                If m_bIndexDeleteDirty Then m_bShowUI = True
            Case KfxActionValue.KFX_REL_BATCHFIELD_RENAME
                OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_BATCHFIELD)
            Case KfxActionValue.KFX_REL_BATCHFIELD_INSERT
                m_bShowUI = True
            Case KfxActionValue.KFX_REL_INDEXFIELD_DELETE
                OnFieldDelete(strData1, KfxLinkSourceType.KFX_REL_INDEXFIELD)
                If m_bIndexDeleteDirty Then m_bShowUI = True
            Case KfxActionValue.KFX_REL_INDEXFIELD_RENAME
                OnFieldRename(strData1, strData2, KfxLinkSourceType.KFX_REL_INDEXFIELD)
            Case KfxActionValue.KFX_REL_INDEXFIELD_INSERT
                m_bShowUI = True
            Case KfxActionValue.KFX_REL_UPGRADE
                returnValue = KfxReturnValue.KFX_REL_UNSUPPORTED
            Case KfxActionValue.KFX_REL_END
                ' Changes are applied before the form opens, so the form sees the updated links,
                ' and the form's result becomes the return value.
                m_oSetupData.Apply()
                If m_bShowUI Then
                    m_bShowUI = False
                    Dim frm As New Setup
                    ' If evaluates only the chosen branch, so under suppression the form is built
                    ' but never shown.
                    returnValue = If(m_bSuppressUI, returnValue, frm.ShowForm(m_oSetupData, Me))
                End If

            Case KfxActionValue.KFX_REL_UNDEFINED_ACTION 'required
            Case KfxActionValue.KFX_REL_DOCCLASS_RENAME 'not applicable for this release
            Case KfxActionValue.KFX_REL_BATCHCLASS_RENAME 'not applicable for this release
            Case KfxActionValue.KFX_REL_RELEASESETUP_DELETE 'release script does not clean up after itself yet
            Case KfxActionValue.KFX_REL_IMPORT 'This event is no longer sent by Capture.
            Case KfxActionValue.KFX_REL_PUBLISH_CHECK 'not applicable for this release
            Case KfxActionValue.KFX_REL_FOLDERCLASS_INSERT 'not applicable for this release
            Case KfxActionValue.KFX_REL_FOLDERCLASS_RENAME 'not applicable for this release
            Case KfxActionValue.KFX_REL_FOLDERCLASS_DELETE 'not applicable for this release
            Case KfxActionValue.KFX_REL_TABLE_DELETE 'not applicable for this release
            Case KfxActionValue.KFX_REL_TABLE_INSERT 'not applicable for this release
            Case KfxActionValue.KFX_REL_TABLE_RENAME 'not applicable for this release

            Case Else
                ' Debug.Fail reports only in debug builds; in release builds an unknown action
                ' falls through and success is returned.
                Debug.Fail(UNEXPECTED_EVENT_TYPE)
        End Select

        Return returnValue
    End Function

    Public Function OnUpgrade() As KfxReturnValue
        Return KfxReturnValue.KFX_REL_UNSUPPORTED
    End Function

#End Region 'Public Methods

#Region "Private Functions"
    Public Sub OnFieldDelete(ByVal fieldName As String,
                             ByVal fieldType As KfxLinkSourceType)

        Dim fieldText As String
        If fieldType = KfxLinkSourceType.KFX_REL_BATCHFIELD Then
            fieldText = "{$" & fieldName & "}"
        Else
            fieldText = "{@" & fieldName & "}"
        End If

        ' Only links of the matching field type or text constants are considered, and the match is
        ' a case-sensitive substring test.
        Dim linksWithField = (From link In m_oSetupData.Links
                             Where (link.SourceType = fieldType Or
                                   link.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT) AndAlso
                                   link.Source.Contains(fieldText)
                             Select link).ToList()

        ' linksWithField is a list built once, so removing links below does not change it.
        If linksWithField.Count > 0 Then
            m_bIndexDeleteDirty = True
        End If

        For Each linkToDelete As ILink In linksWithField
            m_oSetupData.Links.Remove(linkToDelete.Destination)
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the placeholder inside each matching link source in place, replacing all
    ''' occurrences. For example, renaming batch field Ref to DocRef turns {$Ref}-{$Ref} into
    ''' {$DocRef}-{$DocRef}.
    ''' </summary>
    Public Sub OnFieldRename(ByVal oldValue As String,
                             ByVal newValue As String,
                             ByVal fieldType As KfxLinkSourceType)

        Dim oldFieldText As String
        Dim newFieldText As String
        If fieldType = KfxLinkSourceType.KFX_REL_BATCHFIELD Then
            oldFieldText = "{$" & oldValue & "}"
            newFieldText = "{$" & newValue & "}"
        Else
            oldFieldText = "{@" & oldValue & "}"
            newFieldText = "{@" & newValue & "}"
        End If

        Dim link As ILink
        ' The links collection is indexed from 1 here; nothing is added or removed, so the count
        ' stays valid through the loop.
        For i As Integer = 1 To m_oSetupData.Links.Count
            link = m_oSetupData.Links.Item(i)

            If link.SourceType = fieldType Or link.SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT Then
                If link.Source.Contains(oldFieldText) Then
                    link.Source = link.Source.Replace(oldFieldText, newFieldText)
                End If
            End If
        Next
    End Sub

#End Region 'Private Functions

#Region "Test Functions"
    ''' <summary>
    ''' Because of Conditional, calls to this are dropped in builds without DEBUG, which leaves
    ''' suppression off.
    ''' </summary>
    <Conditional("DEBUG")>
    Friend Sub SuppressUI()
        m_bSuppressUI = True
    End Sub

    ''' <summary>
    ''' Lets tests check whether the next end action would show the form.
    ''' </summary>
    Friend Function GetShowUI() As Boolean
        Return m_bShowUI
    End Function
#End Region 'Test Functions

#End Region 'Members

End Class
