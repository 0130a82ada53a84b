/*
 * Declares a COM collection of batch field values, refreshed per field name and enumerable through
 * the same DISPID_NEWENUM pattern as the field-names collection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("F82FCD13-2639-4489-9F14-AD2D4397EBD6")]
	[ComImport()]
	public interface _BatchFieldValuesCollection : IEnumerable
	{
		/// <summary>
		/// Here the field name is passed by value as a BSTR, so nothing is written back to the
		/// caller.
		/// </summary>
		[DispId(0X60030004)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh([In][MarshalAs(UnmanagedType.BStr)] string strFieldName);
		[DispId((-4))]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc((TypeLibFuncFlags.FHidden))]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();
	}
}
