Imports System.DirectoryServices

Friend Class clsSysUtil
    Private Const ADSI_WINNT As String = "WinNT://"


    Public Shared Function GetUsers(ByVal strComputer As String) As List(Of String)

        Dim list As New List(Of String)
        strComputer = (ADSI_WINNT & strComputer)
        Using deComputer As New DirectoryServices.DirectoryEntry(strComputer)
            Dim deChildren As DirectoryEntries = deComputer.Children
            For Each deChild As DirectoryEntry In deChildren
                ' Each child entry is disposed once its name has been read.
                Using deChild
                    ' A computer's children include other schema classes besides users, and this
                    ' comparison is case-sensitive.
                    If "User" = deChild.SchemaClassName Then
                        list.Add(deChild.Name)
                    End If
                End Using
            Next
        End Using

        ' The list is empty when the machine has no user entries.
        Return list


    End Function ' GetUsers 

End Class
