''' <summary>
''' Exposes an SDK workflow data object through the COM-based ACWorkflowData base class.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Friend Class ACWorkflowDataAdapter
    Inherits Galtarix.Capture.ACWFLibCom.ACWorkflowData

    Public Sub New(ByRef oACWorkflowData As Galtarix.Capture.SDK.Workflow.IACWorkflowData)
        MyBase.New(oACWorkflowData)
    End Sub

End Class
