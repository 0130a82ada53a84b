Imports Galtarix.Capture.SDK.CustomModule
Imports System.Runtime.InteropServices

Friend Module Utility

    ''' <summary>
    ''' This calls ReleaseComObject() on the RCW when the object is a COM object.
    ''' It then sets that reference (the caller's variable) to Nothing.
    ''' </summary>
    Public Sub ReleaseComObject(Of T As Class)(ByRef comObject As T)
        ' A Nothing reference returns at once. A non-COM object is not released, but the caller's
        ' variable is still set to Nothing.
        If comObject Is Nothing Then Return

        ' The In-Process RCW is cleared by calling FinalReleaseComObject().
        ' The Out-of-Process RCW is cleared by calling ReleaseComObject().
        If Marshal.IsComObject(comObject) Then Marshal.ReleaseComObject(comObject)

        ' The following sets the reference to Nothing in whatever code that's calling this function.
        comObject = Nothing
    End Sub

#Region "Validation functions"

    ''' <summary>
    '''     Validate structured GUID string.
    ''' </summary>
    ''' <param name="strGUID"></param>
    Friend Sub ValidateGuid(ByVal strGUID As String)
        ' Nothing or an empty string passes without error. Only non-empty text is checked.
        If Not String.IsNullOrEmpty(strGUID) Then
            Try
                If strGUID.StartsWith("{") AndAlso strGUID.EndsWith("}") Then
                    ' The Guid constructor throws on a malformed value, and the Catch turns that
                    ' into the same invalid-argument error.
                    Dim parsedGuid As New Guid(strGUID)
                    Return
                End If
            Catch ex As Exception
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
            End Try
            ' Reached only when the braces are missing.
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End If
    End Sub
#End Region

End Module
