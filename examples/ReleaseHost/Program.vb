' Example host of the release scripts: creates a script by its ProgId, as the Administration and Release modules do, hands it stand-in setup or release data and calls it in the host's order.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib

Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length < 3 OrElse (args(0) <> "setup" AndAlso args(0) <> "release") Then
            Console.Error.WriteLine("usage: ReleaseHost setup|release <ProgId> <batch class file> [document class] [release script name]")
            Return 2
        End If
        Dim file As New BatchClassFile(args(2))
        Dim docClass As String = If(args.Length > 3, args(3), BatchClassFile.Attr(file.Root.Element("DocumentClass"), "Name"))
        ' The release setup the run works on: the one named, else the document class's first, else a new one named after the ProgId.
        Dim scriptName As String = If(args.Length > 4, args(4), BatchClassFile.Attr(file.DocumentClass(docClass).Element("ReleaseSetup"), "Name", args(1)))
        Dim setupData As New ReleaseSetupData(file, docClass, scriptName)
        Dim script As Object = CreateScript(args(1))
        Dim failed As Boolean

        If args(0) = "setup" Then
            ' Administration: the setup script edits the release setup of the document class.
            script.SetupData = setupData
            failed = Not Check("OpenScript", script.OpenScript())
            If Not failed Then
                failed = Not Check("RunUI", script.RunUI())
                failed = Not Check("ActionEvent", script.ActionEvent(KfxActionValue.KFX_REL_PUBLISH_CHECK, "", "")) Or failed
                Check("CloseScript", script.CloseScript())
            End If
        Else
            ' Release: the script is opened once and gets each document of the class in turn.
            Dim releaseData As ReleaseData = Nothing
            For Each batch In file.Root.Elements("Batch")
                For Each document In batch.Elements("Document").Where(Function(d) BatchClassFile.Attr(d, "DocumentClass", docClass) = docClass)
                    If releaseData Is Nothing Then
                        releaseData = New ReleaseData(setupData, batch, document)
                        script.DocumentData = releaseData
                        If Not Check("OpenScript", script.OpenScript()) Then failed = True : GoTo Report
                    Else
                        releaseData.SetDocument(batch, document)
                    End If
                    failed = Not Check("ReleaseDoc " & BatchClassFile.Attr(document, "ID"), script.ReleaseDoc()) Or failed
                Next
            Next
            If releaseData IsNot Nothing Then Check("CloseScript", script.CloseScript())
        End If

Report:
        For Each line As String In file.ErrorLog.Concat(file.Messages)
            Console.WriteLine(line)
        Next
        Return If(failed, 1, 0)
    End Function

    ''' <summary>
    ''' Creates the class whose ProgId attribute names progId, from the assemblies in the program's folder.
    ''' </summary>
    Private Function CreateScript(progId As String) As Object
        For Each dll As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            Dim types As Type()
            Try
                types = Assembly.LoadFrom(dll).GetTypes()
            Catch ex As Exception When TypeOf ex Is BadImageFormatException OrElse TypeOf ex Is ReflectionTypeLoadException OrElse TypeOf ex Is FileLoadException
                Continue For
            End Try
            Dim type As Type = types.FirstOrDefault(Function(t) t.GetCustomAttributes(GetType(ProgIdAttribute), False).Cast(Of ProgIdAttribute)().Any(Function(a) String.Equals(a.Value, progId, StringComparison.OrdinalIgnoreCase)))
            If type IsNot Nothing Then Return Activator.CreateInstance(type)
        Next
        Throw New COMException("Cannot create the release script '" & progId & "'.")
    End Function

    Private Function Check(method As String, result As Object) As Boolean
        Dim value As Integer = CInt(result)
        Console.WriteLine("{0}: {1}", method, If(value = KfxReturnValue.KFX_REL_SUCCESS, "KFX_REL_SUCCESS", "error " & value))
        Return value = KfxReturnValue.KFX_REL_SUCCESS
    End Function
End Module
