Imports Galtarix.Collection
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects

Partial Public Class BatchCatDBClient
#Region "Partial Interface Implementations"

#Region "IBatchCatDBClient Functions"

#Region "Functions"

    ''' <summary>
    ''' Get the BatchDefID for the given batch class.
    ''' BatchIDs are a sequential number within a batch class.
    ''' </summary>
    ''' <param name="strBatchClassName">Batch class name</param>
    ''' <returns>BatchDefID for the batch class</returns>
    Public Function GetBatchDefID(ByVal strBatchClassName As String) As Integer Implements IBatchCatDBClient.GetBatchDefID
        ' The result stays 0 until the lookup returns a row.
        GetBatchDefID = 0
        Using cmdGetBatchDefID As New KcCommand(InitCommand("procGetBatchDefID"))
            ' Batch class names are passed with a width of 32, the same width AddProcess3 uses for
            ' process names.
            Using prmBatchClass As New KcParameter(AddStringParameter(cmdGetBatchDefID, "strBatchClassName", strBatchClassName, 32))
                Using rsGetBatchDefID As New KcRecordset(cmdGetBatchDefID.OpenRecordset)
                    ' Reading a field needs a current row, so the empty-result check must come
                    ' before FieldValueLong. An empty result means the batch class is not defined.
                    If rsGetBatchDefID.EOF Then
                        RaiseError(ERR_BATCH_TYPE_NOT_DEFINED)
                    End If
                    GetBatchDefID = rsGetBatchDefID.get_FieldValueLong("PublishedBatchDefID")
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Get the BatchDefID of the user-specific batch definition (from a pre-V4 DemoFile)
    ''' from the given batch class and user ID. If it does not exist, returns the regular batch class DefID.
    ''' </summary>
    ''' <param name="lUserID">User ID</param>
    ''' <param name="strBatchClassName">Batch class name</param>
    ''' <returns>BatchDefID for the batch class</returns>
    Public Function GetUserBatchDefID(ByVal lUserID As Integer, ByVal strBatchClassName As String) As Integer Implements IBatchCatDBClient.GetUserBatchDefID

        ' The result stays 0 until the lookup returns a row.
        GetUserBatchDefID = 0
        Using cmdGetUserBatchDefID As New KcCommand(InitCommand("procGetUserBatchDefID"))
            Using prmUserID As New KcParameter(AddIntegerParameter(cmdGetUserBatchDefID, "lUserID", lUserID))
                Using prmBatchClass As New KcParameter(AddStringParameter(cmdGetUserBatchDefID, "strBatchClassName", strBatchClassName, 32))
                    Using rsGetUserBatchDefID As New KcRecordset(cmdGetUserBatchDefID.OpenRecordset)
                        ' No row for this user and batch class is reported the same way as an
                        ' undefined batch class.
                        If rsGetUserBatchDefID.EOF Then
                            RaiseError(ERR_BATCH_TYPE_NOT_DEFINED)
                        End If
                        ' The published definition ID is read from the same column as in
                        ' GetBatchDefID, so callers can treat both results alike.
                        GetUserBatchDefID = rsGetUserBatchDefID.get_FieldValueLong("PublishedBatchDefID")
                    End Using
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Gets a Function ROW from the given function
    ''' </summary>
    ''' <param name="lFunctionID">ID of desired function</param>
    ''' <returns>Row from the Functions table</returns>
    Public Function GetFunction(ByVal lFunctionID As Integer) As IFunctionRow Implements IBatchCatDBClient.GetFunction
        Dim rowFunction As FunctionRow
        Using cmdGetFunction As New KcCommand(InitCommand("procGetFunction"))
            Using prmFunctionID As New KcParameter(AddIntegerParameter(cmdGetFunction, "lFunctionID", lFunctionID))
                Using rsGetFunction As New KcRecordset(cmdGetFunction.OpenRecordset)
                    ' A new row is always created and filled, so this method never returns
                    ' Nothing, even when the recordset is empty. GetProcess behaves differently.
                    rowFunction = New FunctionRow
                    rowFunction.SetData(rsGetFunction)
                End Using
            End Using
        End Using
        Return rowFunction
    End Function

    ''' <summary>
    ''' Gets a COLLECTION of Functions from the database.
    ''' Use GETFUNCTION to get a specific function.
    ''' This function saves speed by just getting all the functions first time
    ''' </summary>
    ''' <returns>Collection of Functions</returns>
    Public Function GetFunctions() As IKfxCollection Implements IBatchCatDBClient.GetFunctions
        Using cmdGetFunctions As New KcCommand(InitCommand("procGetFunctions"))
            Using rsGetFunctions As New KcRecordset(cmdGetFunctions.OpenRecordset)
                ' The collection must be fully built here, while the recordset is still open,
                ' because the Using block disposes it on exit.
                GetFunctions = MakeFunctionCollection(rsGetFunctions)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the functions linked to one process. It uses the same builder as GetFunctions, so
    ''' the items have the same shape.
    ''' </summary>
    Public Function GetProcessFunctions(ByVal lProcessID As Integer) As IKfxCollection Implements IBatchCatDBClient.GetProcessFunctions
        Using cmdGetProcessFunctions As New KcCommand(InitCommand("procGetProcessFunctions"))
            Using prmProcessID As New KcParameter(AddIntegerParameter(cmdGetProcessFunctions, "lProcessID", lProcessID))
                Using rsGetProcessFunctions As New KcRecordset(cmdGetProcessFunctions.OpenRecordset)
                    ' The collection is built before the recordset is disposed.
                    GetProcessFunctions = MakeFunctionCollection(rsGetProcessFunctions)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Gets information for an individual process
    ''' </summary>
    ''' <param name="lProcessID">process to get information on</param>
    ''' <returns>process or NOTHING if process doesn't exist</returns>
    Public Function GetProcess(ByVal lProcessID As Integer) As IProcessRow Implements IBatchCatDBClient.GetProcess
        ' Starting from Nothing makes a missing process return Nothing, so callers must check the
        ' result before using it.
        Dim rowProcess As ProcessRow = Nothing
        Using cmdGetProcess As New KcCommand(InitCommand("procGetProcess"))
            Using prmProcessID As New KcParameter(AddIntegerParameter(cmdGetProcess, "lProcessID", lProcessID))
                Using rsGetProcess As New KcRecordset(cmdGetProcess.OpenRecordset)
                    ' The row is filled only when the recordset has a current row.
                    If Not rsGetProcess.EOF Then
                        rowProcess = New ProcessRow
                        rowProcess.SetData(rsGetProcess)
                    End If
                End Using
            End Using
        End Using
        Return rowProcess
    End Function

    ''' <summary>
    ''' Gets everything in the process table
    ''' </summary>
    ''' <returns>Collection of processes</returns>
    Public Function GetProcesses() As IKfxCollection Implements IBatchCatDBClient.GetProcesses
        Using cmdGetProcesses As New KcCommand(InitCommand("procGetProcesses"))
            Using rsGetProcesses As New KcRecordset(cmdGetProcesses.OpenRecordset)
                ' The collection is built before the recordset is disposed.
                GetProcesses = MakeProcessCollection(rsGetProcesses)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Although the name is about functions, this builds a process collection with
    ''' MakeProcessCollection, the same builder GetProcesses uses.
    ''' </summary>
    Public Function GetFunctionProcesses() As IKfxCollection Implements IBatchCatDBClient.GetFunctionProcesses
        Using cmdGetFunctionProcesses As New KcCommand(InitCommand("procGetFunctionProcesses"))
            Using rsGetFunctionProcesses As New KcRecordset(cmdGetFunctionProcesses.OpenRecordset)
                GetFunctionProcesses = MakeProcessCollection(rsGetFunctionProcesses)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Adds a process to the database
    ''' </summary>
    ''' <param name="lProcessID">Process ID (normally autoincrement)</param>
    ''' <param name="strName">name of the new process</param>
    ''' <param name="lVersion">version number of this process</param>
    ''' <param name="strDescription">Description that user entered</param>
    ''' <param name="strFilterName">Name of LFD for any dialogs and reports</param>
    ''' <param name="strProgram">ProgID of Automatic Page Processor</param>
    ''' <param name="strCLP">Command line paramters, if any, to pass to Automatic Page Processor</param>
    ''' <param name="strSetupProgram">ProgID of Setup Program</param>
    ''' <param name="strSetupCLP">Command line paters, if any, to pass to Setup Program</param>
    ''' <param name="lImageIndex">Index of image in image tree used on task</param>
    ''' <param name="strUniqueID">Any unique identifier user wants to place into database.
    '''                           For example, part number, filename, etc.</param>
    ''' <param name="strVersion">Version string (like "1.23") if present</param>
    ''' <param name="strIconFile">Filename of alternate icon file used for this task</param>
    ''' <param name="lAfter">Page after which this process should be done,
    '''                      zero for no restriction</param>
    ''' <param name="lBefore">Page this process should be done before,
    '''                       0 for no restriction</param>
    ''' <param name="bSupportsNonImageFiles">Doc Filing or can take a Non-Image File</param>
    ''' <param name="strWorkflowAgentProgID">ProgID of Workflow Agent (or was in V1, Work Handler)
    ''' </param>
    ''' <param name="bWorkflowAgentSkipIfCantLoad">True if Workflow Agent doesn't require this process to
    ''' run in order to continue</param>
    ''' <param name="bSupportsTableFields">TRUE if this process collects table data and makes table fields
    '''                                     (V3 or higher Automatic Page Processor)</param>
    ''' <param name="strSplashScreenFile">File name, relative to ..\Program Files\Galtarix\Capture 6.0\Bin
    ''' </param>
    ''' <param name="lSuppressPanels">Integer array, see HrProcessControlData.asp for explanation 
    ''' </param>
    ''' <param name="bUsesExtRecogInfo" >True if LFDs used with HrFilterInfo.asp to have it collect
    '''                                  extended recognition texts from this process (V4 and higher
    '''                                  Automatic Page Processor)</param>
    Public Sub AddProcess3(ByVal lProcessID As Integer, ByVal strName As String, ByVal lVersion As Integer, _
                    ByVal strDescription As String, ByVal strFilterName As String, _
                    ByVal strProgram As String, ByVal strCLP As String, _
                    ByVal strSetupProgram As String, ByVal strSetupCLP As String, _
                    ByVal lImageIndex As Integer, ByVal strUniqueID As String, _
                    ByVal strVersion As String, _
                    ByVal strIconFile As String, ByVal lAfter As Integer, ByVal lBefore As Integer, _
                    ByVal bSupportsNonImageFiles As Boolean, ByVal strWorkflowAgentProgID As String, _
                    ByVal bWorkflowAgentSkipIfCantLoad As Boolean, _
                    ByVal bSupportsTableFields As Boolean, _
                    ByVal strSplashScreenFile As String, ByVal lSuppressPanels As Integer, _
                    ByVal bUsesExtRecogInfo As Boolean) Implements IBatchCatDBClient.AddProcess3

        ' Every parameter is nested in its own Using so that all of them stay alive until Execute
        ' runs, and all are disposed when it returns. Adding a parameter means adding another
        ' nested Using above the Execute call.
        Using cmdAddProcess As New KcCommand(InitCommand("procAddProcess"))
            Using prmProcessID As New KcParameter(AddIntegerParameter(cmdAddProcess, "lProcessID", lProcessID))
                Using prmName As New KcParameter(AddStringParameter(cmdAddProcess, "strName", strName, 32))
                    Using prmVersion As New KcParameter(AddIntegerParameter(cmdAddProcess, "lVersion", lVersion))
                        Using prmDescription As New KcParameter(AddStringParameter(cmdAddProcess, "strDescription", strDescription, 250))
                            Using prmFilterName As New KcParameter(AddStringParameter(cmdAddProcess, "strFilterName", strFilterName, 128))
                                Using prmProgram As New KcParameter(AddStringParameter(cmdAddProcess, "strProgram", strProgram, 250))
                                    Using prmCLP As New KcParameter(AddStringParameter(cmdAddProcess, "strCLP", strCLP, 250))
                                        Using prmSetupProgram As New KcParameter(AddStringParameter(cmdAddProcess, "strSetupProgram", strSetupProgram, 250))
                                            Using prmSetupCLP As New KcParameter(AddStringParameter(cmdAddProcess, "strSetupCLP", strSetupCLP, 250))
                                                Using prmImageIndex As New KcParameter(AddIntegerParameter(cmdAddProcess, "lImageIndex", lImageIndex))
                                                    Using prmUniqueID As New KcParameter(AddStringParameter(cmdAddProcess, "strUniqueID", strUniqueID, 250))
                                                        ' The size argument sets each string parameter's
                                                        ' declared width. The version string is limited to
                                                        ' 10 characters, which is enough for a value like
                                                        ' "1.23". Names use 32, filter names 128, and the
                                                        ' other text fields 250.
                                                        Using prmVersionString As New KcParameter(AddStringParameter(cmdAddProcess, "strVersion", strVersion, 10))
                                                            Using prmIconFile As New KcParameter(AddStringParameter(cmdAddProcess, "strIconFile", strIconFile, 250))
                                                                ' lBefore is added ahead of lAfter, the reverse of
                                                                ' the order of the method's arguments. The names
                                                                ' bound here, not the local variable names, say
                                                                ' which value each parameter carries.
                                                                Using prmAfterPage As New KcParameter(AddIntegerParameter(cmdAddProcess, "lBefore", lBefore))
                                                                    Using prmBeforePage As New KcParameter(AddIntegerParameter(cmdAddProcess, "lAfter", lAfter))
                                                                        Using prmSupportsNonImageFiles As New KcParameter(AddBooleanParameter(cmdAddProcess, "bSupportsNonImageFiles", bSupportsNonImageFiles))
                                                                            Using prmWorkflowAgent As New KcParameter(AddStringParameter(cmdAddProcess, "strWorkflowAgentProgID", strWorkflowAgentProgID, 250))
                                                                                ' bWorkflowAgent is derived rather than passed in.
                                                                                ' It is True only when a workflow agent ProgID is
                                                                                ' given, because Len of Nothing or of an empty
                                                                                ' string is 0. For example, a 13-character ProgID
                                                                                ' gives True, and Nothing gives False. This keeps
                                                                                ' the flag and strWorkflowAgentProgID from
                                                                                ' disagreeing in the stored row.
                                                                                Using prmbWorkflowAgent As New KcParameter(AddBooleanParameter(cmdAddProcess, "bWorkflowAgent", Len(strWorkflowAgentProgID) > 0))
                                                                                    Using prmbWorkflowAgentSkipIfCantLoad As New KcParameter(AddBooleanParameter(cmdAddProcess, "bWorkflowAgentSkipIfCantLoad", bWorkflowAgentSkipIfCantLoad))
                                                                                        Using prmbSupportsTableFields As New KcParameter(AddBooleanParameter(cmdAddProcess, "bSupportsTableFields", bSupportsTableFields))
                                                                                            Using prmSplashScreenFile As New KcParameter(AddStringParameter(cmdAddProcess, "strSplashScreenFile", strSplashScreenFile, 250))
                                                                                                Using prmSuppressPanels As New KcParameter(AddIntegerParameter(cmdAddProcess, "lSuppressPanels", lSuppressPanels))
                                                                                                    Using prmUsesExtRecogInfo As New KcParameter(AddBooleanParameter(cmdAddProcess, "bUsesExtRecogInfo", bUsesExtRecogInfo))
                                                                                                        ' All parameters are bound at this point, and the
                                                                                                        ' command runs once. No result set is read.
                                                                                                        cmdAddProcess.Execute(True)
                                                                                                    End Using
                                                                                                End Using
                                                                                            End Using
                                                                                        End Using
                                                                                    End Using
                                                                                End Using
                                                                            End Using
                                                                        End Using
                                                                    End Using
                                                                End Using
                                                            End Using
                                                        End Using
                                                    End Using
                                                End Using
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

#End Region

#End Region

#End Region
End Class
