// Stand-in for the VBA type library's interop: the Collection that old COM interfaces (004) pass; no part calls its members.
using System.Runtime.InteropServices;

namespace Galtarix.VBA.Interop
{
    [ComImport, Guid("A4C46780-499F-101B-BB78-00AA00383CBB"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Collection
    {
    }
}
