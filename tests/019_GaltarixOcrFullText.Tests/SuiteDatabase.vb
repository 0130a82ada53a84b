Imports System.IO
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Microsoft.Win32

''' <summary>
''' The suite's database of a server folder of the tests' own, shared by the module tests of 009,
''' 019 and 032 (linked there).
''' </summary>
Friend Module SuiteDatabase
    ''' <summary>Makes the folder anew and points this process at it as the server folder.</summary>
    Friend Sub UseServerFolder(ByVal strServer As String)
        If Directory.Exists(strServer) Then Directory.Delete(strServer, True)
        Directory.CreateDirectory(strServer)
        ' AscentInfo keeps the server path once read, so the machine's setting is put back at once.
        Dim oldValue As Object = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM)?.GetValue("ServerPath")
        AscentInfo.SetRegistrySetting("ServerPath", strServer, False)
        If oldValue IsNot Nothing Then
            Registry.LocalMachine.CreateSubKey(AscentInfo.AscentHKLM).SetValue("ServerPath", oldValue)
        Else
            Registry.LocalMachine.CreateSubKey(AscentInfo.AscentHKLM).DeleteValue("ServerPath", False)
        End If
    End Sub

    Friend Function Database(Of T)(ByVal work As Func(Of KdoDatabase, T)) As T
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Try
            Return work(oDb)
        Finally
            oDb.Close()
        End Try
    End Function

    Friend Sub Insert(ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Database(Function(oDb)
                     Dim oRs As KdoRecordset = oDb.OpenTable(strTable)
                     oRs.AddNew()
                     For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
                         oRs.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
                     Next
                     oRs.Update()
                     Return 0
                 End Function)
    End Sub
End Module
