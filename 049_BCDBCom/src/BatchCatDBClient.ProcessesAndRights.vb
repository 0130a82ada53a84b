' Maps process, process-replacement, profile-right and domain operations onto named stored
' procedures for the BatchCatDBClient interface. Every method follows one pattern: InitCommand
' yields a command for the procedure, the Add…Parameter helpers attach typed parameters in a fixed
' sequence, and the command is either executed or opened as a recordset from which a single value
' is read. Each command, parameter and recordset wrapper sits in its own Using block. The nesting
' keeps every parameter alive until Execute or OpenRecordset has run, then disposes them in
' reverse order. With Option Strict Off, implicit conversions are allowed, so the explicit CInt
' and CStr calls below are where a type change is intended.
Option Strict Off
Option Explicit On
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

Partial Public Class BatchCatDBClient

#Region " class procedures "

    ''' <summary>
    ''' Sends every editable attribute of an existing process to procUpdateProcess in one call and
    ''' returns nothing; the row is chosen by lProcessID. Callers must pass all values, since no
    ''' field is optional. The flag bWorkflowAgent has no argument of its own and is computed from
    ''' strWorkflowAgentProgID below.
    ''' </summary>
    Public Sub UpdateProcess3(ByVal lProcessID As Integer, _
        ByVal strName As String, _
        ByVal lVersion As Integer, _
        ByVal strDescription As String, _
        ByVal strFilterName As String, _
        ByVal strProgram As String, _
        ByVal strCLP As String, _
        ByVal strSetupProgram As String, _
        ByVal strSetupCLP As String, _
        ByVal lImageIndex As Integer, _
        ByVal strUniqueID As String, _
        ByVal strVersion As String, _
        ByVal strIconFile As String, _
        ByVal lAfter As Integer, _
        ByVal lBefore As Integer, _
        ByVal bSupportsNonImageFiles As Boolean, _
        ByVal strWorkflowAgentProgID As String, _
        ByVal bWorkflowAgentSkipIfCantLoad As Boolean, _
        ByVal bSupportsTableFields As Boolean, _
        ByVal strSplashScreenFile As String, _
        ByVal lSuppressPanels As Integer, _
        ByVal bUsesExtRecogInfo As Boolean, _
        ByVal bAutoSignOut As Boolean, _
        ByVal bManaged As Boolean) Implements BCDBCom.IBatchCatDBClient.UpdateProcess3
        ' Each parameter gets its own nested Using so that it outlives Command.Execute. To add a
        ' parameter, nest one more level inside the innermost block rather than adding it after
        ' Execute. The string helpers take a declared length: 32 for the name, 10 for the version
        ' text, 128 for the filter name, and 250 for paths and IDs.
        Using Command As KcCommand = New KcCommand(InitCommand("procUpdateProcess"))
            ' ProcessID:
            Using paramProcessID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProcessID", lProcessID, ParameterType.Input))
                ' Name:
                Using paramName As KcParameter = New KcParameter(AddStringParameter(Command, "strName", strName, 32, ParameterType.Input))
                    ' Version:
                    Using paramVersion As KcParameter = New KcParameter(AddIntegerParameter(Command, "lVersion", lVersion, ParameterType.Input))
                        ' Description:
                        Using paramDescription As KcParameter = New KcParameter(AddStringParameter(Command, "strDescription", strDescription, 250, ParameterType.Input))
                            ' FilterName:
                            Using paramFilterName As KcParameter = New KcParameter(AddStringParameter(Command, "strFilterName", strFilterName, 128, ParameterType.Input))
                                ' Program:
                                Using paramProgram As KcParameter = New KcParameter(AddStringParameter(Command, "strProgram", strProgram, 250, ParameterType.Input))
                                    ' CLP:
                                    Using paramCLP As KcParameter = New KcParameter(AddStringParameter(Command, "strCLP", strCLP, 250, ParameterType.Input))
                                        ' SetupProgram:
                                        Using paramSetupProgram As KcParameter = New KcParameter(AddStringParameter(Command, "strSetupProgram", strSetupProgram, 250, ParameterType.Input))
                                            ' SetupCLP:
                                            Using paramSetupCLP As KcParameter = New KcParameter(AddStringParameter(Command, "strSetupCLP", strSetupCLP, 250, ParameterType.Input))
                                                ' ImageIndex:
                                                Using paramImageIndex As KcParameter = New KcParameter(AddIntegerParameter(Command, "lImageIndex", lImageIndex, ParameterType.Input))
                                                    ' UniqueID:
                                                    Using paramUniqueID As KcParameter = New KcParameter(AddStringParameter(Command, "strUniqueID", strUniqueID, 250, ParameterType.Input))
                                                        ' sVersion:
                                                        Using paramVersion2 As KcParameter = New KcParameter(AddStringParameter(Command, "strVersion", strVersion, 10, ParameterType.Input))
                                                            ' IconFile:
                                                            Using paramIconFile As KcParameter = New KcParameter(AddStringParameter(Command, "strIconFile", strIconFile, 250, ParameterType.Input))
                                                                ' Before:
                                                                Using paramBefore As KcParameter = New KcParameter(AddIntegerParameter(Command, "lBefore", lBefore, ParameterType.Input))
                                                                    ' After:
                                                                    Using paramAfter As KcParameter = New KcParameter(AddIntegerParameter(Command, "lAfter", lAfter, ParameterType.Input))
                                                                        ' SupportsNonImageFiles:
                                                                        Using paramSupportsNonImageFiles As KcParameter = New KcParameter(AddBooleanParameter(Command, "bSupportsNonImageFiles", bSupportsNonImageFiles, ParameterType.Input))
                                                                            ' WorkflowAgentProgID:
                                                                            Using paramWorkflowAgentProgID As KcParameter = New KcParameter(AddStringParameter(Command, "strWorkflowAgentProgID", strWorkflowAgentProgID, 250, ParameterType.Input))
                                                                                ' bWorkflowAgent:
                                                                                Using paramWorkflowAgent As KcParameter = New KcParameter(AddBooleanParameter(Command, "bWorkflowAgent", (Len(strWorkflowAgentProgID) > 0), ParameterType.Input))
                                                                                    ' bWorkflowAgentSkipIfCantLoad:
                                                                                    Using paramWorkflowAgentSkipIfCantLoad As KcParameter = New KcParameter(AddBooleanParameter(Command, "bWorkflowAgentSkipIfCantLoad", bWorkflowAgentSkipIfCantLoad, ParameterType.Input))
                                                                                        ' SupportsTableFields:
                                                                                        Using paramSupportsTableFields As KcParameter = New KcParameter(AddBooleanParameter(Command, "bSupportsTableFields", bSupportsTableFields, ParameterType.Input))
                                                                                            ' SplashScreenFile:
                                                                                            Using paramSplashScreenFile As KcParameter = New KcParameter(AddStringParameter(Command, "strSplashScreenFile", strSplashScreenFile, 250, ParameterType.Input))
                                                                                                ' SuppressPanels:
                                                                                                Using paramSuppressPanels As KcParameter = New KcParameter(AddIntegerParameter(Command, "lSuppressPanels", lSuppressPanels, ParameterType.Input))
                                                                                                    ' UsesExtRecogInfo:
                                                                                                    Using paramUsesExtRecogInfo As KcParameter = New KcParameter(AddBooleanParameter(Command, "bUsesExtRecogInfo", bUsesExtRecogInfo, ParameterType.Input))
                                                                                                        ' AutoSignOut:
                                                                                                        Using paramAutoSignOut As KcParameter = New KcParameter(AddBooleanParameter(Command, "bAutoSignOut", bAutoSignOut, ParameterType.Input))
                                                                                                            ' Managed:
                                                                                                            Using paramManaged As KcParameter = New KcParameter(AddBooleanParameter(Command, "bManaged", bManaged, ParameterType.Input))
                                                                                                                ' Every wrapper above is still open at this point,
                                                                                                                ' so the command runs with all parameters attached.
                                                                                                                ' The blocks then close innermost first, disposing
                                                                                                                ' paramManaged first and Command last.
                                                                                                                Command.Execute(True)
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
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Removes a process by ID through procDeleteProcess, using the same command and parameter
    ''' pattern as the update. No result is read back.
    ''' </summary>
    Public Sub DeleteProcess(ByVal lProcessID As Integer) Implements BCDBCom.IBatchCatDBClient.DeleteProcess
        Using Command As KcCommand = New KcCommand(InitCommand("procDeleteProcess"))
            ' ProcessID:
            Using paramProcessID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProcessID", lProcessID, ParameterType.Input))
                ' Runs with the single lProcessID input. Any effect on related rows, such as
                ' replacement links, lies inside the procedure and is not controlled here.
                Command.Execute(True)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Looks up a process's display name by ID. It opens a recordset rather than executing, and
    ''' takes the value from the Name field of the row the recordset is positioned on.
    ''' </summary>
    Public Function GetProcessName(ByVal lProcessID As Integer) As String Implements BCDBCom.IBatchCatDBClient.GetProcessName
        ' Starts as String.Empty so the function has a defined value if the read is skipped.
        ' Otherwise the field value overwrites it.
        Dim ProcessName As String = String.Empty
        Using Command As KcCommand = New KcCommand(InitCommand("procGetProcessName"))
            ' ProcessID:
            Using paramProcessID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProcessID", lProcessID, ParameterType.Input))
                ' The recordset wrapper is disposed before the parameter and command wrappers,
                ' because its Using is the innermost block.
                Using Rs As KcRecordset = New KcRecordset(Command.OpenRecordset())
                    ' The EOF state is not checked before reading. What an empty result yields
                    ' depends on get_FieldValueString.
                    ProcessName = Rs.get_FieldValueString("Name")
                End Using
            End Using
        End Using
        ' The result is returned after all wrappers are closed, so the local copy is the only
        ' thing that survives the Using blocks.
        Return ProcessName
    End Function

    ''' <summary>
    ''' Inverse lookup of GetProcessName: it resolves a process's unique ID string, passed with
    ''' length 250 as in UpdateProcess3, to its integer ProcessID.
    ''' </summary>
    Public Function GetProcessID(ByVal strUniqueID As String) As Integer Implements BCDBCom.IBatchCatDBClient.GetProcessID
        ' An Integer declared without an initializer starts at 0 in VB. That is the value returned
        ' if the assignment below never happens.
        Dim ProcessID As Integer
        Using Command As KcCommand = New KcCommand(InitCommand("procGetProcessID"))
            ' strUniqueID:
            Using paramProcessID As KcParameter = New KcParameter(AddStringParameter(Command, "strUniqueID", strUniqueID, 250, ParameterType.Input))
                Using Rs As KcRecordset = New KcRecordset(Command.OpenRecordset())
                    ' Reads the ProcessID field with get_FieldValueLong; the value is assigned
                    ' straight to an Integer.
                    ProcessID = Rs.get_FieldValueLong("ProcessID")
                End Using
            End Using
        End Using
        Return ProcessID
    End Function

    ''' <summary>
    ''' Records that process lProcessID replaces function lFunctionID by executing
    ''' procAddProcessReplaces with both IDs as inputs. It is paired with DeleteProcessReplaces,
    ''' which sends the same two parameters to undo the link.
    ''' </summary>
    Public Sub AddProcessReplaces(ByVal lProcessID As Integer, ByVal lFunctionID As Integer) Implements BCDBCom.IBatchCatDBClient.AddProcessReplaces
        Using Command As KcCommand = New KcCommand(InitCommand("procAddProcessReplaces"))
            ' ProcessID:
            Using paramProcessID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProcessID", lProcessID, ParameterType.Input))
                ' FunctionID:
                Using paramFunctionID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lFunctionID", lFunctionID, ParameterType.Input))
                    Command.Execute(True)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same parameter layout as AddProcessReplaces, but it targets procDeleteProcessReplaces. The
    ''' pair (lProcessID, lFunctionID) identifies the link to remove.
    ''' </summary>
    Public Sub DeleteProcessReplaces(ByVal lProcessID As Integer, ByVal lFunctionID As Integer) Implements BCDBCom.IBatchCatDBClient.DeleteProcessReplaces
        Using Command As KcCommand = New KcCommand(InitCommand("procDeleteProcessReplaces"))
            ' ProcessID:
            Using paramProcessID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProcessID", lProcessID, ParameterType.Input))
                ' FunctionID:
                Using paramFunctionID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lFunctionID", lFunctionID, ParameterType.Input))
                    Command.Execute(True)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Grants the right strRightID to the profile row lProfilePrimaryKey in table type lTableType.
    ''' The right ID is sent with length 32. The three parameters are shared with RemoveProfileRight
    ''' and DoesProfileHaveRight, so the same triple names one grant across all three methods.
    ''' </summary>
    Public Sub AddProfileRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String) Implements BCDBCom.IBatchCatDBClient.AddProfileRight
        Using Command As KcCommand = New KcCommand(InitCommand("procAddProfileRight"))
            ' lProfilePrimaryKey:
            Using paramProfilePrimaryKey As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.Input))
                ' lTableType:
                Using paramUserType As KcParameter = New KcParameter(AddIntegerParameter(Command, "lTableType", lTableType, ParameterType.Input))
                    ' strRightID:
                    Using paramRightID As KcParameter = New KcParameter(AddStringParameter(Command, "strRightID", strRightID, 32, ParameterType.Input))
                        Command.Execute(True)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Mirror of AddProfileRight against procRemoveProfileRight, using the identical key, table
    ''' type and right parameters.
    ''' </summary>
    Public Sub RemoveProfileRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String) Implements BCDBCom.IBatchCatDBClient.RemoveProfileRight
        Using Command As KcCommand = New KcCommand(InitCommand("procRemoveProfileRight"))
            ' lProfilePrimaryKey:
            Using paramProfilePrimaryKey As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.Input))
                ' lTableType:
                Using paramUserType As KcParameter = New KcParameter(AddIntegerParameter(Command, "lTableType", lTableType, ParameterType.Input))
                    ' strRightID:
                    Using paramRightID As KcParameter = New KcParameter(AddStringParameter(Command, "strRightID", strRightID, 32, ParameterType.Input))
                        Command.Execute(True)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Checks a grant without reading any field value. The answer depends only on whether the
    ''' procedure returns at least one row.
    ''' </summary>
    Public Function DoesProfileHaveRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String) As Boolean Implements BCDBCom.IBatchCatDBClient.DoesProfileHaveRight
        Dim bRET As Boolean = False
        ' Calls the _V10 variant of the procedure, unlike the add and remove methods, which use
        ' unsuffixed procedure names.
        Using Command As KcCommand = New KcCommand(InitCommand("procDoesProfileHaveRight_V10"))
            ' lProfilePrimaryKey:
            Using paramProfilePrimaryKey As KcParameter = New KcParameter(AddIntegerParameter(Command, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.Input))
                ' lTableType:
                Using paramUserType As KcParameter = New KcParameter(AddIntegerParameter(Command, "lTableType", lTableType, ParameterType.Input))
                    ' strRightID:
                    Using paramRightID As KcParameter = New KcParameter(AddStringParameter(Command, "strRightID", strRightID, 32, ParameterType.Input))
                        Using Rs As KcRecordset = New KcRecordset(Command.OpenRecordset())
                            ' EOF is True when the recordset has no current row. For example, zero
                            ' rows gives EOF True and a result of False, while one or more rows
                            ' gives EOF False and a result of True.
                            bRET = Not (Rs.EOF)
                        End Using
                    End Using
                End Using
            End Using
        End Using
        Return bRET
    End Function

    ''' <summary>
    ''' Kept only to satisfy IBatchCatDBClient. It never returns a value, so callers must not rely
    ''' on it for a batch-definition right check.
    ''' </summary>
    Public Function DoesProfileHaveBatchDefRight(ByVal lProfilePrimaryKey As Integer, ByVal lPublishedBatchDefID As Integer) As Boolean Implements BCDBCom.IBatchCatDBClient.DoesProfileHaveBatchDefRight
        ' The method throws on every call, whatever the arguments, and touches no database
        ' command.
        Throw New Exception("DoesProfileHaveBatchDefRight is obsolet as of version 8.0")
    End Function

    ''' <summary>
    ''' Links the right strRightID of table type lTableType to a default group through
    ''' procLinkToDefaultGroup. There is no profile key, so the call is not bound to any single
    ''' profile.
    ''' </summary>
    Public Sub LinkToDefaultGroup(ByVal lTableType As Integer, ByVal strRightID As String) Implements BCDBCom.IBatchCatDBClient.LinkToDefaultGroup
        ' The command receives three inputs, the last of which is fixed by this method rather than
        ' by the caller.
        Using Command As KcCommand = New KcCommand(InitCommand("procLinkToDefaultGroup"))
            ' lTableType:
            Using paramUserType As KcParameter = New KcParameter(AddIntegerParameter(Command, "lTableType", lTableType, ParameterType.Input))
                ' strRightID:
                Using paramRightID As KcParameter = New KcParameter(AddStringParameter(Command, "strRightID", strRightID, 32, ParameterType.Input))
                    ' bDeleteRelationships:
                    Using paramDeleteRelationships As KcParameter = New KcParameter(AddStringParameter(Command, "bDeleteRelationships", CStr(1), 16, ParameterType.Input))
                        ' bDeleteRelationships is passed as the string "1" (CStr(1)) with length
                        ' 16, not through AddBooleanParameter, so every call sends the same value
                        ' and callers cannot turn it off.
                        Command.Execute(True)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Creates a domain record from a name (length 64), an SID string (length 255) and a local
    ''' flag, and returns the new lDomainID. It is the only method here that uses an output
    ''' parameter.
    ''' </summary>
    Public Function AddDomain(ByVal strName As String, ByVal strSID As String, ByVal bLocal As Boolean) As Integer Implements BCDBCom.IBatchCatDBClient.AddDomain
        ' Starts at 0 and holds that value until the output parameter is read after Execute.
        Dim lDomainID As Integer = 0
        Using Command As KcCommand = New KcCommand(InitCommand("procAddDomain"))
            ' strName:
            Using paramName As KcParameter = New KcParameter(AddStringParameter(Command, "strName", strName, 64, ParameterType.Input))
                ' strSID:
                Using paramSid As KcParameter = New KcParameter(AddStringParameter(Command, "strSID", strSID, 255, ParameterType.Input))
                    ' bLocal:
                    Using paramLocal As KcParameter = New KcParameter(AddBooleanParameter(Command, "bLocal", bLocal, ParameterType.Input))
                        ' DomainID:
                        Using paramDomainID As KcParameter = New KcParameter(AddIntegerParameter(Command, "lDomainID", 0, ParameterType.Output))
                            ' The output parameter was added with a placeholder of 0 and direction
                            ' Output. Its value is meaningful only after this call completes.
                            Command.Execute(True)
                            ' Index 3 is the fourth parameter added (strName, strSID, bLocal,
                            ' lDomainID), so positions follow the order of the Add calls from
                            ' zero. Inserting another parameter before lDomainID would shift this
                            ' index. CInt converts whatever get_ParameterValue returns to an
                            ' Integer.
                            lDomainID = CInt(Command.get_ParameterValue(3))
                        End Using
                    End Using
                End Using
            End Using
        End Using
        ' The domain ID is returned after the Using blocks close, so it was captured into the
        ' local variable while the parameter was still alive.
        Return lDomainID
    End Function

#End Region

End Class
