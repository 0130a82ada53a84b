Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Public Module GeneralUtils

    Private Const c_strProductShort As String = "{ProductShort}"

    'Invalid characters for file folder names
    Public Const c_strFileFolderNameInvalidCharacters As String = "[\*\|\\/:\?<>""]"

    ' Replacement for invalid characters
    Public Const c_strFileFolderNameReplaceCharacter As String = "_"

    ' Constant UI text maximum length
    Public Const c_nConstantTextMaxLength As Integer = 128

    ' KfxResourceManager type reference
    Private m_oKfxResourceManagerType As Type = Nothing

    ' CaptureInfo type reference
    Private m_oCaptureInfoType As Type = Nothing


    '    Name: GetHelpFilePath
    '
    ' Purpose: Returns full help file path in current folder
    '
    '   Input: helpFileName
    '
    ' Returns: Returns full help file path
    '---------------------------------------------------------------------------------
    Public Function GetHelpFilePath(ByVal helpFileName As String) As String
        ' The file is resolved beside this assembly, whatever the current directory is.
        Dim strFullPath As String = Assembly.GetExecutingAssembly().Location
        strFullPath = IO.Path.GetDirectoryName(strFullPath)
        Return IO.Path.Combine(strFullPath, helpFileName)
    End Function

    '    Name: ReplaceFileFolderNameInvalidCharacters
    '
    ' Purpose: Replaces invalid characters from a proposed file/folder name with underscore character
    '
    ' In/Out: strInput - input file/folder name with possibly invalid characters
    '
    ' Return: File/folder name with invalid characters replaced
    '  Calls: None
    'Called by: Note Plugin
    '---------------------------------------------------------------------------------
    Public Function ReplaceFileFolderNameInvalidCharacters(ByVal strInput As String) As String
        Dim strResult As String = Nothing
        ' Both Nothing and an empty string give Nothing, not an empty string.
        If Not String.IsNullOrEmpty(strInput) Then
            ' Each character in the class * | \ / : ? < > " becomes "_". For example, "a:b?c"
            ' gives "a_b_c".
            strResult = Regex.Replace(strInput, c_strFileFolderNameInvalidCharacters, c_strFileFolderNameReplaceCharacter)
        End If
        Return strResult
    End Function

    '    Name: IsIllegalFileFolderName
    '
    ' Purpose: Checks filename
    '
    ' In/Out: strValue - file name
    '
    ' Return: True  - contain illegal characters
    '         False - is legal
    '  Calls: None
    'Called by: Note Plugin
    '---------------------------------------------------------------------------------
    Public Function IsIllegalFileFolderName(ByRef strValue As String) As Boolean
        Return Regex.IsMatch(strValue, c_strFileFolderNameInvalidCharacters)
    End Function

    '    Name: IsWindowsReservedCommand
    '
    ' Purpose: Checks filename
    '
    ' In/Out: strValue - file name
    '
    ' Return: True  - is a Windows reserved name
    '         False - is legal
    '  Calls: None
    'Called by: Note Plugin
    '---------------------------------------------------------------------------------
    Public Function IsWindowsReservedCommand(ByRef strValue As String) As Boolean
        ' The whole name must match, so "con.txt" and "com10" do not. Only com and lpt
        ' followed by one digit match.
        Const strMatchWindowsReservedCommand As String = "^(con|prn|aux|nul|com\d|lpt\d)$"
        Return Regex.IsMatch(strValue, strMatchWindowsReservedCommand, RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Loads the specified assembly from the folder of this assembly
    ''' </summary>
    ''' <param name="strName">Assembly name to load. For example, 'Galtarix.SDK.CaptureInfo.dll'</param>
    ''' <returns>Loaded assembly or Nothing if the assembly is not in the folder of this assembly</returns>
    Public Function LoadAssembly(ByVal strName As String) As Assembly
        ' This resolves against the folder of this assembly, as GetHelpFilePath does, not the
        ' process working directory.
        Dim strCurrentFolder As String = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        Dim strAssemblyPath As String = String.Format("{0}\{1}", strCurrentFolder, strName)
        Dim oAssembly As System.Reflection.Assembly = Nothing

        ' A missing file yields Nothing rather than an exception.
        If (IO.File.Exists(strAssemblyPath)) Then
            oAssembly = Assembly.LoadFile(strAssemblyPath)
        End If

        Return oAssembly
    End Function

    ''' <summary>
    ''' Sets the current thread UI language to the capture product's language
    ''' </summary>
    ''' <remarks>This method is light-weighted and stable because
    ''' it calls API from ACL without referencing components</remarks>
    Public Sub ApplyLocalizationIfPossible()
        Try
            ' The type is looked up once and kept. If the DLL is absent, the lookup repeats on
            ' each call.
            If (m_oCaptureInfoType Is Nothing) Then
                Dim oCaptureInfo As Assembly = LoadAssembly("Galtarix.SDK.CaptureInfo.dll")

                If (oCaptureInfo IsNot Nothing) Then
                    m_oCaptureInfoType = oCaptureInfo.GetType("Galtarix.SDK.CaptureInfo.CaptureInfo")
                End If
            End If

            If (m_oCaptureInfoType Is Nothing = False) Then
                ' The current thread is passed so the product library can set this thread's UI
                ' language. All exceptions are swallowed, so the default language stays.
                Dim ocaptureInfoInstance As Object = Activator.CreateInstance(m_oCaptureInfoType)
                m_oCaptureInfoType.InvokeMember("SetThreadUILanguage", BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static, _
                    Type.DefaultBinder, ocaptureInfoInstance, New Object() {System.Threading.Thread.CurrentThread})
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces Galtarix with {ProductShort} and then replaces the token with the product name if localization possible
    ''' </summary>
    ''' <param name="strSubject">String to replace</param>
    ''' <returns>Modified string</returns>
    Public Function RebrandName(ByVal strSubject As String) As String
        Dim strResult As String = strSubject
        ' Every "Galtarix" becomes the token first, so the product library can swap in the
        ' current brand name. For example, "Galtarix Export" becomes "{ProductShort} Export".
        Dim strGaltarixReplaced As String = strResult.Replace("Galtarix", c_strProductShort)
        strResult = RebrandNameIfPossible(strGaltarixReplaced)

        ' An unchanged token string means no brand name was applied, for instance because
        ' ACLog.dll is missing. The original text is then returned rather than leaving a raw
        ' "{ProductShort}" visible. The comparison ignores case.
        If (String.Compare(strResult, strGaltarixReplaced, True) = 0) Then
            strResult = strSubject
        End If

        Return strResult
    End Function

    ''' <summary>
    ''' Replaces product tokens with the product name if localization possible.
    ''' </summary>
    ''' <param name="strSubject">String to replace</param>
    ''' <returns>Modified string</returns>
    Private Function RebrandNameIfPossible(ByVal strSubject As String) As String
        Dim strResult As String = strSubject

        Try
            ' The type is cached only once it is found, so a missing library is looked for
            ' again on every call.
            If (m_oKfxResourceManagerType Is Nothing) Then
                Dim oACLog As Assembly = LoadAssembly("ACLog.dll")

                If (oACLog IsNot Nothing) Then
                    m_oKfxResourceManagerType = oACLog.GetType("Galtarix.RENLETEC.Error.KfxResourceManager")
                End If
            End If

            If (m_oKfxResourceManagerType Is Nothing = False) Then
                ' The constructor gets "ACLog" as its only argument. Any failure in loading,
                ' construction or invocation leaves the input unchanged.
                Dim ocaptureInfoInstance As Object = Activator.CreateInstance(m_oKfxResourceManagerType, New [Object]() {"ACLog"})
                strResult = CStr(m_oKfxResourceManagerType.InvokeMember("ReplaceProductTokens", BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static, _
                    Type.DefaultBinder, ocaptureInfoInstance, New Object() {strSubject}))
            End If
        Catch

        End Try

        Return strResult
    End Function

End Module
