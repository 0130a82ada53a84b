/*
 * Declares the COM event source interface for a batch-available notification, along with a
 * matching delegate that .NET handlers use.
 */
namespace Galtarix.DBLite {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("22180BCE-1B86-4CED-8915-B97E5339328B")]
    public interface __RuntimeSession {
        /// <summary>
        /// This interface is dispatch-only, so the event is matched by DispId 1 rather than by
        /// vtable position.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig|MethodImplOptions.InternalCall)]
        void BatchAvailable();
    }

    [ComVisible(false)]
    public delegate void __RuntimeSession_BatchAvailableEventHandler();
}
