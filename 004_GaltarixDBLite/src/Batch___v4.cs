/*
 * Declares a hidden COM interface for driving a batch object that is implemented outside the
 * runtime. Through it, callers open and close the batch, export and import XML for the whole batch
 * or a range of its documents, read batch attributes and file paths, and create child batches.
 * Every member is an InternalCall on a ComImport interface, so the runtime forwards each call to
 * the COM object and marshals strings as BSTR. Member order fixes the vtable layout, and the
 * DispIds serve late-bound callers, so reordering members or changing a DispId breaks calls
 * against the existing COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.VBA.Interop;
using Galtarix.DBLiteOpt;
namespace Galtarix.DBLite
{
	/// <summary>
	/// With ComImport and this Guid, the runtime treats the interface as an existing COM interface
	/// identified by that IID, and it is hidden in type-library browsers.
	/// </summary>
	[ComImport]
	[Guid("C9863665-C2FD-458A-946A-E88F13668D08")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface Batch___v4
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		void BatchOpen([In] int lRequestingProcessId);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809366)]
		void BatchClose([In] DorvolinDbState eNewState, [In] DorvolinDbQueue eQueue, [In] int lErrorCode, [MarshalAs(UnmanagedType.BStr)][In] string strErrorText);

		[DispId(1745027085)]
		string LastPublishedDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027085)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809367)]
		void XMLExport([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)][In] string strXMLSetupFileName = "");

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		void XMLExportDocuments([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		void XMLExportBatchOnly([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)][In][Optional] string strXMLSetupFileName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		void XMLImport([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809371)]
		void XMLImportDocuments([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		void XMLImportBatchOnly([MarshalAs(UnmanagedType.BStr)][In] string strXMLRuntimeFileName);

		[DispId(1745027084)]
		int DocumentCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027084)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		bool ValidityCheck([MarshalAs(UnmanagedType.Interface)][In][Out][Optional][IDispatchConstant] ref Collection oErrorCollection, [MarshalAs(UnmanagedType.Interface)][In][Out][Optional][IDispatchConstant] ref Collection oWarningCollection);

		[DispId(1745027082)]
		string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027082)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027081)]
		string BatchClassName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027081)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027080)]
		string CreateDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027080)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027079)]
		int ProcessID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027079)]
			get;
		}

		[DispId(1745027078)]
		string StationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027078)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027077)]
		int Priority
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027077)]
			get;
		}

		[DispId(1745027076)]
		int ExternalBatchID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027076)]
			get;
		}

		[DispId(1745027075)]
		int State
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027075)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809374)]
		void Refresh();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809375)]
		void BatchDelete();

		[DispId(1745027074)]
		string ImageDir
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027074)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027073)]
		string OCRDir
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027073)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// IndexerName exposes this indexer as a property called ImageFile to other languages,
		/// while C# callers write batch[lImageID].
		/// </summary>
		[IndexerName("ImageFile")]
		[DispId(1745027072)]
		string this[[In] int lImageID]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027072)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809384)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// Declared as a SpecialName accessor method because C# cannot declare a named property
		/// that takes an argument; it still maps to the property with this DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027114)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_BitonalImageFile([In] int lImageID);

		/// <summary>
		/// Takes both the image ID and an extension string, both marshaled in only.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027113)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ImageFileWithExt([In] int lImageID, [MarshalAs(UnmanagedType.BStr)][In] string strExt);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809395)]
		int GenerateDocumentUniqueID2();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CustomStorageString([MarshalAs(UnmanagedType.BStr)][In][Out] ref string strName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		void set_CustomStorageString([MarshalAs(UnmanagedType.BStr)][In][Out] ref string strName, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string p1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809415)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractSetupACDataElement([In][Out] ref int lHints);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809416)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractRuntimeACDataElement([In][Out] ref int lHints);

		[DispId(1745027147)]
		int PubBatchDefID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027147)]
			get;
		}

		[DispId(1745027146)]
		int BatchId
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027146)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809425)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([MarshalAs(UnmanagedType.BStr)][In][Out] ref string strModuleID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809448)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([MarshalAs(UnmanagedType.BStr)][In][Out][Optional] ref string strBatchName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809449)]
		void BatchCloseWithModuleID([MarshalAs(UnmanagedType.BStr)][In] string strModuleID, [In] DorvolinDbState eNewState);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809472)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([MarshalAs(UnmanagedType.BStr)][In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)][In][Optional] string strBatchName);

		[DispId(1745027201)]
		short Reserved01
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[DispId(1745027201)]
			set;
		}

		[DispId(1745027204)]
		string ScanStationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027204)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027203)]
		string ScanUser
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027203)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027202)]
		bool HasError
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027202)]
			get;
		}

		[DispId(1745027205)]
		string BatchFieldValue
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027205)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809482)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([MarshalAs(UnmanagedType.BStr)][In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)][In][Optional] string strBatchName, [MarshalAs(UnmanagedType.BStr)][In][Optional] string strGUID);

		[DispId(1745027206)]
		string BatchGUID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027206)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809483)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([MarshalAs(UnmanagedType.BStr)][In][Out][Optional] ref string strBatchName, [MarshalAs(UnmanagedType.BStr)][In][Optional] string strGUID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809487)]
		void BatchRecall();
	}
}
