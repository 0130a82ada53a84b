Imports System.Runtime.InteropServices

''' <summary>Helpers the ACI server and client share: transfer GUIDs, batch folder names, releasing COM and KDO objects.</summary>
Public Module ACIGlobal

    ''' <summary>A new GUID in registry form, e.g. {0F8FAD5B-D9CB-469F-A165-70867728950E}.</summary>
    Public Function GenerateGuid() As String
        Return "{" & System.Guid.NewGuid().ToString().ToUpper() & "}"
    End Function

    ''' <summary>The batch's folder name: its number as eight hex digits, e.g. 255 gives 000000FF.</summary>
    Public Function HexBatchNumber(ByVal lBatchID As Integer) As String
        Return Right("00000000" & Hex(lBatchID), 8)
    End Function

    ''' <summary>Releases a COM object now rather than at garbage collection; a .NET object is only dropped.</summary>
    Public Sub ReleaseComObject(ByRef oObject As Object)
        If oObject IsNot Nothing AndAlso Marshal.IsComObject(oObject) Then
            Marshal.ReleaseComObject(oObject)
        End If
        oObject = Nothing
    End Sub

    ''' <summary>Closes a KDO database that is open and releases it.</summary>
    Public Sub ReleaseKdoObject(ByRef oDatabase As Galtarix.IKdoLib.KdoDatabase)
        If oDatabase IsNot Nothing AndAlso oDatabase.IsOpen Then
            oDatabase.Close()
        End If
        Dim oObject As Object = oDatabase
        ReleaseComObject(oObject)
        oDatabase = Nothing
    End Sub

End Module
