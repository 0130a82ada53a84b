/*
 * Exposes the Name property of a COM batch-class object to .NET as a get/set method pair, with the
 * string marshaled as a BSTR in both directions.
 */
namespace Galtarix.DBLite {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("C49DF77D-F12D-11D3-A41D-009027253C28")]
    public interface _PublishedBatchClass {
        [DispId(0x68030003)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string get_Name();
        /// <summary>
        /// Shares the getter's DispId, so the two methods form one COM property; the value is
        /// passed by reference, so callers must supply a string variable.
        /// </summary>
        [DispId(0x68030003)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_Name([MarshalAs(UnmanagedType.BStr), Out, In] ref string p0);
    }
}
