' Opens help topics through a COM helper and reads its service pack string. Show passes the path
' of Admin.ini, located beside the executing assembly. Each member releases its COM object right
' after use.
Imports System.Runtime.InteropServices

Friend Module Help
    Sub Show(contextId As Integer)
        Dim htmlHelp As KHelpFinder.KChmHlp = New KHelpFinder.KChmHlpClass()
        htmlHelp.ShowHelp(IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Admin.ini"), contextId)
        If Marshal.IsComObject(htmlHelp) Then Marshal.FinalReleaseComObject(htmlHelp)
    End Sub

    ReadOnly Property ServicePack() As String
        Get
            Dim htmlHelp As KHelpFinder.KChmHlp = New KHelpFinder.KChmHlpClass()
            Dim servicePackString = htmlHelp.ServicePack
            If Marshal.IsComObject(htmlHelp) Then Marshal.FinalReleaseComObject(htmlHelp)
            Return servicePackString
        End Get
    End Property
End Module
