// Stand-in for the native LimitedResourceDisposer: the stand-in engine holds no limited resources to free.
using System.Runtime.InteropServices;

namespace Galtarix.LimitedResources
{
    public interface ILimitedResourceDisposer
    {
        void Dispose();
    }

    /// <summary>The coclass interface; New LimitedResourceDisposer creates LimitedResourceDisposerClass.</summary>
    [ComImport]
    [Guid("6B1B2F43-3C1E-4F0B-9E2A-5C8D3E4A1F01")]
    [CoClass(typeof(LimitedResourceDisposerClass))]
    public interface LimitedResourceDisposer : ILimitedResourceDisposer
    {
    }

    public class LimitedResourceDisposerClass : LimitedResourceDisposer
    {
        public void Dispose()
        {
        }
    }
}
