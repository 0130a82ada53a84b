' Turns open recordsets into KfxCollection objects of typed row objects, and wraps the batch
' catalog stored procedures that read batch data, counts and the global sequence number. Each
' Make...Collection walks a recordset from its current row to EOF, has a Create...Row or SetData
' copy the row's fields, and leaves the recordset at EOF. Every database call goes through
' m_oConnection. The KcCommand, KcParameter and KcRecordset wrappers are held in Using blocks, so
' they are disposed in reverse order even when a call throws. The sequence-number methods keep the
' stored value within 0 to m_lMaxSequenceNumber, and Dispose closes the database once.
Imports Galtarix.Capture.DBCom.Interop
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib
Imports Galtarix.Collection
Imports Galtarix.Capture.CaptureCOMUtils
Imports System.Runtime.InteropServices
Imports System.IO
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.Error

Partial Public Class BatchCatDBClient
    Implements IBatchCatDBClient, IDisposable

#Region "Private members"

    Private Enum BatchCatalogMode
        None
        Add
        Edit
    End Enum
    ''' <summary>
    ''' The values are distinct powers of two, so they can be combined with Or and tested with And;
    ''' for example FilterOnStates Or SortOnInUse gives 10.
    ''' </summary>
    Private Enum EBatchOptions
        FilterOnProcessID = 1
        FilterOnStates = 2
        SortOnPriorityDescending = 4
        SortOnInUse = 8
    End Enum
    Public Enum TableType
        RightsTable = 1
        ProcessTable = 2
        BatchDefIDTable = 3
        BatchCatalogTable = 4
    End Enum
