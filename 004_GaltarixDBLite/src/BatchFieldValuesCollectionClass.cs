/*
 * Wraps a creatable COM collection of values for one batch field, reloaded with Refresh for a
 * given field name and walked with foreach through GetEnumerator.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    [Guid("B10AC8D3-BD23-4E9F-A071-A66AD55EB360")]
    public class BatchFieldValuesCollectionClass : _BatchFieldValuesCollection, BatchFieldValuesCollection, IEnumerable
    {
        /// <summary>
        /// Takes the field name by value as a BSTR, unlike the names collection, whose Refresh
        /// takes only a by-reference flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        public virtual extern void Refresh([In][MarshalAs(UnmanagedType.BStr)] string strFieldName);

        /// <summary>
        /// Uses the new-enum DispId -4 and a custom marshaler that adapts the COM enumerator to
        /// IEnumerator.
        /// </summary>
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }
}
