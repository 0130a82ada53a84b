/*
 * Wraps a COM collection of batches. Refresh takes filter, process id and state arguments, Add and
 * Remove change its members, and GetEnumerator lets foreach walk it. All calls are forwarded to
 * the COM object named by the class Guid.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    [Guid("C49DF778-F12D-11D3-A41D-009027253C28")]
    public class BatchCollectionClass : _BatchCollection, BatchCollection, IEnumerable
    {
        /// <summary>
        /// All four arguments are passed by reference in both directions; bUserFilter is optional
        /// and is true when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        public virtual extern void Refresh([In][Out] ref KfxDbFilter eFilterOptions, [In][Out] ref int lProcessID, [In][Out] ref KfxDbState eStates, [In][Out][Optional][DefaultParameterValue(true)] ref bool bUserFilter);

        /// <summary>
        /// The result is returned as a VARIANT, so it arrives as a plain object whose runtime type
        /// the caller must check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Add([In][MarshalAs(UnmanagedType.Interface)] Batch oBatch);

        /// <summary>
        /// The index or key is sent as a VARIANT, so it is typed as object rather than as a number
        /// or a string.
        /// </summary>
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Remove([In][MarshalAs(UnmanagedType.Struct)] object vntIndexKey);

        /// <summary>
        /// DispId -4 is the standard COM new-enum member; the custom marshaler turns the returned
        /// COM enumerator into an IEnumerator, and FHidden keeps the method out of type library
        /// browsers.
        /// </summary>
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }
}
