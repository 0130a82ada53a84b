' Validates user-entered database inputs on Windows Forms. The control wrappers run a string
' check, and on failure they show a message box and put focus back on the control. ValidateNotNull
' and IsValidDatabaseName hold the string rules. CheckBatchesInProgress stops the caller while
' batches are in progress under certain storage settings. The exception classes supply
' resource-based default messages, and three of them pass their text through the resource
' manager's token replacement.
Imports System.Windows.Forms
Module clsDatabaseValidator
    ''' <summary>
    ''' Returns False and focuses the combo box when its text is blank or only whitespace;
    ''' ValidateNotNull has already shown the message, so this wrapper shows none itself.
    ''' </summary>
    Public Function ValidateComboBoxNotNull(ByRef cboControl As ComboBox, ByVal strMessage As String) As Boolean

        If (ValidateNotNull(cboControl.Text, strMessage) = False) Then
            cboControl.Focus()
            Return False
        End If
        Return True

    End Function
    Public Function ValidateTextBoxNotNull(ByRef txtControl As TextBox, ByVal strMessage As String) As Boolean
        If ValidateNotNull(txtControl.Text, strMessage) = False Then
            txtControl.Focus()
            Return False
        End If
        Return True
    End Function

    Public Function ValidateNotNull(ByVal strValue As String, ByVal strMessage As String) As Boolean
        Dim strTemp As String

        ' Trimming first makes whitespace-only input such as "   " count as empty.
        strTemp = Trim(strValue)

        ' The result is assigned rather than returned, so it starts True and only the empty case
        ' changes it to False.
        ValidateNotNull = True
        If strTemp = vbNullString Then
            ShowMsgBox(strMessage, MsgBoxStyle.Exclamation)
            ValidateNotNull = False
        End If

    End Function

    Public Function ValidateDatabaseName(ByRef txtControl As TextBox, ByVal strMessage As String) As Boolean
        ' Unlike the not-null wrappers, this one shows the message itself, because
        ' IsValidDatabaseName only reports a result.
        If IsValidDatabaseName(txtControl.Text) = False Then
            ShowMsgBox(strMessage, MsgBoxStyle.Exclamation)
            txtControl.Focus()
            Return False
        End If
        Return True
    End Function

    Public Function IsValidDatabaseName(ByVal strDatabaseName As String) As Boolean


        Dim strTemp As String
        Dim asc_num As Integer
        Dim LetterOrNumber As Boolean

        'Check for null or contains spaces while renaming
        If strDatabaseName = vbNullString Or InStr(1, strDatabaseName, " ", CompareMethod.Text) <> 0 Then
            IsValidDatabaseName = False
            Exit Function
        End If

        ' Beyond the empty and space checks, only the first character is examined; "Sales" and
        ' "_sales" pass, while "9sales" fails because only A–Z and underscore are allowed.
        strTemp = Mid(strDatabaseName, 1, 1)

        asc_num = AscW(strTemp)

        ' A first character with code 128 or above skips the letter check, and the name is
        ' accepted.
        If asc_num < 128 Then
            strTemp = UCase(strTemp)
            LetterOrNumber = (strTemp >= "A" And strTemp <= "Z")

            If strTemp <> "_" And Not LetterOrNumber Then
                IsValidDatabaseName = False
                Exit Function
            End If
        End If

        IsValidDatabaseName = True

    End Function

    Public Function CheckBatchesInProgress(ByRef oKfxConfig As Galtarix.IKfxDb.IKfxConfig, _
                                           ByVal bBatchStorageOption As Boolean) As Boolean

        ' Oracle database requires us to break up CWH Blob
        ' separately from the BatchTable and to run in single thread
        ' mode to accomplish this feat.
        ' Hence the condition below to ensure that Database dump command
        ' gets executed safely on Oracle.

        Dim bIsInternalStorageOption As Boolean

        ' Oracle or DB2 counts as internal storage, and so does the configured BatchStorageOption.
        bIsInternalStorageOption = oKfxConfig.IsDBMSOracle Or _
        oKfxConfig.IsDBMSIbmDb2

        bIsInternalStorageOption = bIsInternalStorageOption Or _
                oKfxConfig.BatchStorageOption


        ' The double negation equals bBatchStorageOption Or bIsInternalStorageOption; with False
        ' passed and a config that is neither Oracle nor DB2 and has BatchStorageOption False, the
        ' batch count is skipped and the function returns True.
        If Not (Not bBatchStorageOption And Not bIsInternalStorageOption) Then
            ' Any batch count above zero stops the caller with a critical message and a False
            ' result.
            If GetBatchesCount() > 0 Then
                Dim strMsg As String = (My.Resources.Resources.InProgressBatchesInSql)
                ShowMsgBox(strMsg, MsgBoxStyle.Critical)
                Return False
            End If
        End If

        Return True

    End Function

End Module

Friend Class DbConfigInvalidSqlServerInstanceException
    Inherits Exception

    Public Sub New()
        ' The parameterless constructor falls back to the resource text, which then goes through
        ' the same token replacement as a supplied message.
        Me.New(My.Resources.Resources.DbConfigInvalidSqlServerInstance)
    End Sub

    Public Sub New(message As String)
        Me.New(message, Nothing)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(message), innerException)
    End Sub
End Class
Friend Class DbConfigInvalidAuthenticationException
    Inherits Exception

    Public Sub New()
        Me.New(My.Resources.Resources.DbConfigInvalidAuthentication)
    End Sub

    Public Sub New(message As String)
        Me.New(message, Nothing)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(message), innerException)
    End Sub
End Class

Friend Class DbInputsInvalidException
    Inherits Exception

    ''' <summary>
    ''' This exception passes messages through unchanged, and the parameterless constructor uses the
    ''' base default message.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class


Public Class EnterpriseLicenseRequiredException
    Inherits Exception

    Public Sub New()
        Me.New(My.Resources.Resources.EnterpriseLicenseRequired)
    End Sub

    Public Sub New(message As String)
        Me.New(message, Nothing)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(message), innerException)
        ' The fixed HResult lets callers identify this error by its code, and ErrorCode reads it
        ' back.
        HResult = &H80042F20
    End Sub

    Public ReadOnly Property ErrorCode As Integer
        Get
            Return HResult
        End Get
    End Property
End Class
