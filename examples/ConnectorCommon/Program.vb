' Example host of Galtarix.Connector.Common: opens the setup form over a batch class file of the ReleaseLib stand-in.
Imports Galtarix.ReleaseLib

Module Program
    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: ConnectorCommonExample <batch class file> [document class] [release script]")
            Environment.Exit(2)
        End If
        Application.EnableVisualStyles()
        Dim oFile As New BatchClassFile(args(0))
        Dim oSetupData As New ReleaseSetupData(oFile, If(args.Length > 1, args(1), "Invoice"), If(args.Length > 2, args(2), "Example Export"))
        Call New SetupForm(oSetupData).ShowDialog()
    End Sub
End Module
