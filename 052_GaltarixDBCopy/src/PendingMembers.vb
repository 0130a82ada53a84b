' Members of other parts (001 ACConfigUtil, the IKdoLib and KfxFileSys stand-ins) that 052 calls and those parts do not hold yet.
' An instance member of the same name wins over these extensions: delete this file once the owners add them.
Imports System.Runtime.CompilerServices
Imports Galtarix.ACConfiguration
Imports Galtarix.IKdoLib
Imports Galtarix.KfxFileSys

Friend Module PendingMembers

    ''' <summary>The schema version in which the table first exists (0: in every version).</summary>
    <Extension>
    Friend Function DatabaseVersion(ByVal oTable As KfxTable) As Integer
        Return 0
    End Function

    ''' <summary>The schema version that last changed the table's layout (Nothing: unversioned).</summary>
    <Extension>
    Friend Function SchemaVersion(ByVal oTable As KfxTable) As KfxSchemaVersion
        Return Nothing
    End Function

    ''' <summary>How an empty value of the field is stored: the schema data file keeps it as null.</summary>
    <Extension>
    Friend Function GetNullType(ByVal oField As KfxField) As KfxNullType
        Return KfxNullType.KFX_NULLTYPE_NULL
    End Function

    <Extension>
    Friend Sub AppendStringToFile(ByVal oFileSystem As KfxRobustFilesystem, ByVal strPath As String, ByVal strText As String)
        System.IO.File.AppendAllText(strPath, strText)
    End Sub

    <Extension>
    Friend Sub WriteUTF8File(ByVal oFileSystem As KfxRobustFilesystem, ByVal strPath As String, ByVal strText As String)
        System.IO.File.WriteAllText(strPath, strText, New System.Text.UTF8Encoding(False))
    End Sub

    ''' <summary>Password codec of 001 without an init token; not in 001 yet.</summary>
    <Extension>
    Friend Function ACUtilExtended2(ByVal oUtil As ACConfigUtil, ByVal strSource As String) As String
        Throw New NotSupportedException("ACConfigUtil.ACUtilExtended2")
    End Function

    <Extension>
    Friend Function ACUtilExtended3(ByVal oUtil As ACConfigUtil, ByVal strInit As String, ByVal strSource As String) As String
        Throw New NotSupportedException("ACConfigUtil.ACUtilExtended3")
    End Function
End Module
