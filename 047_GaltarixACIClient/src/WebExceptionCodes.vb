Friend Module WebExceptionCodes

    Private Const cm_nHTTP_200_OK As Short = 200

    Private Const cm_nHTTP_401_Unauthorized As Short = 401

    Private Const cm_nHTTP_403_Forbidden As Short = 403

    ''' <summary>
    ''' Only 200 and 401 return False. 403 and every other code, including 0 or negative values,
    ''' count as reportable.
    ''' </summary>
    Public Function IsWebException(ByVal nHTTPErrorCode As Integer) As Boolean
        ' This method is used to decide if the exceptin should be generated or not
        ' Any errors which are differed then "Not identified" should be reported if available
        If nHTTPErrorCode = cm_nHTTP_200_OK Or nHTTPErrorCode = cm_nHTTP_401_Unauthorized Then
            Return (False)
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Takes a Short, unlike IsWebException; pass only codes that fit in a Short.
    ''' </summary>
    Public Function IsAuthenticationWebException(ByVal nHTTPErrorCode As Short) As Boolean
        ' Returns true if HTTP error is "Unauthorized"
        If nHTTPErrorCode = cm_nHTTP_401_Unauthorized Then
            Return (True)
        End If
        Return (False)
    End Function

    Public Function IsForbiddenWebException(ByVal nHTTPErrorCode As Short) As Boolean
        ' Returns true if HTTP error is "Forbidden"
        If nHTTPErrorCode = cm_nHTTP_403_Forbidden Then
            Return (True)
        End If
        Return (False)
    End Function
End Module
