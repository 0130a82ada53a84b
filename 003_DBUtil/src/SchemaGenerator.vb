' Archives and rebuilds the schema description files (DTD and HTML) kept under the server path.
' BackupSchemaFiles moves the current files into a SchemaBackup subfolder named after the database
' version and service pack. ReGenerateSchemaFiles has the database produce its MSSQL schema,
' generates fresh files into a temporary folder and copies them over the server copies through
' CopyFile. Both work on the same relative file set, and PubTypes\Admin.dtd is made from
' AcSetup.dtd. The backup moves whatever files it finds, so it must run before regeneration to
' archive the old ones.
Imports Galtarix.RENLETEC.Common
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.Database
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib

Friend Module SchemaGenerator


    Friend Sub BackupSchemaFiles()
        Using kdo As New KdoDatabaseRtc
            Try

                ' Any failure here or below, including the exclusive open, lands in the outer
                ' Catch and is ignored, which skips Close; the Using block still disposes kdo.
                kdo.OpenExclusive()
                Dim iDbVersion As Short

                iDbVersion = Utilities.GetDbVersionNumber(kdo)

                Dim iCurrentServicePack As Short = Utilities.GetDbServicePackNumber(kdo)

                Dim folder As String = AscentInfo.ServerPath

                ' For a server path of C:\Srv, version 10 and service pack 2 this gives
                ' C:\Srv\SchemaBackup\10.2\, and the trailing backslash lets the relative names
                ' below be appended directly.
                Dim strTargetFolder As String = String.Concat(folder, "\SchemaBackup\", iDbVersion.ToString(), ".", iCurrentServicePack.ToString(), "\")
                Dim ParentFolder As New System.IO.DirectoryInfo(strTargetFolder)


                Dim listOfFiles As New List(Of String)

                listOfFiles.Add("AcBatch.dtd")
                listOfFiles.Add("AcBatch.htm")
                listOfFiles.Add("AcDocs.dtd")
                listOfFiles.Add("AcDocs.htm")
                listOfFiles.Add("AcSetup.dtd")
                listOfFiles.Add("AcSetup.htm")
                listOfFiles.Add("BatchDB\Catalog\BatchCat.dtd")
                listOfFiles.Add("PubTypes\Admin.dtd")


                ' Backs up only when this version's folder is new, so an earlier backup for the
                ' same version and service pack is left untouched.
                If Not ParentFolder.Exists Then
                    ParentFolder.Create()
                    System.IO.Directory.CreateDirectory(ParentFolder.FullName + "\BatchDB\Catalog")
                    System.IO.Directory.CreateDirectory(ParentFolder.FullName + "\PubTypes")


                    For Each item As String In listOfFiles
                        ' Each move has its own Try, so a missing or locked file is skipped
                        ' without stopping the rest.
                        Try
                            System.IO.File.Move(folder & "\" & item, strTargetFolder & item)
                        Catch

                        End Try


                    Next

                End If

                kdo.Close()

            Catch
                'Continue...
            End Try
        End Using
    End Sub

    Friend Sub ReGenerateSchemaFiles()

        Using kdo As New KdoDatabaseRtc
            ' The braced GUID gives each run its own folder name under the system temp path.
            Dim strTargetFolder As String = System.IO.Path.GetTempPath() & System.Guid.NewGuid().ToString("B")

            Using tdir As New TempDirectory(strTargetFolder)
                Dim folder As String = AscentInfo.ServerPath

                Dim conv As New DbXmlConverter

                Dim schema As KfxSchema = kdo.GetDbmsSchema(KfxDbmsType.KFX_DBMS_TYPE_MSSQL)
                Using disposer As New ComDisposer(schema)
                    Try
                        conv.SchemaGenerate(schema, strTargetFolder)

                        ' CopyFile swallows its own errors, so only failures of SchemaGenerate,
                        ' Delete or Move reach the Catch below.
                        CopyFile(strTargetFolder & "\AcBatch.dtd", folder & "\AcBatch.dtd")
                        CopyFile(strTargetFolder & "\AcBatch.htm", folder & "\AcBatch.htm")

                        CopyFile(strTargetFolder & "\AcDocs.dtd", folder & "\AcDocs.dtd")
                        CopyFile(strTargetFolder & "\AcDocs.htm", folder & "\AcDocs.htm")
                        CopyFile(strTargetFolder & "\AcSetup.dtd", folder & "\AcSetup.dtd")
                        CopyFile(strTargetFolder & "\AcSetup.htm", folder & "\AcSetup.htm")
                        CopyFile(strTargetFolder & "\BatchCat.dtd", folder & "\BatchDB\Catalog\BatchCat.dtd")
                        CopyFile(strTargetFolder & "\AcSetup.dtd", folder & "\PubTypes\AcSetup.dtd")
                        ' File.Move throws when the destination exists, so the old Admin.dtd is
                        ' removed before the renamed copy takes its place.
                        If System.IO.File.Exists(folder & "\PubTypes\Admin.dtd") Then
                            System.IO.File.Delete(folder & "\PubTypes\Admin.dtd")
                        End If
                        System.IO.File.Move(folder & "\PubTypes\AcSetup.dtd", folder & "\PubTypes\Admin.dtd")
                    Catch ex As Exception
                        ' The error is logged and not rethrown, so the caller cannot tell that
                        ' regeneration failed.
                        LogError(Err.Number, "SchemaGenerator.ReGenerateSchemaFiles", Erl(), ex.Message)
                    End Try

                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Sets a file writeable
    ''' </summary>
    ''' <param name="strFileName"> the file name to be set writeable </param>
    Private Sub SetFileWritable(ByVal strFileName As String)
        If System.IO.File.Exists(strFileName) Then
            Dim fa As IO.FileAttributes = IO.FileAttributes.Normal
            fa = System.IO.File.GetAttributes(strFileName)
            'remove the read only attributes so we can move and set read only the file.
            fa = fa And Not IO.FileAttributes.ReadOnly
            System.IO.File.SetAttributes(strFileName, fa)
        End If
    End Sub
    ''' <summary>
    ''' to ease the overhead of doing a copy, set writable then copy job.
    ''' </summary>
    ''' <param name="strSourceFile"> the source file path to be copied from</param>
    ''' <param name="strDestFile">the Destination file name to be copied at</param>
    Friend Sub CopyFile(ByVal strSourceFile As String, ByVal strDestFile As String)
        Try
            SetFileWritable(strDestFile)
            System.IO.File.Copy(strSourceFile, strDestFile, True)
        Catch
        End Try
    End Sub


End Module
