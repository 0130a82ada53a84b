// Stand-in for the JRO JetEngine interface (Jet replication objects) that 044's Access connection
// compiles against; there is no Jet here, and nothing here makes the engine.
using System.Runtime.InteropServices;

namespace Galtarix.MSJRO.Interop
{
    [ComImport, Guid("9F63D980-FF25-11D1-BB6F-00C04FAE22DA")]
    public interface JetEngine
    {
        void CompactDatabase(string SourceConnection, string Destconnection);
    }
}
