/*
 * Declares a dual COM interface, with its own Guid, that exposes a COM runtime session to managed
 * code. Callers create, open and pull batches, and fetch collections of batches, processes,
 * published batch classes and batch field names and values. Session values such as install path,
 * station, user and process ID are read through it, and log messages are sent. Every member is
 * forwarded to the COM object; strings are marshaled as BSTRs and returned objects as interface
 * pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	[ComImport]
	[ComConversionLoss]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("9FF0F417-D099-4FEA-8FF4-68DF62764724")]
	public interface RuntimeSession___v5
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
		[DispId(1745027074)]
		[SpecialName]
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

		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchCreate([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch NextBatchGet([In][Out] ref int lRequestingProcessId, [In][Out][Optional][DefaultParameterValue(DorvolinDbFilter.DorvolinDbNoFilter | DorvolinDbFilter.DorvolinDbLocal | DorvolinDbFilter.DorvolinDbHighPriority)] ref DorvolinDbFilter eFilterOptions, [In][Out][Optional][DefaultParameterValue(DorvolinDbState.DorvolinDbBatchReady)] ref DorvolinDbState eStates);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		bool DorvolinLogging([In] bool bEnabled, [In][MarshalAs(UnmanagedType.BStr)] string strOptions);

		[DispId(1745027072)]
		bool ScanEnabled
		{
			[TypeLibFunc(TypeLibFuncFlags.FHidden)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027072)]
			get;
		}

		[DispId(1745027093)]
		string InstallPath
		{
			[DispId(1745027093)]
			[MethodImpl(MethodImplOptions.InternalCall)]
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
			[DispId(1745027091)]
			[MethodImpl(MethodImplOptions.InternalCall)]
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
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027094)]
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

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809391)]
		bool SetBatchFilter([In][MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

		[DispId(1610809392)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch NextBatchFilteredGet();

		[SpecialName]
		[DispId(1745027115)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027114)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

		[DispId(1745027113)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BatchFieldValuesCollection get_BatchFieldValuesCollection([In][MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);

		[DispId(1610809397)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CanFilterOnBatchField();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809401)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchCreate2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

		[DispId(1610809406)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
	}
}
