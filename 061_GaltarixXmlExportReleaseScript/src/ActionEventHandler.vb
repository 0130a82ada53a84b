' Keeps a release setup's links consistent when fields, lookup values or containers are deleted or
' renamed during setup, and decides when the setup form must open. ActionEvent receives each
' action, stores the setup data in a field that the other methods then read, and dispatches to
' OnFieldDelete, OnFieldRename or OnTableRename. Those methods rewrite each matching link by
' removing it and adding a rebuilt copy. Deletions that change a link, document type renames and
' the end of setup each request the form. The form can only open later, on the before-apply
' action, after Apply has been called.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

Public Class ActionEventHandler

    ''' <summary>
    ''' Set by ActionEvent on every call; OnFieldDelete and OnFieldRename read it, so calling them
    ''' before any ActionEvent leaves it Nothing.
    ''' </summary>
    Dim m_oSetupData As TAPCommon.TAPLib.IReleaseSetupDataNet
    ''' <summary>
    ''' Becomes True once a delete removes or rewrites any link, and is reset only by
    ''' kEventBeforeFirst.
    ''' </summary>
    Private m_bIndexDeleteDirty As Boolean
    ''' <summary>
    ''' When True, a pending form request is used up without opening the form.
    ''' </summary>
    Private m_bSuppressUI As Boolean
    ''' <summary>
    ''' Request to open the Setup form at the next kEventSetupBeforeApply; it is cleared there
    ''' whether or not the form opens.
    ''' </summary>
    Private m_bShowUI As Boolean

    Public ReadOnly Property IndexDeleteDirty As Boolean
        Get
            Return m_bIndexDeleteDirty
        End Get
    End Property

    Public Function ActionEvent(ByVal setupData As TAPCommon.TAPLib.IReleaseSetupDataNet, ByRef ActionID As ReleaseLib.KfxActionValue, ByRef strData1 As String, ByRef strData2 As String) As KfxReturnValue

        ' Actions without a case, and the empty cases below, return this default.
        Dim kfxRetVal As KfxReturnValue = KfxReturnValue.KFX_ACTION_DONE

        If setupData Is Nothing Then
            Throw New ArgumentException("Null ReleaseSetupData in ActionEvent", "oSetupData")
        End If

        m_oSetupData = setupData

        ' The logger is reinitialised with the current setup data on each action.
        TAPCommon.TAPLib.Logger.InitReleaseSetupData(m_oSetupData, My.Resources.ConnectorName)

        Select Case ActionID

            ' A new batch of actions starts with no pending form request and no dirty deletes.
            Case KfxActionValue.kEventBeforeFirst
                m_bShowUI = False
                m_bIndexDeleteDirty = False

            Case KfxActionValue.kEventFieldDelete
                ' The form is requested only when the delete actually changed a link.
                OnFieldDelete(strData1, KfxLinkSourceType.SourceDocumentField)
                If m_bIndexDeleteDirty Then
                    m_bShowUI = True
                End If

            Case KfxActionValue.kEventFieldRename
                OnFieldRename(strData1, strData2, KfxLinkSourceType.SourceDocumentField)

            Case KfxActionValue.kEventDocTypeRename
                m_bShowUI = True

            Case KfxActionValue.kEventLookupTableDelete

                OnFieldDelete(strData1, KfxLinkSourceType.SourceValue)
                If m_bIndexDeleteDirty Then
                    m_bShowUI = True
                End If

            Case KfxActionValue.kEventLookupTableRename
                OnFieldRename(strData1, strData2, KfxLinkSourceType.SourceValue)

            Case KfxActionValue.kEventSetupAfterLast
                m_bShowUI = True

            Case KfxActionValue.kEventQueryUpgrade
                ' The upgrade query is always answered yes.
                kfxRetVal = KfxReturnValue.KFX_TRUE

            Case KfxActionValue.kEventSetupBeforeApply
                ' Apply runs on every before-apply action. The flag is cleared before the form is
                ' shown, so one request opens the form at most once, and the form's result becomes
                ' the return value.
                m_oSetupData.Apply()
                If m_bShowUI Then
                    m_bShowUI = False
                    Dim oSetupDlg As New Setup
                    If Not m_bSuppressUI Then
                        kfxRetVal = oSetupDlg.ShowForm(m_oSetupData, Me)
                    End If
                End If

            Case KfxActionValue.kEventSetupBeforeDone
                OnRemoveSetup(setupData, KfxLinkSourceType.SourceValue)

            Case KfxActionValue.kEventContainerTypeRename
                ' Container renames use the document-field token form {$name} for literal links.
                OnTableRename(strData1, strData2, KfxLinkSourceType.SourceDocumentField)

            Case KfxActionValue.kEventUnknown


            Case KfxActionValue.KFX_REL_UNDEFINED_ACTION


            Case KfxActionValue.KFX_REL_RELEASESETUP_DELETE


        End Select
        Return kfxRetVal

    End Function

    Public Function OnUpgrade() As KfxReturnValue
        OnUpgrade = KfxReturnValue.KFX_TRUE
    End Function

    Public Sub OnFieldDelete(ByVal fieldName As String, ByVal fieldType As KfxLinkSourceType)
        ' ToList takes a snapshot, so the loop can remove and add links without enumerating Links
        ' at the same time.
        Dim oMatchedLink = (From l As ILink In m_oSetupData.Links Where l.SourceType = fieldType AndAlso l.Source = fieldName
        Select l).ToList()
        If oMatchedLink.Count > 0 Then
            m_bIndexDeleteDirty = True
            For Each itm In oMatchedLink
                ' Links are removed by passing their destination.
                m_oSetupData.Links.Remove(itm.Destination)
            Next
        End If

        ' Literal links refer to fields as {$name} and to lookup values as {@name}; these tokens
        ' are stripped from their text.
        If (fieldType = KfxLinkSourceType.SourceDocumentField) Then
            fieldName = "{$" & fieldName & "}"
        ElseIf (fieldType = KfxLinkSourceType.SourceValue) Then
            fieldName = "{@" & fieldName & "}"
        End If
        oMatchedLink = (From l As ILink In m_oSetupData.Links Where l.SourceType = KfxLinkSourceType.SourceLiteral AndAlso (l.Source.Contains(fieldName) Or l.Destination.Contains(fieldName))
        Select l).ToList()
        If oMatchedLink.Count > 0 Then
            m_bIndexDeleteDirty = True
            For Each itm In oMatchedLink
                Dim newSource As String
                Dim newValue As String

                m_oSetupData.Links.Remove(itm.Destination)
                ' Double backslashes are parked as || so that only separators doubled by the
                ' removal collapse. For example, a\{$F}\b becomes a\\b after removal and then a\b,
                ' while a leading \\ survives.
                newSource = itm.Source.Replace("\\", "||").Replace(fieldName, String.Empty).Replace("\\", "\").Replace("||", "\\").Trim
                newValue = itm.Destination.Replace("\\", "||").Replace(fieldName, String.Empty).Replace("\\", "\").Replace("||", "\\").Trim
                ' A literal link whose destination becomes empty is dropped rather than re-added,
                ' e.g. a destination of just {$F}.
                If Not String.IsNullOrEmpty(newValue) Then
                    m_oSetupData.Links.Add(newSource, KfxLinkSourceType.SourceLiteral, newValue)
                End If
            Next
        End If
    End Sub

    Public Sub OnFieldRename(ByVal oldValue As String, ByVal newValue As String, ByVal fieldType As KfxLinkSourceType)

        ' First pass: links that take the renamed item directly by exact source match.
        Dim oMatchedLink = (From l As ILink In m_oSetupData.Links Where l.SourceType = fieldType AndAlso l.Source = oldValue
        Select l).ToList()

        If oMatchedLink.Count > 0 Then
            For Each itm In oMatchedLink
                Dim p_sDestination As String
                Dim p_sSource As String
                p_sDestination = itm.Destination
                ' The source equals oldValue, so this yields newValue; the destination and source
                ' type are kept.
                p_sSource = itm.Source.Replace(oldValue, newValue)
                'set the source to the new value
                m_oSetupData.Links.Remove(itm.Destination)
                m_oSetupData.Links.Add(p_sSource, fieldType, p_sDestination)
            Next
        End If

        ' Renames never set the dirty flag; only the literal tokens are rewritten here.
        If (fieldType = KfxLinkSourceType.SourceDocumentField) Then
            oldValue = "{$" & oldValue & "}"
            newValue = "{$" & newValue & "}"
        ElseIf (fieldType = KfxLinkSourceType.SourceValue) Then
            oldValue = "{@" & oldValue & "}"
            newValue = "{@" & newValue & "}"
        End If
        oMatchedLink = (From l As ILink In m_oSetupData.Links Where l.SourceType = KfxLinkSourceType.SourceLiteral AndAlso (l.Source.Contains(oldValue) Or l.Destination.Contains(oldValue))
        Select l).ToList()
        If oMatchedLink.Count > 0 Then
            For Each itm In oMatchedLink
                Dim newSource As String
                Dim newDestination As String

                m_oSetupData.Links.Remove(itm.Destination)
                ' Same backslash handling as in OnFieldDelete, but the token is swapped rather
                ' than removed.
                newSource = itm.Source.Replace("\\", "||").Replace(oldValue, newValue).Replace("\\", "\").Replace("||", "\\").Trim
                newDestination = itm.Destination.Replace("\\", "||").Replace(oldValue, newValue).Replace("\\", "\").Replace("||", "\\").Trim
                If Not String.IsNullOrEmpty(newDestination) Then
                    m_oSetupData.Links.Add(newSource, KfxLinkSourceType.SourceLiteral, newDestination)
                End If
            Next
        End If
    End Sub

    Private Sub OnRemoveSetup(ByVal setupData As TAPCommon.TAPLib.IReleaseSetupDataNet, ByVal kfxLinkSourceType As KfxLinkSourceType)

    End Sub

    Private Sub OnTableRename(ByVal oldValue As String, ByVal newValue As String, ByVal fieldType As KfxLinkSourceType)

        Dim oldStringToDelete As String
        Dim latestOldStringToDelete As String
        Dim latestNewStringToAdd As String
        Dim newStringToAdd As String

        ' Each destination is deserialized, and only DocumentAttributeDestination entries with
        ' ContainerType 2 naming the old container are picked.
        Dim oMatchedComplexLink = (From l As ILink In m_oSetupData.Links Let o = DestinationSerializer.Deserialize(l.Destination)
                                         Where TypeOf o Is DocumentAttributeDestination
                                 Let d = CType(o, DocumentAttributeDestination)
                                 Where d.ContainerType = 2 And d.ContainerName = oldValue
                                         Select l).ToList()

        If oMatchedComplexLink.Count > 0 Then
            For Each itm In oMatchedComplexLink
                Dim strDestination As String
                Dim strSource As String

                latestOldStringToDelete = String.Format("<ContainerName>{0}</ContainerName>", oldValue)
                newStringToAdd = String.Format("<ContainerName>{0}</ContainerName>", newValue)
                ' The rename is a plain text replace on the serialized destination. For example,
                ' <ContainerName>Lines</ContainerName> becomes
                ' <ContainerName>Items</ContainerName>, and the source and its type are kept.
                strDestination = itm.Destination.Replace(latestOldStringToDelete, newStringToAdd)
                strSource = itm.Source
                Dim eSourceType As KfxLinkSourceType = itm.SourceType

                'set the source to the new value
                m_oSetupData.Links.Remove(itm.Destination)
                m_oSetupData.Links.Add(strSource, eSourceType, strDestination)
            Next
        End If

        oldStringToDelete = String.Empty
        latestNewStringToAdd = String.Empty
        ' Literal links are then updated with the same token forms used for fields and lookup
        ' values.
        If (fieldType = KfxLinkSourceType.SourceDocumentField) Then
            oldStringToDelete = "{$" & oldValue & "}"
            latestNewStringToAdd = "{$" & newValue & "}"
        ElseIf (fieldType = KfxLinkSourceType.SourceValue) Then
            oldStringToDelete = "{@" & oldValue & "}"
            latestNewStringToAdd = "{@" & newValue & "}"
        End If

        Dim oMatchedStaticLinks = (From l As ILink In m_oSetupData.Links Where l.SourceType = KfxLinkSourceType.SourceLiteral AndAlso (l.Source.Contains(oldStringToDelete) Or l.Destination.Contains(oldStringToDelete))
        Select l).ToList()
        If oMatchedStaticLinks.Count > 0 Then
            For Each itm In oMatchedStaticLinks
                Dim newSource As String
                Dim newDestination As String

                m_oSetupData.Links.Remove(itm.Destination)
                ' Same rewrite as in OnFieldRename, using the container name in the token.
                newSource = itm.Source.Replace("\\", "||").Replace(oldStringToDelete, latestNewStringToAdd).Replace("\\", "\").Replace("||", "\\").Trim
                newDestination = itm.Destination.Replace("\\", "||").Replace(oldStringToDelete, latestNewStringToAdd).Replace("\\", "\").Replace("||", "\\").Trim
                If Not String.IsNullOrEmpty(newDestination) Then
                    m_oSetupData.Links.Add(newSource, KfxLinkSourceType.SourceLiteral, newDestination)
                End If
            Next
        End If

    End Sub

End Class
