// Stand-in for the native workflow library's interop (Galtarix.ACWFLib.Interop): the interface of the workflow agents
// written for the COM workflow library (made by ProgId), and the factory that hands such an agent the workflow data.
using System.Runtime.InteropServices;

namespace Galtarix.Capture.ACWFLib.Interop
{
    /// <summary>A COM workflow agent: it is given the workflow data as a late-bound object.</summary>
    [ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IACWorkflowAgent
    {
        void ProcessWorkflow(ref object oWorkflowData);
    }

    /// <summary>Makes the data object a COM agent works on: the workflow data behind the COM wrapper, whose members it calls by name.</summary>
    public class ACWorkflowFactoryClass
    {
        public object CreateACWorkflowData(Galtarix.Capture.ACWFLibCom.ACWorkflowData oWorkflowData)
        {
            return oWorkflowData.WorkflowData;
        }
    }
}
