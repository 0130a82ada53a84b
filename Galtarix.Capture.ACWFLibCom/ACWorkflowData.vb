' The COM face of the workflow data: wraps the SDK's IACWorkflowData for agents that take the COM data object.
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.SDK.Workflow

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class ACWorkflowData

    Private ReadOnly m_oWorkflowData As IACWorkflowData

    Public Sub New(ByRef oACWorkflowData As IACWorkflowData)
        m_oWorkflowData = oACWorkflowData
    End Sub

    ''' <summary>The SDK data object this COM object stands for.</summary>
    Public ReadOnly Property WorkflowData As IACWorkflowData
        Get
            Return m_oWorkflowData
        End Get
    End Property

End Class
