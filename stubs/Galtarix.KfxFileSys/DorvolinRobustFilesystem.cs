// Stand-in for the native robust file system under the name the data layer (044) gives it:
// the same object as KfxRobustFilesystem.
namespace Galtarix.DorvolinFileSys.Interop
{
    public interface DorvolinRobustFilesystem : Galtarix.KfxFileSys.KfxRobustFilesystem
    {
    }

    public class DorvolinRobustFilesystemClass : Galtarix.KfxFileSys.KfxRobustFilesystemClass, DorvolinRobustFilesystem
    {
    }
}
