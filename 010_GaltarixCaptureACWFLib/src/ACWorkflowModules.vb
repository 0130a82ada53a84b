Imports Galtarix.Capture.SDK.Workflow
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.Capture.SDK.Data

''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModules/Class/*'/ >
Public Class ACWorkflowModules
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModules

    ''' <summary>
    ''' All four maps hold the same module objects. The index map is keyed 1, 2, 3... in load order;
    ''' the others are keyed by ID, by name, and by queue ID as text.
    ''' </summary>
    Private m_oIndexedColl As New Generic.Dictionary(Of Integer, Galtarix.Capture.SDK.Workflow.IACWorkflowModule)
    Private m_oIDColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowModule)
    Private m_oNameColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowModule)
    Private m_oQueueColl As New Generic.Dictionary(Of String, Galtarix.Capture.SDK.Workflow.IACWorkflowModule)

    Private m_oAcisModule As ACWorkflowModule

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModules/Default_New/*'/ >
    Public Sub New()
        MyBase.New()
    End Sub

    '    ' Build this object and set the properties based primarily on a collection of records containing
    '    ' information about the Processes table within the current batch. Requires that the passed-in collection
    '    ' be sorted by the order in which the modules process the appropriate batches.
    Friend Sub Init(ByRef oDatabase As IKdoLib.KdoDatabase, ByVal lBatchDefID As Integer, ByVal bAtRemoteSite As Boolean, ByVal oWFSites As ACWorkflowSites)
        Dim oWFModule As ACWorkflowModule
        Dim lModulesIndex As Integer = 0


        ' qryBatchQueue_006 returns the modules in processing order, and that order becomes the
        ' 1-based index.
        Using oCommand As New KcCommand(oDatabase.GetNewCommand("qryBatchQueue_006", IKdoLib.CommandType.kCmdSQLStatement))
            Using oParam As New KcParameter(oCommand.AddParameter("BatchDefID", lBatchDefID))
                Using oRS As New KcRecordset(oCommand.OpenRecordset)
                    Do While Not oRS.EOF
                        lModulesIndex = lModulesIndex + 1
                        oWFModule = New ACWorkflowModule
                        oWFModule.Init(oRS, oWFSites)
                        ' Indexer assignment overwrites instead of throwing. A later row with the
                        ' same ID, name or queue ID replaces the earlier one in that map, while
                        ' the index map keeps both, so Count counts rows.
                        m_oIndexedColl(lModulesIndex) = oWFModule
                        m_oIDColl(oWFModule.ID) = oWFModule
                        m_oNameColl(oWFModule.Name) = oWFModule
                        m_oQueueColl(oWFModule.QueueID.ToString) = oWFModule
                        oRS.MoveNext()
                    Loop
                End Using
            End Using
        End Using

        ' The ACIS module is kept out of every map, so Count and enumeration never include it.
        ' Only Item("ACIRSA.exe") returns it, and that returns Nothing when not at a remote site.
        If bAtRemoteSite Then
            ' This is for the ACIRSA.exe module; which is now incorporated into a Process
            '   that actually has a ProcessID.  It's a pseudo-module that does not belong in the 
            '   Processes table.
            m_oAcisModule = New ACWorkflowModule
            m_oAcisModule.InitSpecial(oDatabase, Galtarix.Capture.ACWFLib.ACWFLibGlobals.AbsProcessID.absPID_ACIS)
        End If
    End Sub
    ''' <summary>
    ''' This will only be used for obtaining the modules by queueID
    ''' </summary>
    ''' <param name="vntIndexKey"></param>
    Default Friend ReadOnly Property ItemByQueue(ByVal vntIndexKey As Object) As Galtarix.Capture.SDK.Workflow.IACWorkflowModule
        Get
            ' An unknown queue ID throws KeyNotFoundException.
            Return m_oQueueColl.Item(vntIndexKey.ToString)
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModules/Item/*'/ >
    Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowModule Implements IACWorkflowModules.Item
        Get
            ' The key is used as given, so ID and name lookups are case-sensitive. Only the
            ' ACIRSA.exe check ignores case.
            Dim strUpper As String = vntIndexKey.ToString()
            Dim oModule As IACWorkflowModule = Nothing

            ' To work properly, this must first look for ID then Name, then the index.

            If m_oIDColl.ContainsKey(strUpper) Then
                oModule = m_oIDColl.Item(strUpper)
            End If

            If oModule Is Nothing Then
                If m_oNameColl.ContainsKey(strUpper) Then
                    oModule = m_oNameColl.Item(strUpper)
                End If

                ' This match replaces any module already found by name.
                If strUpper.Equals("ACIRSA.exe", StringComparison.CurrentCultureIgnoreCase) Then
                    Return m_oAcisModule
                End If

                If oModule Is Nothing Then
                    ' Index lookup comes last. For example, "3" returns the third module loaded. A
                    ' non-numeric key throws InvalidCastException, and an index out of range
                    ' throws KeyNotFoundException.
                    oModule = m_oIndexedColl(CInt(vntIndexKey))
                End If
            End If

            Return oModule

        End Get

    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModules/GetEnumerator/*'/' >
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates only the index map, so every loaded row is included and the ACIS module is
        ' not.
        Return CType(m_oIndexedColl.Values.GetEnumerator(), System.Collections.IEnumerator)
    End Function

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModules/Count/*'/ >
    Public ReadOnly Property Count() As Integer Implements IACWorkflowModules.Count
        Get
            Count = m_oIndexedColl.Values.Count
        End Get

    End Property
End Class
