' Wraps stored procedures for domain records, linked users and groups, per-batch custom storage
' strings, looking up a batch by GUID and clearing a batch's in-use state, along with the
' parameter helpers they share. Each public method builds a command from a procedure name through
' InitCommand or InitCustomCommand and binds its inputs with the Add*Parameter helpers. It then
' either executes the command or opens a recordset and reads it into a row, a scalar or a
' collection. Commands, parameter wrappers and recordsets sit in nested Using blocks, so they are
' disposed in reverse order when the call ends, even when a Return leaves early. String inputs are
' cut to the width given to AddStringParameter before binding.
Imports System.Runtime.InteropServices
Imports ACLog
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.Collection
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports System.Threading


Partial Public Class BatchCatDBClient

    Implements IBatchCatDBClient, IDisposable

#Region "Member Vars"

    Private m_oBatchCatalogRow As New BatchCatalogRow
    Private disposedValue As Boolean = False

#End Region

    ''' <summary>
    ''' Sets the UI language of the thread that creates the instance, then starts with no batch
    ''' catalog mode selected.
    ''' </summary>
    Public Sub New()
        AscentInfo.SetThreadUILanguage(Thread.CurrentThread)
        m_eBatchCatalogMode = BatchCatalogMode.None
    End Sub

    ''' <summary>
    ''' Returns the Execute result unchanged. strName is cut to 64 characters and strSID to 255, so
    ''' longer values are sent truncated.
    ''' </summary>
    Function UpdateDomain(ByVal lDomainID As Integer, ByVal strName As String, ByVal strSID As String) As Integer Implements IBatchCatDBClient.UpdateDomain

        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        Dim lErrorNumber As Integer = 0

        oCommand = New KcCommand(InitCommand("procUpdateDomain"))

        Using oCommand
            Using oParameter As New KcParameter(AddIntegerParameter(oCommand, "lDomainID", lDomainID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter03 As New KcParameter(AddStringParameter(oCommand, "strName", strName, 64, Galtarix.IKdoLib.ParameterType.kParamInput))
                    Using oParameter04 As New KcParameter(AddStringParameter(oCommand, "strSID", strSID, 255, Galtarix.IKdoLib.ParameterType.kParamInput))

                        lErrorNumber = oCommand.Execute(False)

                    End Using
                End Using
            End Using
        End Using

        Return lErrorNumber
    End Function

    ''' <summary>
    ''' MakeDomainCollection runs inside the Using blocks, so it must read every row it needs before
    ''' returning. The recordset and command are disposed as the Return leaves the blocks, so
    ''' whatever it hands back must not depend on the recordset staying open.
    ''' </summary>
    Function GetDomains() As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetDomains
        Dim oCommand As KcCommand

        oCommand = New KcCommand(InitCommand("procGetDomains"))

        Using oCommand
            Using oRS As New KcRecordset(oCommand.OpenRecordset)
                Return MakeDomainCollection(oRS)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads only the first row. When the procedure returns no rows the result is Nothing, so
    ''' callers must check for it. strUserID is cut to 80 characters before binding.
    ''' </summary>
    Function GetLinkedUser(ByVal strUserID As String, ByVal lDomainID As Integer) As IUserRow Implements IBatchCatDBClient.GetLinkedUser

        Dim oCommand As KcCommand
        Dim oUserRow As UserRow = Nothing

        oCommand = New KcCommand(InitCommand("procGetLinkedUser"))

        Using oCommand
            Using oParameter09 As New KcParameter(AddStringParameter(oCommand, "strUserID", strUserID, 80, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter06 As New KcParameter(AddIntegerParameter(oCommand, "lDomainID", lDomainID, Galtarix.IKdoLib.ParameterType.kParamInput))

                    Using oRS As New KcRecordset(oCommand.OpenRecordset)

                        If Not oRS.EOF Then
                            oUserRow = CreateUserRow(oRS)
                        End If
                    End Using
                End Using
            End Using
        End Using

        Return oUserRow
    End Function


    ''' <summary>
    ''' Same lookup pattern as GetLinkedUser, but keyed on the SID alone (up to 255 characters).
    ''' Nothing means no row matched.
    ''' </summary>
    Function GetLinkedUserBySID(ByVal strSID As String) As IUserRow Implements IBatchCatDBClient.GetLinkedUserBySID
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand
        Dim oUserRow As UserRow = Nothing

        oCommand = New Galtarix.CaptureDataObjects.KcCommand(Me.InitCommand("procGetLinkedUserBySID"))

        Using oCommand
            Using oParameter As New Galtarix.CaptureDataObjects.KcParameter(Me.AddStringParameter(oCommand, "strSID", strSID, 255, Galtarix.IKdoLib.ParameterType.kParamInput))

                Using oRS As New Galtarix.CaptureDataObjects.KcRecordset(oCommand.OpenRecordset)

                    If Not oRS.EOF Then
                        oUserRow = Me.CreateUserRow(oRS)
                    End If
                End Using
            End Using
        End Using

        Return oUserRow

    End Function


    ''' <summary>
    ''' The group collection is built from the recordset while it is still open, as in GetDomains.
    ''' The recordset is disposed only after MakeGroupCollection returns.
    ''' </summary>
    Function GetLinkedGroups(ByVal lDomainID As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetLinkedGroups

        Dim oCommand As KcCommand

        oCommand = New KcCommand(InitCommand("procGetLinkedGroups"))

        Using oCommand
            Using oParameter06 As New KcParameter(AddIntegerParameter(oCommand, "lDomainID", lDomainID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oRS As New KcRecordset(oCommand.OpenRecordset)
                    Return MakeGroupCollection(oRS)
                End Using
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Takes no parameters and reads nothing back. Any result code from Execute is discarded.
    ''' </summary>
    Sub DeleteAllLinkedProfiles() Implements IBatchCatDBClient.DeleteAllLinkedProfiles
        Dim oCommand As KcCommand
        oCommand = New KcCommand(InitCommand("procDeleteAllLinkedProfiles"))
        Using oCommand
            ' no return
            oCommand.Execute(False)
        End Using
    End Sub

    ''' <summary>
    ''' The collection is created before the query runs, so an empty result returns an empty
    ''' collection rather than Nothing.
    ''' </summary>
    Function GetBatchCustomStorageStringsColl(ByVal lExternalBatchID As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetBatchCustomStorageStringsColl
        Dim oCollection As Galtarix.Collection.KfxCollection = New Galtarix.Collection.KfxCollection
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand
        Dim oBatchCatRow As BatchCustomStorageRow

        oCommand = New Galtarix.CaptureDataObjects.KcCommand(InitCustomCommand("#procGetBatchCSSColl"))
        Using oCommand
            Using oParameter As New Galtarix.CaptureDataObjects.KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oRS As New Galtarix.CaptureDataObjects.KcRecordset(oCommand.OpenRecordset)
                    Do While Not oRS.EOF
                        ' A new row object is created for each record before SetData copies the
                        ' current record's fields into it.
                        oBatchCatRow = New BatchCustomStorageRow
                        oBatchCatRow.SetData(oRS)
                        oCollection.Add(oBatchCatRow)
                        ' MoveNext is the only step that advances toward EOF. Without it the loop
                        ' would not end.
                        oRS.MoveNext()
                    Loop
                End Using
            End Using
        End Using
        Return oCollection
    End Function

    ''' <summary>
    ''' Returns String.Empty when no row matches, so callers cannot tell a missing name from a
    ''' stored empty value. Only the first row's Value field is read.
    ''' </summary>
    Function GetBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String) As String Implements IBatchCatDBClient.GetBatchCustomStorageString
        Dim strString As String = String.Empty
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand
        oCommand = New KcCommand(InitCustomCommand("#procGetBatchCSS"))
        Using oCommand
            Using oParameter01 As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter02 As New KcParameter(AddStringParameter(oCommand, "strName", strName, 255, Galtarix.IKdoLib.ParameterType.kParamInput))
                    Using oRS As New KcRecordset(oCommand.OpenRecordset)
                        If Not oRS.EOF Then
                            strString = oRS.get_FieldValueString("Value")
                        End If
                    End Using
                End Using
            End Using
        End Using
        Return strString
    End Function

    ''' <summary>
    ''' strValue is bound through AddTextParameter, whose width is the value's own length, so the
    ''' value is never truncated. strName is still cut to 255 characters.
    ''' </summary>
    Sub AddBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String, ByVal strValue As String) Implements IBatchCatDBClient.AddBatchCustomStorageString
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        oCommand = New KcCommand(InitCustomCommand("#procAddBatchCSS"))
        Using oCommand
            Using oParameter01 As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter02 As New KcParameter(AddStringParameter(oCommand, "strName", strName, 255, Galtarix.IKdoLib.ParameterType.kParamInput))
                    Using oParameter05 As New KcParameter(AddTextParameter(oCommand, "strValue", strValue, Galtarix.IKdoLib.ParameterType.kParamInput))
                        oCommand.Execute(False)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same parameters and binding rules as AddBatchCustomStorageString. Only the procedure
    ''' executed differs.
    ''' </summary>
    Sub UpdateBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String, ByVal strValue As String) Implements IBatchCatDBClient.UpdateBatchCustomStorageString
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        oCommand = New KcCommand(InitCustomCommand("#procUpdateBatchCSS"))
        Using oCommand
            Using oParameter01 As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter02 As New KcParameter(AddStringParameter(oCommand, "strName", strName, 255, Galtarix.IKdoLib.ParameterType.kParamInput))
                    Using oParameter05 As New KcParameter(AddTextParameter(oCommand, "strValue", strValue, Galtarix.IKdoLib.ParameterType.kParamInput))
                        oCommand.Execute(False)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the other custom storage calls, this one builds its command with InitCommand and a
    ''' plain procedure name instead of InitCustomCommand with a "#" name.
    ''' </summary>
    Sub DeleteBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String) Implements IBatchCatDBClient.DeleteBatchCustomStorageString
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        oCommand = New KcCommand(InitCommand("procDeleteBatchCSS"))
        Using oCommand
            Using oParameter01 As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oParameter02 As New KcParameter(AddStringParameter(oCommand, "strName", strName, 255, Galtarix.IKdoLib.ParameterType.kParamInput))
                    oCommand.Execute(False)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A width of 38 fits a GUID in its braced text form. Returns 0 when no batch matches. CInt
    ''' throws an OverflowException if the stored ID lies outside the Integer range.
    ''' </summary>
    Function GetExternalBatchIDByGuid(ByVal strBatchGuid As String) As Integer Implements IBatchCatDBClient.GetExternalBatchIDByGuid
        Dim lExternalBatchID As Integer = 0
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        oCommand = New KcCommand(InitCommand("procGetBatchID"))
        Using oCommand
            Using oParameter01 As New KcParameter(AddStringParameter(oCommand, "strBatchGuid", strBatchGuid, 38, Galtarix.IKdoLib.ParameterType.kParamInput))
                Using oRS As New KcRecordset(oCommand.OpenRecordset)
                    If Not oRS.EOF Then
                        lExternalBatchID = CInt(oRS.get_FieldValueLong("ExternalBatchID"))
                    End If
                End Using
            End Using
        End Using
        Return lExternalBatchID
    End Function

    ''' <summary>
    ''' Returns whatever Execute reports for the batch, with no interpretation here.
    ''' </summary>
    Function ClearInUse(ByVal lExternalBatchID As Integer) As Integer Implements IBatchCatDBClient.ClearInUse

        Dim iError As Integer = 0
        Dim oCommand As Galtarix.CaptureDataObjects.KcCommand

        oCommand = New Galtarix.CaptureDataObjects.KcCommand(InitCommand("procClearProbablyInUse_V10"))
        Using oCommand
            Using oParameter01 As New Galtarix.CaptureDataObjects.KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, Galtarix.IKdoLib.ParameterType.kParamInput))
                iError = oCommand.Execute(False)
            End Using
        End Using
        Return iError

    End Function

    ''' <summary>
    ''' Raises a fixed error code through GlobalsModule.RaiseError when IsDatabaseOpen reports
    ''' false. Otherwise it returns with no effect.
    ''' </summary>
    Private Sub CheckDatabaseOpen()
        If Not IsDatabaseOpen() Then
            GlobalsModule.RaiseError(-2147212501)
        End If
    End Sub

    ''' <summary>
    ''' Integer values are bound with length 0, as with the other non-string helpers. eType defaults
    ''' to an input parameter.
    ''' </summary>
    Private Function AddIntegerParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal lValue As Integer, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        Return oCommand.AddParameter(strParameter, lValue, 0, eType)
    End Function

    ''' <summary>
    ''' A value equal to 0 is bound as DBNull, so a zero reference is stored as NULL rather than as
    ''' the number 0. Every other value passes through unchanged. The comparison is late-bound
    ''' because varValue is an Object.
    ''' </summary>
    Private Function AddReferenceParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal varValue As Object, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        If varValue = 0 Then
            varValue = DBNull.Value
        End If
        Return oCommand.AddParameter(strParameter, varValue, 0, eType)
    End Function

    ''' <summary>
    ''' Handles three cases. Nothing is bound as DBNull with length 0. An empty string is bound as
    ''' is with the declared length. Anything longer than lLength is cut to lLength characters, so
    ''' "ABCDEFG" with lLength 5 binds "ABCDE" at width 5.
    ''' </summary>
    Private Function AddStringParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal strValue As String, ByVal lLength As Integer, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        ' This check must come first, because in Visual Basic Nothing = "" is True and the
        ' empty-string branch would otherwise catch a Nothing value.
        If IsNothing(strValue) Then
            Return oCommand.AddParameter(strParameter, DBNull.Value, 0, eType)
        ElseIf strValue = "" Then
            Return oCommand.AddParameter(strParameter, strValue, lLength, eType)
        Else
            Dim strTruncated As String = strValue
            If strTruncated.Length > lLength Then
                strTruncated = strTruncated.Substring(0, lLength)
            End If
            Return oCommand.AddParameter(strParameter, strTruncated, lLength, eType)
        End If
    End Function

    Private Function AddBooleanParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal bValue As Boolean, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        Return oCommand.AddParameter(strParameter, bValue, 0, eType)
    End Function

    ''' <summary>
    ''' The date goes through KfxDateTimeParser.AdjustDateTime before binding, so the adjusted value
    ''' is what gets stored, not dDateValue as given.
    ''' </summary>
    Private Function AddDateParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal dDateValue As DateTime, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        Dim dAdjusted As DateTime = KfxDateTimeParser.AdjustDateTime(dDateValue)
        Return oCommand.AddParameter(strParameter, dAdjusted, 0, eType)
    End Function

    ''' <summary>
    ''' Passes the value's own length as the width, so AddStringParameter never truncates it. Len of
    ''' Nothing is 0, and a Nothing value still takes the DBNull branch.
    ''' </summary>
    Private Function AddTextParameter(ByRef oCommand As KcCommand, ByVal strParameter As String, ByVal strValue As String, Optional ByVal eType As ParameterType = ParameterType.kParamInput) As KdoParameter
        Return AddStringParameter(oCommand, strParameter, strValue, Len(strValue), eType)
    End Function

    ''' <summary>
    ''' Adds an unnamed return-value parameter with an empty placeholder value. Its width defaults
    ''' to 0 unless lLength is given.
    ''' </summary>
    Private Function AddReturn(ByRef oCommand As KcCommand, Optional ByVal lLength As Integer = 0) As KdoParameter
        Return oCommand.AddParameter("", "", lLength, ParameterType.kParamReturnValue)
    End Function

End Class
