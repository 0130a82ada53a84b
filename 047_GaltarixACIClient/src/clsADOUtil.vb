''' <summary>
''' Shared helpers turn database values that may be Nothing or DBNull into plain values, falling
''' back to 0 or vbNullString. Each converter asks ValidateValue first and swallows conversion
''' errors, so bad input yields the fallback rather than an exception.
''' </summary>
Public Class clsADOUtil

    '*******************************************************************************
    Public Shared Function NullToShort(ByVal vValue As Object) As Short
        NullToShort = 0
        Try
            If ValidateValue(vValue) Then
                ' Out-of-range input such as 40000 throws, which is absorbed and leaves 0.
                NullToShort = CShort(vValue)
            End If
        Catch
        End Try
    End Function

    '*******************************************************************************
    Public Shared Function NullToLong(ByVal vValue As Object) As Integer
        NullToLong = 0
        Try
            If ValidateValue(vValue) Then
                ' CLng yields a Long that narrows to Integer, so 3000000000 overflows here and the
                ' result stays 0.
                NullToLong = CLng(vValue)
            End If
        Catch
        End Try
    End Function

    '*******************************************************************************
    Public Shared Function NullToString(ByVal vValue As Object) As String
        NullToString = vbNullString
        Try
            If ValidateValue(vValue) Then
                NullToString = CStr(vValue)
            End If
            Return NullToString
        Catch
        End Try
    End Function

    ' ValidateValue
    ' Check to see if 'vValue' is Null or DBNull.
    ' Return True if 'vValue' is present, else return False.
    '*******************************************************************************
    Public Shared Function ValidateValue(ByVal vValue As Object) As Boolean
        ' DBNull is tested before Nothing; both count as absent.
        ValidateValue = Not TypeOf (vValue) Is DBNull
        If ValidateValue Then
            ValidateValue = vValue IsNot Nothing
        End If
    End Function

End Class
