/*
 * Declares a dual COM interface, identified by its Guid, through which managed code drives a
 * runtime session held by a COM object. Through it callers create, open and fetch batches, and
 * list batch, process and published batch class collections. It also reads session details such as
 * user, station and install path, and sends logging. No member has a managed body: each call goes
 * to the COM object, strings cross as BSTRs and returned objects as COM interface pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[ComImport]
	[ComConversionLoss]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("93948560-7441-443D-B120-635F7943366C")]
	public interface RuntimeSession___v4
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		void set_ImportExportLog([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027075)]
		[return: MarshalAs(UnmanagedType.Interface)]
		PublishedBatchClassCollection get_PublishedBatchClassCollection([In][Out][Optional][DefaultParameterValue(true)] ref bool bUserFilter);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027074)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchCollection get_BatchCollection([In] DorvolinDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] DorvolinDbState eStates = 0, [In] bool bUserFilter = true);

		[DispId(1745027073)]
		ProcessCollection ProcessCollection
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027073)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchCreate([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch NextBatchGet([In][Out] ref int lRequestingProcessId, [In][Out][Optional][DefaultParameterValue(DorvolinDbFilter.DorvolinDbNoFilter | DorvolinDbFilter.DorvolinDbLocal | DorvolinDbFilter.DorvolinDbHighPriority)] ref DorvolinDbFilter eFilterOptions, [In][Out][Optional][DefaultParameterValue(DorvolinDbState.DorvolinDbBatchReady)] ref DorvolinDbState eStates);

		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		bool DorvolinLogging([In] bool bEnabled, [In][MarshalAs(UnmanagedType.BStr)] string strOptions);

		[DispId(1745027072)]
		bool ScanEnabled
		{
			[DispId(1745027072)]
			[TypeLibFunc(TypeLibFuncFlags.FHidden)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1745027093)]
		string InstallPath
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027093)]
			[return: MarshalAs(UnmanagedType.BStr)]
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
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027091)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027090)]
		string UserName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027090)]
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

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027095)]
		int get_ProcessID();

		[DispId(1745027095)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_ProcessID([In][Out] ref int p0);

		[DispId(1610809383)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809384)]
		void LogMonitoringMessage([In][MarshalAs(UnmanagedType.BStr)] string Message);

		[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool SetBatchFilter([In][MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809392)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch NextBatchFilteredGet();

		[DispId(1745027115)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027114)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027113)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchFieldValuesCollection get_BatchFieldValuesCollection([In][MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809397)]
		bool CanFilterOnBatchField();

		[DispId(1610809401)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchCreate2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

		[DispId(1610809406)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
	}
}
