' Holds the ordered list of ExportValue items stored under one key, and turns it into folder paths
' or file names, either as brace tokens for display or from resolved values. Each item is
' persisted as a link whose destination is key#position#count, with positions starting at 1.
' saveToSetupData writes that form, and the two loading constructors read it back from setup links
' or from release values. The loaders take the count from the first matching destination, then
' look up positions 1 to count in order, so the list keeps the saved sequence.
Imports Galtarix.ReleaseLib

Public Class ExportValuesManager
    Private Const cm_strKeyDestinationSeparator As String = "#"
    Private Const cm_strFolderSeparator As String = "\"

    Dim m_oExportValuesList As New List(Of ExportValue)
    Dim m_strKey As String

    Public Sub New(ByVal strKey As String, ByVal oValuesList As List(Of ExportValue))
        m_strKey = strKey
        m_oExportValuesList = oValuesList
    End Sub

    Public Sub New(ByVal strKey As String, _
                   ByRef oSetupData As ReleaseSetupData)
        m_strKey = strKey

        ' Find the index of the last element of the Values vector.
        Dim iLastIndex As Int32 = -1
        Using ctrLinksEnum As New ComEnumerator(oSetupData.Links.GetEnumerator)
            While ctrLinksEnum.MoveNext
                Dim oControlLink As Link = CType(ctrLinksEnum.Current, Link)
                Using disLink As New ComDisposer(oControlLink)
                    If (oControlLink.Destination.StartsWith(strKey)) Then
                        ' The text after the last "#" is the item count, so "Folder#2#3" gives 3.
                        ' If no destination matches, iLastIndex stays -1, the loop below never
                        ' runs and the list stays empty. CInt throws if that text is not numeric.
                        Dim iSeparatorIndex As Integer = oControlLink.Destination.LastIndexOf(cm_strKeyDestinationSeparator)
                        iLastIndex = CInt(oControlLink.Destination.Substring(iSeparatorIndex + 1, oControlLink.Destination.Length - iSeparatorIndex - 1))
                        Exit While
                    End If
                End Using
            End While
        End Using

        ' This second pass re-enumerates all links once per position and matches the full
        ' destination exactly, so items are added in position order. A position that has no link
        ' is simply absent from the list.
        For iIndex As Int32 = 1 To iLastIndex
            Using oLinksEnum As New ComEnumerator(oSetupData.Links.GetEnumerator)
                While oLinksEnum.MoveNext
                    Dim oControlLink As Link = CType(oLinksEnum.Current, Link)
                    Using t = New ComDisposer(oControlLink)
                        If (oControlLink.Destination.Equals(strKey & cm_strKeyDestinationSeparator & iIndex & cm_strKeyDestinationSeparator & iLastIndex)) Then
                            ' Setup links carry no resolved value, so Value is left Nothing here.
                            m_oExportValuesList.Add(New ExportValue(oControlLink.Source, oControlLink.SourceType))
                            Exit While
                        End If
                    End Using
                End While
            End Using
        Next

    End Sub


    ''' <summary>
    ''' Mirrors the setup-data constructor but reads release values, using the same
    ''' key#position#count destinations and also copying each resolved Value, which BuildFolderPath
    ''' and BuildFileName read.
    ''' </summary>
    Public Sub New(ByVal strKey As String, ByRef oReleaseData As ReleaseData)
        m_strKey = strKey

        ' Find the index of the last element of the Values vector.
        Dim iLastIndex As Int32 = -1
        Using ctrLinksEnum As New ComEnumerator(oReleaseData.Values.GetEnumerator)
            While ctrLinksEnum.MoveNext
                Dim oControlValue As Value = CType(ctrLinksEnum.Current, Value)
                Using disLink As New ComDisposer(oControlValue)
                    If (oControlValue.Destination.StartsWith(strKey)) Then
                        Dim iSeparatorIndex As Integer = oControlValue.Destination.LastIndexOf(cm_strKeyDestinationSeparator)
                        iLastIndex = CInt(oControlValue.Destination.Substring(iSeparatorIndex + 1, oControlValue.Destination.Length - iSeparatorIndex - 1))
                        Exit While
                    End If
                End Using
            End While
        End Using

        For iIndex As Int32 = 1 To iLastIndex
            Using oValuesEnum As New ComEnumerator(oReleaseData.Values.GetEnumerator)
                While oValuesEnum.MoveNext
                    Dim oControlValue As Value = CType(oValuesEnum.Current, Value)
                    Using t = New ComDisposer(oControlValue)
                        If (oControlValue.Destination.Equals(strKey & cm_strKeyDestinationSeparator & iIndex & cm_strKeyDestinationSeparator & iLastIndex)) Then
                            m_oExportValuesList.Add(New ExportValue(oControlValue.SourceName, oControlValue.SourceType, oControlValue.Value))
                            Exit While
                        End If
                    End Using
                End While
            End Using
        Next

    End Sub

    Public Property Values() As List(Of ExportValue)
        Get
            Return m_oExportValuesList
        End Get
        Set(ByVal value As List(Of ExportValue))
            m_oExportValuesList = value
        End Set
    End Property

    Public Sub saveToSetupData(ByRef oSetupData As ReleaseSetupData)
        ' Update the SetupData Links objects.
        Dim oLinks As Links = oSetupData.Links

        ' Positions are 1-based and every destination ends with the full count, so three items
        ' under key "File" give File#1#3, File#2#3 and File#3#3, the form the loading constructors
        ' parse.
        For iCounter As Int32 = 1 To m_oExportValuesList.Count
            Dim oExportValue As ExportValue = m_oExportValuesList(iCounter - 1)
            oLinks.Add(oExportValue.SourceName, oExportValue.SourceType, m_strKey & cm_strKeyDestinationSeparator & iCounter.ToString & cm_strKeyDestinationSeparator & m_oExportValuesList.Count.ToString)
        Next
    End Sub

    Public Function BuildFolderDisplayedPath() As String
        Dim strFolderPath As String = String.Empty

        For Each oExportValueItem As ExportValue In m_oExportValuesList
            ' A separator is added only when the path is non-empty and does not already end in
            ' one, which avoids doubling it: a constant "C:\" followed by {@Year} gives
            ' "C:\{@Year}", and a further batch field gives "C:\{@Year}\{$Batch}".
            If strFolderPath = String.Empty Or strFolderPath.EndsWith(cm_strFolderSeparator) Then
                strFolderPath += oExportValueItem.GetDisplayedText
            Else
                strFolderPath += cm_strFolderSeparator + oExportValueItem.GetDisplayedText
            End If
        Next

        Return strFolderPath

    End Function

    Public Function BuildFolderPath() As String
        Dim strFolderPath As String = String.Empty

        For Each oExportValueItem As ExportValue In m_oExportValuesList
            ' Items with an empty value contribute nothing, not even a separator.
            If oExportValueItem.Value.Length > 0 Then

                Dim strFolderComponent As String = oExportValueItem.Value
                ' Constant strings are used as typed; only values taken from fields or KFS go
                ' through the character replacement.
                If (oExportValueItem.SourceType <> KfxLinkSourceType.KfxLinkSourceConstString) Then
                    strFolderComponent = GeneralUtils.ReplaceFileFolderNameInvalidCharacters(oExportValueItem.Value)
                End If

                If strFolderPath = String.Empty Or strFolderPath.EndsWith(cm_strFolderSeparator) Then
                    strFolderPath += strFolderComponent
                Else
                    strFolderPath += cm_strFolderSeparator + strFolderComponent
                End If
            End If
        Next

        Return strFolderPath

    End Function

    Public Function BuildFileDisplayedName() As String
        Dim strFileName As String = String.Empty

        For Each oExportValueItem As ExportValue In m_oExportValuesList
            ' Tokens are joined with no separator between them.
            strFileName += oExportValueItem.GetDisplayedText
        Next

        Return strFileName
    End Function


    Public Function BuildFileName() As String
        Dim strFileName As String = String.Empty

        For Each oExportValueItem As ExportValue In m_oExportValuesList
            If oExportValueItem.Value.Length > 0 Then
                strFileName += oExportValueItem.Value
            End If
        Next

        ' Here the replacement runs once over the whole joined name, constant parts included,
        ' unlike in BuildFolderPath.
        strFileName = GeneralUtils.ReplaceFileFolderNameInvalidCharacters(strFileName)

        Return strFileName
    End Function

End Class
