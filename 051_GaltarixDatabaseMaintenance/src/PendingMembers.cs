// Members of other parts (001 ACConfigUtil) that 051 calls and those parts do not hold yet.
// An instance member of the same name wins over this extension: delete this file once 001 adds it.
using System;
using Galtarix.ACConfiguration;

namespace Galtarix.DatabaseMaintenance
{
    internal static class PendingMembers
    {
        /// <summary>Password codec of 001 without an init token; not in 001 yet.</summary>
        internal static string ACUtilExtended2(this ACConfigUtil oUtil, string strSource)
        {
            throw new NotSupportedException("ACConfigUtil.ACUtilExtended2");
        }
    }
}