#End Region
#Region "Get Collections"

    ''' <summary>
    ''' Consumes the recordset from its current position. A recordset already at EOF yields an empty
    ''' collection, and the caller's recordset is left at EOF afterwards.
    ''' </summary>
    Private Function MakeUserCollection(ByRef oRecordSet As IKdoRecordset) As IKfxCollection
        Dim oCollection As New KfxCollection
        Dim oRow As UserRow

        Do Until oRecordSet.EOF
            oRow = CreateUserRow(oRecordSet)
            oCollection.Add(oRow)
            oRecordSet.MoveNext()
        Loop

        Return oCollection
    End Function

    ''' <summary>
    ''' Reads only the current row and does not move the cursor. It returns Nothing at EOF, which
    ''' cannot happen when it is called from inside MakeUserCollection's loop.
    ''' </summary>
    Private Function CreateUserRow(ByRef oRecordSet As IKdoRecordset) As UserRow
        Dim oRow As UserRow = Nothing

        If Not oRecordSet.EOF Then
            oRow = New UserRow
            oRow.SetData(oRecordSet)
        End If

        Return oRow
    End Function

    Private Function MakeGroupCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As Galtarix.Collection.IKfxCollection
        Dim oCollection As New KfxCollection
        Dim oRow As GroupRow

        Do Until oRecordSet.EOF
            oRow = CreateGroupRow(oRecordSet)
            oCollection.Add(oRow)
            oRecordSet.MoveNext()
        Loop

        Return oCollection
    End Function

    Private Function CreateGroupRow(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As GroupRow
        Dim oRow As GroupRow = Nothing
        If Not oRecordSet.EOF Then
            oRow = New GroupRow
            oRow.SetData(oRecordSet)
        End If

        Return oRow
    End Function

    Private Function MakeDomainCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As Galtarix.Collection.IKfxCollection
        Dim oCollection As New Galtarix.Collection.KfxCollection
        Dim oRow As DomainRow

        Do Until oRecordSet.EOF
            oRow = CreateDomainRow(oRecordSet)
            oCollection.Add(oRow)
            oRecordSet.MoveNext()
        Loop

        Return oCollection
    End Function

    Private Function CreateDomainRow(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset) As DomainRow
        Dim oRow As DomainRow = Nothing
        If Not oRecordSet.EOF Then
            oRow = New DomainRow
            oRow.SetData(oRecordSet)
        End If

        Return oRow
    End Function

    Private Function MakeRightsCollection(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset, Optional ByVal strExcludeName As String = "") As Galtarix.Collection.IKfxCollection
        Dim oCollection As New Galtarix.Collection.KfxCollection
        Dim oRow As RightsRow

        Do Until oRecordSet.EOF
            oRow = New RightsRow
            oRow.SetData(oRecordSet)
            ' Rows whose Name equals strExcludeName are left out, and with the default empty
            ' string every row is kept; for example, passing "Admin" skips only the row named
            ' "Admin".
            If strExcludeName = "" Or strExcludeName <> oRow.Name Then oCollection.Add(oRow)
            oRecordSet.MoveNext()
        Loop

        Return oCollection
    End Function
#End Region
#Region "Batch catalog functions"
    ''' <summary>
    ''' Only the first returned row is read. When the procedure returns no rows the result is
    ''' Nothing, so callers must check for it.
    ''' </summary>
    Public Function GetBatchInfo(ByVal lExternalBatchID As Integer) As IBatchCatalogRow Implements IBatchCatDBClient.GetBatchInfo
        Dim oRow As BatchCatalogRow = Nothing

        Using oCommand As New KcCommand(InitCommand("procGetBatchInfo")), _
               oParam As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID, ParameterType.cmdInput)), _
               oRecordSet As New KcRecordset(oCommand.OpenRecordset())
            If Not oRecordSet.EOF Then
                oRow = New BatchCatalogRow
                oRow.SetData(oRecordSet, True)
            End If
        End Using

        Return oRow
    End Function

    ''' <summary>
    ''' Returns 0 when the procedure returns no row, so an empty result and a real count of zero
    ''' look the same.
    ''' </summary>
    Public Function GetBatchCountWithCustomModule(ByVal lProcessID As Integer) As Integer Implements IBatchCatDBClient.GetBatchCountWithCustomModule
        Dim lCount As Integer = 0

        Using oCommand As New KcCommand(InitCommand("procGetBatchCountWithCustomMod")), _
               oParam As New KcParameter(AddIntegerParameter(oCommand, "lProcessID", lProcessID, ParameterType.cmdInput)), _
               oRecordSet As New KcRecordset(oCommand.OpenRecordset)
            If Not oRecordSet.EOF Then
                lCount = oRecordSet.get_FieldValueLong("BatchCount")
            End If
        End Using

        Return lCount

    End Function

    Private Function InitCommand(ByVal strCommand As String) As Galtarix.IKdoLib.IKdoCommand
        Return m_oConnection.GetNewCommand(strCommand, Galtarix.IKdoLib.CommandType.cmdSP)
    End Function

    Public Sub UpdateNextSequenceNumber(ByVal lUpdateNextSequenceNumber As Integer) Implements IBatchCatDBClient.UpdateNextSequenceNumber
        Using oCommand As New KcCommand(InitCommand("procUpdateNextSequenceNumber"))
            ' Values outside 0 to m_lMaxSequenceNumber are stored as 0; for example, both -5 and
            ' m_lMaxSequenceNumber + 1 become 0.
            If lUpdateNextSequenceNumber < 0 Or lUpdateNextSequenceNumber > (m_lMaxSequenceNumber) Then lUpdateNextSequenceNumber = 0
            Using oParam As New KcParameter(AddIntegerParameter(oCommand, "lUpdateSequenceNumber", lUpdateNextSequenceNumber, ParameterType.cmdInput))
                oCommand.Execute(False)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs the procedure, then reads its output parameter by index 0, since it is the only
    ''' parameter added.
    ''' </summary>
    Public Function GetNextSequenceNumber() As Integer Implements IBatchCatDBClient.GetNextSequenceNumber
        Dim lValue As Integer

        Using oCommand As New KcCommand(InitCommand("procGetNextSequenceNumber")), oParam As New KcParameter(AddIntegerParameter(oCommand, "lNextSequenceNumber", 0, ParameterType.cmdOutput))
            oCommand.Execute(True)
            lValue = oCommand.get_ParameterValue(0)

            ' A value equal to the maximum is still returned, but the stored number is reset to 0
            ' so numbering wraps. An out-of-range value is replaced by 0 and the stored number is
            ' set to 1. With a maximum of 100, a fetched 100 is returned and 0 is stored, while a
            ' fetched 101 returns 0 and stores 1.
            If lValue = m_lMaxSequenceNumber Then
                'Set the next number in the database to zero
                UpdateNextSequenceNumber(0)
            ElseIf lValue > m_lMaxSequenceNumber Or lValue < 0 Then
                lValue = 0
                UpdateNextSequenceNumber(1)
            End If

        End Using

        'Return the value
        Return lValue
    End Function

    ''' <summary>
    ''' Reads the stored number directly from KGlobal with plain SQL. Unlike GetNextSequenceNumber,
    ''' it neither advances nor wraps the value. It returns 0 when the query yields no row.
    ''' </summary>
    Public Function RetrieveNextSequencenumber() As Integer Implements IBatchCatDBClient.RetrieveNextSequencenumber
        Dim lNextSequenceNumber As Integer = 0
        Using oRecordSet As New KcRecordset(m_oConnection.OpenRecordset("SELECT NextSequencenumber FROM KGlobal"))
            If Not oRecordSet.EOF Then lNextSequenceNumber = oRecordSet.get_FieldValueLong(0)
        End Using
        Return lNextSequenceNumber
    End Function


    Private Function InitCustomCommand(ByVal strCommand As String) As Galtarix.IKdoLib.KdoCommand

        Return m_oConnection.GetNewCommand(strCommand, Galtarix.IKdoLib.CommandType.cmdExtended)
    End Function

    ''' <summary>
    ''' Loads the type once and caches it in m_oVariableInterfaceType. The result is Nothing when
    ''' the assembly file is absent from the AscentInfo.ExePath folder, when the type is not in it,
    ''' or when loading throws. In each of those cases nothing is cached, so the next call tries
    ''' again.
    ''' </summary>
    Private Function GetVariableInterfaceType() As System.Type

        If m_oVariableInterfaceType Is Nothing Then
            Try

                Dim strProgramFilesPath As String = AscentInfo.ExePath
                Dim strVariableInterfacedllName As String = String.Format("{0}\{1}", strProgramFilesPath, "Galtarix.ValvoNia.dll")
                Dim oVariableInterfaceAssembly As System.Reflection.Assembly = Nothing
                If File.Exists(strVariableInterfacedllName) Then
                    oVariableInterfaceAssembly = System.Reflection.Assembly.LoadFile(strVariableInterfacedllName)
                    m_oVariableInterfaceType = oVariableInterfaceAssembly.GetType("Galtarix.ValvoNia.VariableInterface")

                End If

            Catch ex As Exception
                'do nothing
            End Try
        End If

        Return m_oVariableInterfaceType
    End Function

#End Region
#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes every call after the first do nothing. CloseDatabase runs whether or
        ' not disposing is True, while the catalog row reference is cleared only on an explicit
        ' Dispose.
        If Not Me.disposedValue Then
            If disposing Then
                m_oBatchCatalogRow = Nothing
            End If
            CloseDatabase()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run, so the runtime is told not to finalize this object.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
