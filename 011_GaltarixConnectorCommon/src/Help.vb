Imports Galtarix.KHelpFinder
Imports System.Reflection
Imports System.IO
Imports System.Runtime.InteropServices

Friend Module Help

    ''' <summary>
    ''' Shows help window for specifies context identifier
    ''' </summary>
    ''' <param name="contextId">Help context identifier</param>
    ''' <remarks>Call this function from OCX as display HTML Help</remarks>
    Public Sub Show(ByVal contextId As Integer)
        Dim hlp As KChmHlp = New KChmHlpClass()
        ' The help finder is given the path of Admin.ini beside this assembly together with
        ' the context id.
        hlp.ShowHelp(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Admin.ini"), contextId)
        ' This releases the COM object at once instead of waiting for garbage collection.
        If Marshal.IsComObject(hlp) Then Marshal.FinalReleaseComObject(hlp)
    End Sub

    ''' <summary>
    ''' Gets the application service pack version
    ''' </summary>
    ''' <value>Service pack version</value>
    Public ReadOnly Property ServicePack As String
        Get
            Dim hlp As KChmHlp = New KChmHlpClass()
            Dim appServicePack As String = hlp.ServicePack
            ' The value is copied out before the COM object is released.
            If Marshal.IsComObject(hlp) Then Marshal.FinalReleaseComObject(hlp)
            Return appServicePack
        End Get
    End Property

End Module
