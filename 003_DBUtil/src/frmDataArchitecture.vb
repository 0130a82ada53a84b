Option Strict On
Option Explicit On

Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Reflection
Imports Galtarix.DBCopy
Imports Galtarix.RENLETEC.Diagnostics.NET
Imports Galtarix.RENLETEC.Forms

Imports Galtarix.IKfxDb
Imports Galtarix.RENLETEC.Error

Partial Friend Class frmDataArchitecture


#Region "Module Level "

    ''' <summary>
    ''' Right keeps only the last 32767 characters, so the oldest text drops first. For example,
    ''' 32760 characters already shown plus a 10-character message and CrLf make 32772, and the
    ''' first 5 characters are cut.
    ''' </summary>
    Private Const MAX_MSG_LENGTH As Integer = 32767
    Private Const mc_nErrUserCanceled As Integer = 122

    ''' <summary>
    ''' The instance is created with the form and released in Dispose. WithEvents binds the Status
    ''' and Warning handlers below, so the move reports progress through this form.
    ''' </summary>
    Private WithEvents m_oDbMove As New DatabaseMove
    Private m_bSqlAuthentication As Boolean
    Private m_oMoveTransaction As Galtarix.IKdoLib.KdoMoveTransaction
    Private m_bCancel As Boolean
    Private m_oDatabaseMoveException As DatabaseMoveException

#End Region

#Region "Public Methods"


    '==========================================================================================
    ' FunctionInfo: New
    '      Purpose: Constructor
    ' Parameters:
    '        Input: NA
    '       Output: NA
    '       Return: NA
    '==========================================================================================
    Public Sub New()

        InitializeComponent()
        KfxFormResourceManager.ReplaceProductTokens(Me)

    End Sub
    ' ***********************************************************************************
    ' Function: DoMove
    ' Purpose:  Shows the form.
    '           When the form is shown, the actual database move operation is begun.
    '           If the operation is canceled, an OperationCanceledException is thrown.
    '           If the operation fails, a DatabaseMoveException is thrown.
    ' Inputs:   pointer to KdoMoveTransaction object
    ' Returns:  NA
    ' ***********************************************************************************
    Public Sub DoMove(ByRef oMoveTransaction As Galtarix.IKdoLib.KdoMoveTransaction)
        Dim drResult As System.Windows.Forms.DialogResult

        ' PerformMove reads this field when the form is shown, so it must be set before
        ' ShowDialog.
        m_oMoveTransaction = oMoveTransaction

        ' Check for windows authentication
        CheckWinAuthentication()

        ' ShowDialog raises OnShown, which runs the whole move on the UI thread before this call
        ' returns.
        drResult = ShowDialog()
        ' Cancel comes from closing the window without using the button. The button itself only
        ' ever returns OK or Abort, and once the move has ended its result is used instead.
        If drResult = Windows.Forms.DialogResult.Cancel AndAlso btnCancel.DialogResult <> Windows.Forms.DialogResult.None Then
            drResult = btnCancel.DialogResult
        End If
        If drResult = Windows.Forms.DialogResult.Cancel Then
            Throw New OperationCanceledException
        ElseIf drResult = Windows.Forms.DialogResult.Abort Then
            ' OnShown stores the exception before setting Abort, so it is never Nothing at this
            ' point.
            Throw m_oDatabaseMoveException
        End If
    End Sub
    '***********************************************************************************
    ' Procedure: ChangeAuthenticaton
    '   Purpose: Changes between SQL authentication and Windows NT authentication.
    '    Inputs: bSqlAuthentication: true for SQL, false for Windows.
    '            strLoginID: user name for SQL Server
    '            strPassword: password for SQL Server
    '   Outputs: NA
    '***********************************************************************************
    Public Sub ChangeAuthentication(ByVal bSqlAuthentication As Boolean, ByVal strLoginID As String, ByVal strPassword As String)
        Dim oApp As IKfxConfig

        ' This is set before the check so the check sees the new mode. If the check throws, the
        ' config below is not written.
        m_bSqlAuthentication = bSqlAuthentication

        ' Check for windows authentication
        CheckWinAuthentication()

        oApp = Utilities.GetIKfxConfig()

        oApp.SqlAuthentication = bSqlAuthentication
        oApp.SqlUserID = strLoginID
        oApp.SqlPassword = strPassword


    End Sub
    Private Function CheckEnterpriseLicense() As Boolean
        Return Utilities.CheckFeatureLicense(15)
    End Function

#End Region

#Region " Private Methods"

    Private Sub CheckWinAuthentication()
        ' Windows authentication is refused while boost is enabled. m_bSqlAuthentication defaults
        ' to False, so DoMove throws here unless ChangeAuthentication(True, ...) was called first.
        If Not m_bSqlAuthentication And Utilities.g_oACBoost.IsBoostEnabled Then
            Throw New DbConfigInvalidAuthenticationException
        End If
    End Sub

    ' ************************************************************************************************
    '
    '   LoadServers
    '       - Purpose: Returns a list of all known legal SQL Servers on the network
    '       - Inputs:  NA
    '       - Outputs: NA
    '       - Returns: List of server names
    '
    ' ************************************************************************************************
    Public Function LoadServers() As List(Of String)

        Dim strServerName As String
        Dim strServerList As New List(Of String)
        Dim dtServers As DataTable
        Dim drServer As DataRow

        Try

            ' False asks for servers across the network, not only local ones.
            dtServers = SmoApplication.EnumAvailableSqlServers(False)

            If dtServers.Rows.Count > 0 Then
                ' Found some SQL Servers on the network
                For Each drServer In dtServers.Rows

                    ' A Name that is not a string, such as DBNull, makes CStr throw
                    ' InvalidCastException, which is handled below. Names collected before that
                    ' point are still returned.
                    strServerName = CStr(drServer.Item("Name"))

                    If IsLegalSqlServerName(strServerName) Then
                        ' Add the server name to the list
                        strServerList.Add(strServerName)
                    End If

                Next drServer
            End If

            dtServers.Clear()

        Catch icx As InvalidCastException
            MessageBox.Show(My.Resources.DatabaseNotSupported, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ' Any other failure is swallowed, and the names gathered so far, possibly none, are
            ' returned.
            Exit Try
        End Try

        Return strServerList

    End Function
    ' ************************************************************************************************
    '
    '   IsLegalSqlServerName
    '       - Purpose: Checks for legal SQL server names
    '       - Inputs:  Server name
    '       - Outputs: NA
    '       - Returns: Boolean
    '
    ' ************************************************************************************************
    Public Function IsLegalSqlServerName(strServerName As String) As Boolean
        'Acceptable if more than zero length and not "(local)" and not one of the product's own instances
        Dim strKC90Instance As String
        Dim strKC20RInstance As String
        Dim strAC70Instance As String
        ' Instances are matched by suffix. For example, "HOST\GALTARIXCAPTURE" is rejected because
        ' its last 15 characters equal "\GALTARIXCAPTURE". Right returns the whole string when it
        ' is shorter than the suffix.
        strKC90Instance = String.Format("\{0}", "GaltarixCapture".ToUpper)
        strKC20RInstance = String.Format("\{0}", "GaltarixCap2008R2".ToUpper)
        strAC70Instance = String.Format("\{0}", "AscentCapture".ToUpper)
        strServerName = UCase(strServerName)

        IsLegalSqlServerName = (Not String.IsNullOrEmpty(strServerName) _
                                 And UCase(strServerName) <> UCase(My.Resources.LocalServer) _
                                 And UCase(Microsoft.VisualBasic.Right(strServerName, Len(strKC90Instance))) <> strKC90Instance _
                                 And UCase(Microsoft.VisualBasic.Right(strServerName, Len(strKC20RInstance))) <> strKC20RInstance _
                                 And UCase(Microsoft.VisualBasic.Right(strServerName, Len(strAC70Instance))) <> strAC70Instance)

    End Function


    ' ************************************************************************************************
    '
    '   ChangeBatchStorageOption
    '       - Purpose: Checks for batches and then changes BatchStorageOption in registry
    '       - Inputs:  old and new batchstorageoption status
    '       - Outputs: NA
    '       - Returns: NA
    '
    ' ************************************************************************************************
    Public Sub ChangeBatchStorageOption(bBatchStorageOptionOldState As Boolean, bBatchStorageOptionNewState As Boolean)
        Dim oApp As IKfxConfig

        ' Nothing is checked or written when the state does not change.
        If bBatchStorageOptionOldState <> bBatchStorageOptionNewState Then
            Using bcClient As New BatchCatDbClientRtc(True)
                ' check if there are any batches in the database
                If bcClient.GetBatchCount > 0 Then
                    ' With batches present the option is left untouched and the caller gets this
                    ' exception.
                    Throw New UnableToChangeDatabaseConfigurationException
                Else
                    oApp = Utilities.GetIKfxConfig

                    oApp.BatchStorageOption = bBatchStorageOptionNewState
                End If
            End Using
        End If

    End Sub
    ' ***********************************************************************************
    ' Function: GetServerName
    ' Purpose:  This method returns the server name. It does not go thru the KCConfig object in case the 
    '           object does not have current values.
    ' Inputs:   NA
    ' Returns:  KcConfig.Server Name 
    ' ***********************************************************************************
    Private Function GetServerName() As String
        Return Utilities.g_oBatchCatDBAdmin.Server
    End Function
    ' ***********************************************************************************
    ' Function: btnCancel_Click
    ' Purpose:  Sets m_bCancel to true.  
    '           This variable, in turn, will be checked by the callback function m_oDbMove_Status
    ' Inputs:   NA
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Only the first click requests a cancel. After that the button carries OK, so the next
        ' click closes the dialog.
        If btnCancel.DialogResult = System.Windows.Forms.DialogResult.None Then
            m_bCancel = True
            ' The flag is handed back to the component at its next Status callback.
            m_oDbMove.Cancel = True
            btnCancel.Text = My.Resources.OK
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
    ' ***********************************************************************************
    ' Function: m_oDbmMove_Status
    ' Purpose:  This method is a callback from the database move component to give progress 
    '           information.  It displays a string of progress information and puts the 
    '           contents of m_bCancel into bCancel so that the move component can stop 
    '           if the user has canceled the move.
    ' Inputs:   strMsg - status message from the move component.  It is added to the 
    '               text box that displays progress information.
    '           bCancel - set to TRUE when the user has canceled the move.
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub m_oDbMove_Status(ByVal strMsg As String, _
                 ByRef bCancel As Boolean) Handles m_oDbMove.Status
        ' The move blocks the UI thread, so without this the Cancel click and repaints would not
        ' be processed until Move returned.
        Application.DoEvents()
        AddMessage(KfxResourceManager.ReplaceProductTokens(strMsg))
        ' bCancel is ByRef, so this is how the component learns the user canceled.
        bCancel = m_bCancel
    End Sub
    ' ***********************************************************************************
    ' Function: m_oDbMove_Warning
    ' Purpose:  This method is a callback from the database move component to show warning 
    '           or error messages.
    ' Inputs:   strWarning - text of the warning or error message
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub m_oDbMove_Warning(ByVal strWarning As String) Handles m_oDbMove.Warning
        Application.DoEvents()

        AddMessage(KfxResourceManager.ReplaceProductTokens(strWarning))
    End Sub
    ' ***********************************************************************************
    ' Function: PerformMove
    ' Purpose:  This is the meat and potatoes of ther database move operation.  This
    '           function calls the sub that will actually move the database.  It then
    '           logs the error if the move fails.
    ' Inputs:   NA
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub PerformMove()
        Dim bEnterpriseLicense As Boolean

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Pass a flag for the enterprise license to check for Get Serial Number Failed error
            ' so we can give a better error message

            bEnterpriseLicense = Utilities.CheckFeatureLicense(15)
            ' Either feature license 15 or 518 counts. 518 is checked only when 15 is absent.
            If Not bEnterpriseLicense Then
                bEnterpriseLicense = Utilities.CheckFeatureLicense(518)
            End If
            m_oDbMove.HasEnterpriseLicense = bEnterpriseLicense

            m_oDbMove.Move(m_oMoveTransaction)

            ' This is reached only when Move returned without a COMException, so closing through
            ' the button yields OK and DoMove returns normally.
            btnCancel.Text = My.Resources.OK   ' LOC: OK
            btnCancel.DialogResult = DialogResult.OK
        Catch ex As Runtime.InteropServices.COMException
            Dim oMethod As MethodBase
            Dim strProcedure As String
            Dim lCode As Integer
            Dim strMsg As String
            Dim bWriteDBLog As Boolean

            ' Every case logs 1004 except &HFAF, which logs 1002.
            lCode = 1004
            bWriteDBLog = True

            ' Only the low 16 bits are compared. For example, an ErrorCode of &H80040FAF masks to
            ' &HFAF.
            Select Case ex.ErrorCode And &HFFFF    ' make it 16 bit error code
                Case &HFAF                              '' result of back to back moves
                    lCode = 1002
                    strMsg = KfxResourceManager.ReplaceProductTokens(My.Resources.BatchCatAlreadyExists)  ' LOC: Unable to move the database.  A previous move operation succeeded but changes to the configuration were not made.  Frequently, this will be because you have moved the database previously.  If you have moved the database previously, do not move it again, but verify the server on the configuration property sheet is correct.  If you have not moved the database previously, resolve the installation problem and re-enter the configuration pages to change the server name.  Database: {0},  Server: {1},  Error: {2},  0x{3:X}
                    strMsg = String.Format(strMsg, m_oMoveTransaction.Database, m_oMoveTransaction.Server, ex.Message, ex.ErrorCode)
                Case &HFC3 '' this is DB_ERR_1   
                    strMsg = String.Format(My.Resources.DbVersionError, ex.Message, ex.ErrorCode)
                Case &HFBA  ''DB_PRIV_ERR_10 
                    strMsg = String.Format(My.Resources.DbError, Hex(ex.ErrorCode), ex.Message)
                ' A user cancel is still logged and rethrown, but it is not written to the
                ' database log.
                Case mc_nErrUserCanceled  '' this is the expected warning message so we do not need a -release dialog
                    strMsg = ex.Message
                    bWriteDBLog = False
                Case Else
                    strMsg = String.Format(My.Resources.DbError, Hex(ex.ErrorCode), ex.Message)
            End Select

            oMethod = MethodBase.GetCurrentMethod()
            strProcedure = oMethod.DeclaringType.Name & "." & oMethod.Name
            strMsg = KfxResourceManager.ReplaceProductTokens(strMsg)
            Utilities.LogError(lCode, strProcedure, Err.Erl, strMsg, bWriteDBLog)
            ' OnShown catches this, keeps it, and sets the button to Abort so DoMove rethrows it.
            Throw New DatabaseMoveException(strMsg, ex)

        Finally
            ' The cursor is restored on both success and failure.
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ' ***********************************************************************************
    ' Function: AddMessage
    ' Purpose:  This function receives a string and writes it to a text box.  
    '           If the text grows too long, only the tail of the contents will be displayed.
    ' Inputs:   String
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub AddMessage(ByVal strMsg As String)

        ' write message to textbox so we don't lose the last messages
        txtMsg.Text = Microsoft.VisualBasic.Right(txtMsg.Text & strMsg & vbCrLf, MAX_MSG_LENGTH)
        ' The text always ends in CrLf, so the length is at least 2. This puts the caret just
        ' before the final line break, on the newest line.
        txtMsg.Select(txtMsg.TextLength - 1, 0)
        txtMsg.ScrollToCaret()
    End Sub


#End Region


#Region "Overrides Methods"

    ' ***********************************************************************************
    ' Function: OnShown
    ' Purpose:  Overrides OnShown and calls PerformMove
    ' Inputs:   no inputs
    ' Returns:  no outputs
    ' ***********************************************************************************
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' The base call runs first so Shown handlers fire before the move takes over the thread.
        MyBase.OnShown(e)
        Try
            PerformMove()
        Catch ex As DatabaseMoveException
            m_oDatabaseMoveException = ex
            m_bCancel = True
            m_oDbMove.Cancel = True
            btnCancel.Text = My.Resources.OK   ' LOC: OK
            ' Abort is what makes DoMove rethrow m_oDatabaseMoveException. OK and Cancel do not.
            btnCancel.DialogResult = DialogResult.Abort
        End Try
    End Sub
#End Region

#Region " Control Event Handlers"
    ' ***********************************************************************************
    ' Function: txtMsg_Enter
    ' Purpose:  Set focus to cancel button to keep the user from typing in the text box.
    ' Inputs:   NA
    ' Returns:  NA
    ' ***********************************************************************************
    Private Sub txtMsg_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMsg.Enter
        ' Focus is moved off so keystrokes cannot edit the progress log.
        btnCancel.Focus()
    End Sub

    Private Sub txtMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsg.Click
        btnCancel.Focus()
        ' This blocks editing after a click that places the caret in the box.
        txtMsg.ReadOnly = True
    End Sub

#End Region

End Class
