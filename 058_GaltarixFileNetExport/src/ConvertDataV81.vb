' Helpers for upgrading release setup stored in the older layout. They decrypt old credentials,
' rebuild the folder path from per-level custom properties, and split old destination strings.
' They also rewrite sources and destinations into serialized destination objects. The class holds
' no state, so each method works only on its arguments; the upgrade routine converts a link's
' source and destination with these methods, then swaps the old link for the new one.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ACConfiguration
Imports Galtarix.FileNet.ConnectorInterface

Public Class ConvertDataV81

    Public Function DecryptDataV81(ByVal formatStringType As Integer, ByVal str As String) As String
        Dim strDesrc As String
        Dim objACUtil As ACConfigUtil = New ACConfigUtil()

        ' A zero-length result means nothing usable came back, so the input is returned unchanged
        ' instead of an empty credential.
        strDesrc = objACUtil.ACUtil(formatStringType, "<LEGACY_DECRYPTION_KEY>", str)
        If (Len(strDesrc) = 0) Then
            strDesrc = str
        End If
        Return strDesrc
    End Function

    Public Function GetFullFolderPath(ByVal m_oSetupData As Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet) As String
        Dim newFolderPath As String = String.Empty

        ' Retrieve the folder levels, convert them and put them into Folder_Text_Path
        Dim folderlevel As Integer = 0
        Try
            ' Levels are numbered from 1, and only a level whose FUD flag is exactly "False" adds
            ' its FN name plus a backslash. For example, FOLDER_LEVELS 2 with names A and B builds
            ' "A\B\", which the trim below turns into "A\B".
            If (Not String.IsNullOrEmpty(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS"))) Then
                folderlevel = CInt(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS"))
            End If

            If (folderlevel > 0) Then
                For i As Integer = 1 To folderlevel
                    Dim folderNameKey As String = String.Empty
                    Dim folderName As String = String.Empty
                    Dim userDefinedFolderKey As String = String.Empty
                    Dim userDefinedFolderValue As String = String.Empty
                    folderNameKey = ("FCP::" & CStr(i) & "::FN")
                    userDefinedFolderKey = ("FCP::" & CStr(i) & "::FUD")
                    userDefinedFolderValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, userDefinedFolderKey)

                    If String.Equals(userDefinedFolderValue, "False") Then
                        folderName = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, folderNameKey)
                        newFolderPath = (newFolderPath & folderName & "\")
                    End If
                Next
                ' If no level added a name, the string is empty and this call throws. The empty
                ' Catch then returns the empty string, as it also does when FOLDER_LEVELS is not
                ' numeric.
                newFolderPath = newFolderPath.Substring(0, newFolderPath.Length - 1)
            Else
                newFolderPath = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Folder_Text_Path")
            End If
        Catch ex As Exception
        End Try
        Return newFolderPath
    End Function

    Public Function GetDestinationFromLink(ByVal strDestination As String) As String
        Dim iIndex As Integer
        ' InStr is 1-based and the separator is two characters long. For "DA::Title", iIndex is 3
        ' and Right keeps 9 - 3 - 1 = 5 characters, giving "Title".
        iIndex = InStr(1, strDestination, "::")
        If iIndex <> 0 Then
            Dim strDest As String = strDestination
            Return Right(strDest, Len(strDest) - iIndex - 1)
        Else
            Return strDestination
        End If
    End Function

    Public Function ConvertSourceFromV81ToV82(ByVal strSource As String, ByVal strSourceType As String) As String
        Dim retSrc As String = ""
        ' The type arrives as the numeric text of the source type. 0 is wrapped as "{@name}", the
        ' form index-field references use elsewhere, 2 becomes "{name}", and any other type is
        ' returned as is.
        Select Case strSourceType
            Case 0
                retSrc = "{@" & strSource & "}"
            Case 2
                retSrc = "{" & strSource & "}"
            Case Else
                retSrc = strSource
        End Select

        Return retSrc
    End Function

    Public Function ConvertDocumentDestinationFromV81ToV82(ByVal strSymbolicName As String) As String
        Dim retDest As String = ""
        Dim docDest As New DocumentDestination()

        docDest.SymbolicName = strSymbolicName
        docDest.Name = strSymbolicName
        retDest = DestinationSerializer.Serialize(docDest)

        Return retDest
    End Function

    Public Function ConvertFolderDestinationFromV81ToV82(ByVal strSymbolicName As String, ByVal level As String, ByVal order As Integer) As String
        Dim retDest As String = ""
        Dim folderDest As New FolderDestination()

        folderDest.SymbolicName = strSymbolicName
        folderDest.Level = CInt(level)
        folderDest.Name = strSymbolicName
        folderDest.Order = order
        ' -1 is kept as the value for compatibility with the earlier version.
        folderDest.Type = CType(-1, IBackendObjectClass.DataType)
        retDest = DestinationSerializer.Serialize(folderDest)

        Return retDest
    End Function

    Public Function GetFolderLevel(ByVal strDestination As String) As String
        Dim retSymbolicName As String = ""
        Dim firstpart As String = strDestination.Substring(0, strDestination.IndexOf(";"))
        retSymbolicName = firstpart.Substring(2)
        Return retSymbolicName
    End Function

    Public Function GetFolderSymbolicName(ByVal strDestination As String) As String
        Dim retSymbolicName As String = ""
        ' Returns everything after the first semicolon. With no semicolon, IndexOf gives -1, so
        ' the whole string is returned.
        retSymbolicName = strDestination.Substring(strDestination.IndexOf(";") + 1)
        Return retSymbolicName
    End Function

End Class
