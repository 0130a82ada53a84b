// Stand-in for the native SNMP notification object: there is no SNMP agent here, so a notification goes to the trace listeners.
using System.Diagnostics;

namespace Galtarix.Capture.WmiProviderCOM
{
    public class SnmpNotification
    {
        public void SendWorkflowAgentNotification(string strMessage)
        {
            Trace.WriteLine("SNMP workflow agent notification: " + strMessage);
        }
    }
}
