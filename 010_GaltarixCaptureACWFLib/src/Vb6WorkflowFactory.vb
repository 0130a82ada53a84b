' Loads an interop assembly from the configured executable folder and builds a late-bound workflow
' factory from its exported type named ACWorkflowFactoryClass. ProcessWorkflow wraps the caller's
' data in an adapter and has the factory turn it into a data object. It then passes that object to
' the agent's ProcessWorkflow method through reflection. The factory field is the shared state:
' when it is Nothing, because construction failed or Dispose ran, ProcessWorkflow logs error 12011
' and returns.
Imports System

Friend Class Vb6WorkflowFactory
    Implements IDisposable

#Region "Private Variables"
    ''' <summary>
    ''' Stays Nothing if the assembly fails to load, has no matching type, or instance creation
    ''' throws; both public methods check it before use.
    ''' </summary>
    Private m_oWorkflowFactory As Object
    Private m_oWorkflowAgent As Object
    ''' <summary>
    ''' Kept after construction so ProcessWorkflow can search its exported types again as a
    ''' fallback.
    ''' </summary>
    Private m_oInteropAssembly As System.Reflection.Assembly
#End Region

    Friend Sub New()
        Try
            m_oInteropAssembly = System.Reflection.Assembly.LoadFile(System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ExePath, "Galtarix.ACWFLib.Interop.dll"))
            Dim oExportedTypes As System.Type() = m_oInteropAssembly.GetExportedTypes()
            For Each t As System.Type In oExportedTypes
                ' The simple type name must match exactly and case-sensitively, and the first
                ' match wins.
                If t.Name.Equals("ACWorkflowFactoryClass") Then
                    m_oWorkflowFactory = System.Activator.CreateInstance(t)
                    Exit For
                End If
            Next
        Catch ex As System.Exception
            ' Any exception is swallowed here, so a failed load shows up only later, as the logged
            ' error in ProcessWorkflow.
            m_oWorkflowFactory = Nothing
        End Try
    End Sub

#Region "Public Methods"

#Region "CreateWorkflowData method"

    ''' <summary>
    ''' The call to the factory is resolved by late binding at run time; without a factory this
    ''' returns Nothing.
    ''' </summary>
    Public Function CreateACWorkflowData(ByRef oWorkflowData As Galtarix.Capture.ACWFLibCom.ACWorkflowData) As Object
        If (Not IsNothing(m_oWorkflowFactory)) Then
            Dim oReturnValue As Object = m_oWorkflowFactory.CreateACWorkflowData(oWorkflowData)
            Return oReturnValue
        End If
        Return Nothing
    End Function

#End Region

#Region "ProcessWorkflow"
    Public Sub ProcessWorkflow(ByVal oCompatibleWAgent As Object, ByRef oWorkflowAgentData As ACWorkflowData)
        If (m_oWorkflowFactory Is Nothing) Then
            Dim sErrorDescription As String = My.Resources.str12011
            ' Frame 0 is this method, so the log entry names this method and file; the file name
            ' and line number come back empty or zero without debug symbols.
            Dim sFrameInfo As New System.Diagnostics.StackTrace(True)
            Dim oStackFrame As System.Diagnostics.StackFrame = sFrameInfo.GetFrame(0)
            ACWFLibGlobals.LogErrorToCaptureLog(String.Format("{0}.{1}", oStackFrame.GetFileName(), oStackFrame.GetMethod().ToString()), oStackFrame.GetFileLineNumber(), 0, 12011, 0, 0, sErrorDescription, String.Empty, String.Empty)
            Return
        End If

        Dim oWorkflowData As Galtarix.Capture.ACWFLibCom.ACWorkflowData = Nothing

        ' The adapter presents the caller's data as the COM data interface that the factory's
        ' CreateACWorkflowData expects.
        oWorkflowData = CType(New ACWorkflowDataAdapter(oWorkflowAgentData),  _
                            Galtarix.Capture.ACWFLibCom.ACWorkflowData)
        Dim oDataObject As Object = CreateACWorkflowData(oWorkflowData)
        Dim bMethodCalled As Boolean = False
        Dim sClassName As String = "_IACWorkflowAgent"
        Dim sMethodName As String = "ProcessWorkflow"
        Dim oWorkflowDataAgentType As Type = oCompatibleWAgent.GetType()
        ' Loop through all interfaces implemented/Inherited in workflow agent
        For Each oInterfaceType As Type In oWorkflowDataAgentType.GetInterfaces()
            If (oInterfaceType.Name.Equals(sClassName)) Then
                ' Call the ProcessWorkflow method, using reflection
                Dim oMethodInfo As System.Reflection.MethodInfo = oInterfaceType.GetMethod(sMethodName)
                Dim oMethodParams(0) As Object
                oMethodParams(0) = oDataObject
                ' Exceptions thrown by the agent arrive wrapped in a TargetInvocationException and
                ' are not caught here.
                oMethodInfo.Invoke(oCompatibleWAgent, oMethodParams)
                bMethodCalled = True
                Exit For
            End If
        Next
        ' If the agent has no matching interface, the same-named type from the interop assembly is
        ' tried. If neither is found, the method returns without calling the agent or logging
        ' anything.
        If (bMethodCalled = False) Then
            If (Not IsNothing(m_oInteropAssembly)) Then
                Dim oExportType As System.Type() = m_oInteropAssembly.GetExportedTypes()
                For Each t As System.Type In oExportType
                    If t.Name.Equals(sClassName) Then
                        ' Call the ProcessWorkflow method, using reflection.
                        Dim oMethodInfo As System.Reflection.MethodInfo = t.GetMethod(sMethodName)
                        Dim oMethodParams(0) As Object
                        oMethodParams(0) = oDataObject
                        ' Invoke throws if the agent is not an instance of that exported type.
                        oMethodInfo.Invoke(oCompatibleWAgent, oMethodParams)
                        bMethodCalled = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
#End Region
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If (disposing) Then
                ' dispose managed state (managed objects).
                ' Release COM objects that hold on to memory.
                If (Not IsNothing(m_oWorkflowFactory) AndAlso (System.Runtime.InteropServices.Marshal.IsComObject(m_oWorkflowFactory))) Then
                    ' This decrements the runtime callable wrapper's reference count so the COM
                    ' factory can be freed without waiting for garbage collection.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oWorkflowFactory)
                End If
                m_oWorkflowFactory = Nothing
                m_oInteropAssembly = Nothing
            End If
        End If
        ' The flag is set outside the checks, so any later Dispose call does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Me.disposedValue Then
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub
#End Region

#End Region


End Class
