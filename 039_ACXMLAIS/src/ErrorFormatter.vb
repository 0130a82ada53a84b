''' <summary>
'''  A type for formatting error messages from error codes.
''' </summary>
Public Class ErrorFormatter

#Region "Formatting"
    ''' <summary>
    '''  Gets an error message given a custom error code.
    ''' </summary>
    Public Function Format(ByVal eErrorCode As KfxAIErr) As String
        Dim strMessage As String
        Dim strResourceName As String

        'Get the error message from the resource.
        strResourceName = "str" & (eErrorCode + 9000)
        ' GetString without a culture uses the current UI culture, not Resources.Culture.
        strMessage = My.Resources.ResourceManager.GetString(strResourceName)

        Return strMessage
    End Function

    ''' <summary>
    '''  Gets an error message given a custom error code and with a string parameter.
    ''' </summary>
    Public Function Format(ByVal eErrorCode As KfxAIErr, ByVal strParameter As String) As String
        Dim strMessage As String

        strMessage = Format(eErrorCode)

        ' The parameter fills {0}; String.Format throws if the message is Nothing.
        Return String.Format(strMessage, strParameter)
    End Function
#End Region
End Class
