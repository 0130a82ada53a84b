/*
 * Declares a COM collection of batch field names with a Refresh call and an enumerator that
 * foreach can use.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("33FC4548-3160-49D9-A92E-9A7687B98427")]
	[ComImport()]
	public interface _BatchFieldNamesCollection : IEnumerable
	{
		/// <summary>
		/// bUserFilter is an in/out reference that defaults to true, so the callee may write a
		/// different value back into the caller's variable.
		/// </summary>
		[DispId(0X60030004)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh([In][Out][Optional][DefaultParameterValue(true)] ref bool bUserFilter);
		[DispId((-4))]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc((TypeLibFuncFlags.FHidden))]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();
	}
}
