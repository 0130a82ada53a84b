Imports System.Runtime.CompilerServices
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

''' <summary>
''' The forms this library calls 050's KDO wrappers by: the recordset's field values as properties,
''' and a command's parameters and Execute with the engine's defaults.
''' </summary>
Friend Module KcCompat

    <Extension()>
    Friend Function FieldValue(ByVal oRS As KcRecordset, ByVal varField As Object) As Object
        Return oRS.get_FieldValue(varField)
    End Function

    <Extension()>
    Friend Function FieldValueString(ByVal oRS As KcRecordset, ByVal varField As Object) As String
        Return oRS.get_FieldValueString(varField)
    End Function

    <Extension()>
    Friend Function FieldValueShort(ByVal oRS As KcRecordset, ByVal varField As Object) As Short
        Return oRS.get_FieldValueShort(varField)
    End Function

    <Extension()>
    Friend Function FieldValueLong(ByVal oRS As KcRecordset, ByVal varField As Object) As Integer
        Return oRS.get_FieldValueLong(varField)
    End Function

    <Extension()>
    Friend Function AddParameter(ByVal oCommand As KcCommand, ByVal bstrName As String, ByVal varValue As Object) As KdoParameter
        Return oCommand.AddParameter(bstrName, varValue, 0, ParameterType.Input)
    End Function

    <Extension()>
    Friend Function Execute(ByVal oCommand As KcCommand) As Integer
        Return oCommand.Execute(True)
    End Function

End Module
