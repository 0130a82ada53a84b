/*
 * Defines a hidden COM interface for a runtime session that hands out Batch objects. It lets
 * callers create, fetch and open batches, set a batch filter and use the filtered fetch and
 * collection calls, read batch field names and values, and query install, station, user and
 * service pack details. The session's COM object implements every member, so calls go into
 * unmanaged code. A failing HRESULT becomes an exception in the caller, since no member uses
 * PreserveSig.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	/// <summary>
	/// ComImport makes the runtime use this Guid as the interface ID for casts. Early-bound calls
	/// use vtable slots in declaration order, so the member order here must not change.
	/// </summary>
	[Guid("221359A0-E541-44B2-88DC-D3B4CE09C105")]
	[ComConversionLoss]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface RuntimeSession___v7
	{
		/// <summary>
		/// The string goes in and out by reference, which a C# property setter cannot express, so
		/// the setter is declared as a method.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		void set_ImportExportLog([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// bUserFilter is by reference with a default of true, so omitting it sends true.
		/// </summary>
		[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		PublishedBatchClassCollection get_PublishedBatchClassCollection([In] [Out] [Optional] [DefaultParameterValue(true)] ref bool bUserFilter);

		/// <summary>
		/// Omitted arguments send 0 for filter options, process ID and states, and true for
		/// bUserFilter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1745027074)]
		BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] KfxDbState eStates = 0, [In] bool bUserFilter = true);

		[DispId(1745027073)]
		ProcessCollection ProcessCollection
		{
			[DispId(1745027073)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchCreate([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

		/// <summary>
		/// The default filter combines batch class name, process ID and state flags, with the state
		/// set to KfxDbBatchReady. All three parameters are in/out and may be changed by the
		/// callee.
		/// </summary>
		[DispId(1610809360)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Batch NextBatchGet([In] [Out] ref int lRequestingProcessId, [In] [Out] [Optional] [DefaultParameterValue(KfxDbFilter.KfxDbBatchClassName | KfxDbFilter.KfxDbProcessID | KfxDbFilter.KfxDbState)] ref KfxDbFilter eFilterOptions, [In] [Out] [Optional] [DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);

		/// <summary>
		/// FHidden hides this member from type library browsers only, and it can still be called
		/// here.
		/// </summary>
		[DispId(1610809361)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool KfxLogging([In] bool bEnabled, [In] [MarshalAs(UnmanagedType.BStr)] string strOptions);

		[DispId(1745027072)]
		bool ScanEnabled
		{
			[DispId(1745027072)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[TypeLibFunc(TypeLibFuncFlags.FHidden)]
			get;
		}

		[DispId(1745027093)]
		string InstallPath
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027093)]
			get;
		}

		[DispId(1745027092)]
		string StationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027092)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027091)]
		string UserID
		{
			[DispId(1745027091)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027090)]
		string UserName
		{
			[DispId(1745027090)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027094)]
		short ServicePackVersion
		{
			[DispId(1745027094)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// This pairs with set_ProcessID under one DispId to form one COM property. The
		/// by-reference setter argument keeps both as methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027095)]
		int get_ProcessID();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027095)]
		void set_ProcessID([In] [Out] ref int p0);

		/// <summary>
		/// The callee receives strModuleID by reference and may change it, and the path comes back
		/// as a BSTR.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809383)]
		string CustomDataFolder([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LogMonitoringMessage([In] [MarshalAs(UnmanagedType.BStr)] string Message);

		[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool SetBatchFilter([In] [MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809392)]
		Batch NextBatchFilteredGet();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1745027115)]
		[SpecialName]
		BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

		[DispId(1745027114)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[SpecialName]
		BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027113)]
		BatchFieldValuesCollection get_BatchFieldValuesCollection([In] [MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809397)]
		bool CanFilterOnBatchField();

		/// <summary>
		/// The arguments are those of BatchCreate plus strGUID in third place. Their order must
		/// match the COM method.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809401)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Batch BatchCreate2([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] [MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

		[DispId(1610809406)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
	}
}
