/*
 * Declares a COM interface for a batch-processing session object. Through it, managed code
 * creates, fetches, filters and opens Batch objects, lists batch, process, field and batch class
 * collections, and reads install, station, user and version details. The COM object behind the
 * interface implements every member, so each call crosses into unmanaged code. Strings cross as
 * BSTRs and object results come back as COM interface pointers. A failing HRESULT from any member
 * surfaces as an exception, because no member uses PreserveSig.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	/// <summary>
	/// With ComImport, the runtime uses this Guid as the interface ID when a COM object is cast to
	/// this type. Calls map to vtable slots in declaration order, so adding, removing or reordering
	/// members misroutes every later call.
	/// </summary>
	[Guid("8FA26C9E-BB51-4F42-9229-4C75D18BC9A7")]
	[ComConversionLoss]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface RuntimeSession___v6
	{
		/// <summary>
		/// This is a plain method rather than a property setter because the value travels by
		/// reference, and the callee may rewrite the caller's string on return.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		void set_ImportExportLog([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// The filter flag is passed by reference and defaults to true when omitted. The callee may
		/// also change the variable it was given.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1745027075)]
		PublishedBatchClassCollection get_PublishedBatchClassCollection([In] [Out] [Optional] [DefaultParameterValue(true)] ref bool bUserFilter);

		/// <summary>
		/// The defaults of 0 send no filter option, process ID or state, while bUserFilter defaults
		/// to true.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		[SpecialName]
		BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] KfxDbState eStates = 0, [In] bool bUserFilter = true);

		[DispId(1745027073)]
		ProcessCollection ProcessCollection
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027073)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809359)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Batch BatchCreate([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

		/// <summary>
		/// If the last two arguments are omitted, the filter combines batch class name, process ID
		/// and state flags, and the state is KfxDbBatchReady. All three arguments are by reference,
		/// so any of them can come back changed.
		/// </summary>
		[DispId(1610809360)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Batch NextBatchGet([In] [Out] ref int lRequestingProcessId, [In] [Out] [Optional] [DefaultParameterValue(KfxDbFilter.KfxDbBatchClassName | KfxDbFilter.KfxDbProcessID | KfxDbFilter.KfxDbState)] ref KfxDbFilter eFilterOptions, [In] [Out] [Optional] [DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);

		/// <summary>
		/// The FHidden flag keeps this member out of type library browsers, but it stays callable
		/// through this interface.
		/// </summary>
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool KfxLogging([In] bool bEnabled, [In] [MarshalAs(UnmanagedType.BStr)] string strOptions);

		[DispId(1745027072)]
		bool ScanEnabled
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[TypeLibFunc(TypeLibFuncFlags.FHidden)]
			[DispId(1745027072)]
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
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027092)]
			get;
		}

		[DispId(1745027091)]
		string UserID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027091)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027090)]
		string UserName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027090)]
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
		/// The getter and setter share one DispId, so COM treats them as a single ProcessID
		/// property. The setter takes its value by reference, which is why both are plain methods.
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
		/// strModuleID is passed by reference and may be rewritten by the callee before the folder
		/// path returns.
		/// </summary>
		[DispId(1610809383)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		string CustomDataFolder([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LogMonitoringMessage([In] [MarshalAs(UnmanagedType.BStr)] string Message);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809391)]
		bool SetBatchFilter([In] [MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

		[DispId(1610809392)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch NextBatchFilteredGet();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1745027115)]
		[SpecialName]
		BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027114)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

		[return: MarshalAs(UnmanagedType.Interface)]
		[SpecialName]
		[DispId(1745027113)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BatchFieldValuesCollection get_BatchFieldValuesCollection([In] [MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);

		[DispId(1610809397)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CanFilterOnBatchField();

		/// <summary>
		/// This takes BatchCreate's arguments with strGUID inserted third. Argument order must
		/// match the COM signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809401)]
		Batch BatchCreate2([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] [MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809406)]
		Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
	}
}
