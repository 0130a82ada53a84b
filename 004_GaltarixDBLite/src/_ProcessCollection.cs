/*
 * Gives .NET code a typed handle on a COM collection of Process objects. Calls are forwarded
 * through interop to the unmanaged implementation, and no member has a managed body.
 */
namespace Galtarix.DBLite {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Collections;
    
    [ComImport]
    [Guid("C49DF783-F12D-11D3-A41D-009027253C28")]
    [ComConversionLoss]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _ProcessCollection : IEnumerable {
        [DispId(0x60030004)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();
        [DispId(0x60030005)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Add([MarshalAs(UnmanagedType.Interface), In] Process oProcess);
        [DispId(0x60030006)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([MarshalAs(UnmanagedType.Struct), In] object vntIndexKey);
        /// <summary>
        /// DispId -4 marks the COM new-enumerator member, and the custom marshaler wraps the
        /// returned IEnumVARIANT as an IEnumerator so that foreach works on the collection.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }
}
