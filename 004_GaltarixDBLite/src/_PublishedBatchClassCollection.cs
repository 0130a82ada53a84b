/*
 * Wraps a COM collection of PublishedBatchClass objects so .NET code can refresh, add, remove and
 * enumerate its entries. Each call crosses into the unmanaged object through interop, and
 * declaration order fixes the vtable slots.
 */
namespace Galtarix.DBLite {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Collections;
    
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("C49DF77F-F12D-11D3-A41D-009027253C28")]
    public interface _PublishedBatchClassCollection : IEnumerable {
        /// <summary>
        /// bUserFilter defaults to true when omitted; because it is passed by ref, the COM side may
        /// write a value back into the caller's variable.
        /// </summary>
        [DispId(0x60030005)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh([Optional, DefaultParameterValue(true), Out, In] ref bool bUserFilter);
        [DispId(0x60030006)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object Add([MarshalAs(UnmanagedType.Interface), In] PublishedBatchClass oBatch);
        /// <summary>
        /// The index or key travels as a VARIANT by reference, so callers must pass an object
        /// variable rather than a literal.
        /// </summary>
        [DispId(0x60030008)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([MarshalAs(UnmanagedType.Struct), Out, In] ref object vntIndexKey);
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }
}
