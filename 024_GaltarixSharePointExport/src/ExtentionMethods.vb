Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Module ExtentionMethods
    ''' <summary>
    ''' Anchors the error icon on the control's left with 2 pixels of padding before the message is
    ''' set.
    ''' </summary>
    <Extension()> _
    Public Sub SetErrorMessage(ByVal errorProvider As ErrorProvider, ByVal control As Control, ByVal message As String)
        errorProvider.SetIconAlignment(control, ErrorIconAlignment.MiddleLeft)
        errorProvider.SetIconPadding(control, 2)
        errorProvider.SetError(control, message)
    End Sub

    <Extension()> _
        Public Function Append(ByVal url As Uri, ByVal value As String) As Uri
        If String.IsNullOrEmpty(value) Then Return url
        Return New Uri(String.Format("{0}/{1}", Regex.Replace(url.ToString, "[ /]+$", String.Empty), value))
    End Function

    <Extension()> _
        Public Function LastSegment(ByVal url As Uri) As String
        ' Removes at most one space or slash at each end, then unescapes: "b%20c/" becomes "b c".
        Return Uri.UnescapeDataString(Regex.Replace(url.Segments.Last, "^[ /]|[ /]$", String.Empty))
    End Function

    <Extension()> _
        Public Function Parent(ByVal url As Uri) As Uri
        Return New Uri(Regex.Replace(url.ToString, "/[^/]+/$|/[^/]+$", String.Empty))
    End Function

    <Extension()> _
        Public Function TrimSpaceSlash(ByVal s As String) As String
        ' Strips every leading and trailing slash or space.
        Return Regex.Replace(s, "^[/ ]+|[/ ]+$", String.Empty)
    End Function


End Module
