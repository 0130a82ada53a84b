Imports System.ServiceModel

Public Module ExtensionMethods

    Public Function WcfSecurityMode(ByVal url As Uri) As BasicHttpSecurityMode
        If (url.Scheme = "https") Then
            ' Don't want to enforce basic auth over HTTPS which requires user / password logon
            Return BasicHttpSecurityMode.Transport
        Else
            Return BasicHttpSecurityMode.TransportCredentialOnly
        End If
    End Function

    Public Function Append(ByVal url As Uri, ByVal value As String) As Uri
        ' A null or empty segment returns the same Uri without a trailing slash being added.
        If String.IsNullOrEmpty(value) Then
            Return url
        End If

        Return New Uri(String.Format("{0}/{1}", System.Text.RegularExpressions.Regex.Replace(url.ToString(), "[ /]+$", String.Empty), value))
    End Function

End Module
