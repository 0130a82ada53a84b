Imports System.Runtime.InteropServices

''' <summary>Opens the help topic of a screen.</summary>
Friend Module Help
    ''' <summary>
    ''' Shows the help topic of contextId through a COM help finder object.
    ''' </summary>
    Sub Show(contextId As Integer)
        Dim htmlHelp As Galtarix.KHelpFinder.KChmHlp = New Galtarix.KHelpFinder.KChmHlpClass()
        ' The Admin.ini path is built from the running assembly's folder, so the file must sit
        ' beside it.
        htmlHelp.ShowHelp(IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Admin.ini"), contextId)
        ' Releases the COM object at once instead of waiting for finalization.
        If Marshal.IsComObject(htmlHelp) Then Marshal.FinalReleaseComObject(htmlHelp)
    End Sub
End Module
