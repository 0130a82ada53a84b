/*
 * Declares a COM collection of batch objects that C# code can enumerate, refresh with filter,
 * process-ID and state arguments, and edit through Add and Remove.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("C49DF777-F12D-11D3-A41D-009027253C28")]
	[ComImport()]
	public interface _BatchCollection : IEnumerable
	{
		[DispId(0X60030005)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh([In][Out] ref KfxDbFilter eFilterOptions, [In][Out] ref int lProcessID, [In][Out] ref KfxDbState eStates, [In][Out][Optional][DefaultParameterValue(true)] ref bool bUserFilter);
		/// <summary>
		/// Add's result and Remove's argument travel as VARIANTs, so their runtime types are set by
		/// the caller and the implementation, not by these signatures.
		/// </summary>
		[DispId(0X60030006)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object Add([In][MarshalAs(UnmanagedType.Interface)] Batch oBatch);
		[DispId(0X60030008)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Remove([In][MarshalAs(UnmanagedType.Struct)] object vntIndexKey);
		/// <summary>
		/// DispId -4 is the standard DISPID_NEWENUM, and the custom marshaler wraps the returned
		/// IEnumVARIANT as an IEnumerator so that foreach works.
		/// </summary>
		[DispId((-4))]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc((TypeLibFuncFlags.FHidden))]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();
	}
}
