/*
 * Wraps a creatable COM collection of batch field names that can be reloaded with Refresh and
 * walked with foreach through GetEnumerator, with every call forwarded to the COM object.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EDB4F28C-FA44-4041-977F-7BDDAC8A0FD1")]
    public class BatchFieldNamesCollectionClass : _BatchFieldNamesCollection, BatchFieldNamesCollection, IEnumerable
    {
        /// <summary>
        /// bUserFilter goes by reference in both directions and defaults to true when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        public virtual extern void Refresh([In][Out][Optional][DefaultParameterValue(true)] ref bool bUserFilter);

        /// <summary>
        /// Uses the new-enum DispId -4 and a custom marshaler that adapts the COM enumerator to
        /// IEnumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }
}
