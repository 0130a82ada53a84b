Imports Galtarix.Capture.CaptureModule.InteropServices

''' <summary>
''' Turns error codes into localized messages and passes them to ImportLogin.LogError.
''' </summary>
Public Class ErrorLogger
    Private m_oImportLogin As ImportLogin
    Private m_oErrorFormatter As ErrorFormatter

    #Region "Instance Creation"
    ''' <summary>
    '''  Creates a new ErrorLogger
    ''' </summary>
    Public Sub New(ByVal oImportLogin As ImportLogin)
        m_oImportLogin = oImportLogin
        m_oErrorFormatter = New ErrorFormatter()
    End Sub
    #End Region

    #Region "Logging"
    ''' <summary>
    '''  Logs an error given an error code.
    ''' </summary>
    Public Sub Log(ByVal eErrorCode As KfxAIErr)
        Dim strMessage As String

        strMessage = m_oErrorFormatter.Format(eErrorCode)
        ' No exception is involved here, so the stack trace passed on is empty.
        LogError(eErrorCode, strMessage, "")
    End Sub

    ''' <summary>
    '''  Logs an error given an error code and a string parameter.
    ''' </summary>
    Public Sub Log(ByVal eErrorCode As KfxAIErr, ByVal strParameter As String)
        Dim strMessage As String

        strMessage = m_oErrorFormatter.Format(eErrorCode, strParameter)
        LogError(eErrorCode, strMessage, "")
    End Sub

    ''' <summary>
    '''  Logs an error given an error code and an exception.
    ''' </summary>
    Public Sub Log(ByVal oException As Exception, ByVal eErrorCode As KfxAIErr)
        Dim strMessage As String

        strMessage = m_oErrorFormatter.Format(eErrorCode)
        LogException(oException, eErrorCode, strMessage)
    End Sub

    ''' <summary>
    '''  Logs an error given an error code and an exception.
    ''' </summary>
    Public Function Log(ByVal oException As Exception, ByVal eErrorCode As KfxAIErr, ByVal strParameter As String) As String
        Dim strMessage As String

        strMessage = m_oErrorFormatter.Format(eErrorCode, strParameter)
        ' Returns the combined message so the caller can reuse the same text.
        Return LogException(oException, eErrorCode, strMessage)
    End Function

    ''' <summary>
    '''  Logs an exception
    ''' </summary>
    Private Function LogException(ByVal oException As Exception, ByVal eErrorCode As KfxAIErr, ByVal strDescription As String) As String
        Dim strMessage As String

        ' Example: "Cannot open file" with exception text "Access denied" becomes "Cannot open
        ' file [Access denied]".
        strMessage = String.Format("{0} [{1}]", strDescription, oException.Message)
        LogError(eErrorCode, strMessage, oException.StackTrace)

        Return strMessage
    End Function

    ''' <summary>
    '''  Logs the error.
    ''' </summary>
    Private Sub LogError(ByVal eErrorCode As KfxAIErr, ByVal strMessage As String, ByVal strStackTrace As String)
        ' Uses the same 9000 offset as ErrorFormatter, so code 16 is reported as 9016.
        m_oImportLogin.LogError(eErrorCode, 9000, _
                                9000 + eErrorCode, _
                                strMessage, strStackTrace, 0)
    End Sub
    #End Region
End Class
