/*
 * Declares the COM-imported interface through which managed code reaches a native batch object:
 * opening and closing the batch, XML export and import of the whole batch or a document range,
 * read-only batch properties, image file lookups, custom storage strings and creation of child
 * batches. Every member is InternalCall, so the runtime forwards each call to the COM object and
 * marshals strings as BSTRs. Parameterized properties are exposed as get_/set_ method pairs or as
 * an indexer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.DBLite;
using Galtarix.DBLiteOpt;
using Galtarix.VBA.Interop;

namespace Galtarix.DBLite
{
	/// <summary>
	/// The GUID is the interface identifier the runtime asks the COM object for, so it must match
	/// the one the native component exposes exactly. ComImport marks the interface as implemented
	/// in COM, not in managed code.
	/// </summary>
	[Guid("DBCB951C-3F05-4D69-AD2B-07A5A8247630")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface Batch___v5
	{
		/// <summary>
		/// With no InterfaceType attribute the interface is treated as dual, so early-bound calls
		/// use vtable slots in declaration order. Inserting, removing or reordering members shifts
		/// every later slot and routes calls to the wrong native method. The DispIds serve callers
		/// that bind late through IDispatch.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchOpen([In] int lRequestingProcessId);

		/// <summary>
		/// The error code and text travel with the new state and queue in one call.
		/// BatchCloseWithModuleID further down is a separate close that takes a module ID and a
		/// state instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809366)]
		void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In] [MarshalAs(UnmanagedType.BStr)] string strErrorText);

		[DispId(1745027085)]
		string LastPublishedDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027085)]
			get;
		}

		/// <summary>
		/// When the caller omits the setup file name, the compiler passes the declared default of
		/// an empty string rather than null.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809367)]
		void XMLExport([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] [MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");

		/// <summary>
		/// lFirstDoc has no default and must always be supplied. An omitted lLastDoc is sent as -1,
		/// and the native side decides what that value selects.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		void XMLExportDocuments([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);

		/// <summary>
		/// Unlike XMLExport, the setup file parameter here is marked Optional with no declared
		/// default, so an omitted argument does not become the empty string used above.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		void XMLExportBatchOnly([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		void XMLImport([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		/// <summary>
		/// Both document bounds default to -1, so XMLImportDocuments(file) sends -1 for the first
		/// and the last document.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809371)]
		void XMLImportDocuments([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		void XMLImportBatchOnly([In] [MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		[DispId(1745027084)]
		int DocumentCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027084)]
			get;
		}

		/// <summary>
		/// Both collections are ref and In/Out: the callee receives the caller's Collection
		/// references, and any reference it returns replaces the caller's variable. The boolean
		/// result is reported separately from the collection contents.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809373)]
		bool ValidityCheck([In] [Out] [Optional] [MarshalAs(UnmanagedType.Interface)] [IDispatchConstant] ref Collection oErrorCollection, [In] [Out] [Optional] [MarshalAs(UnmanagedType.Interface)] [IDispatchConstant] ref Collection oWarningCollection);

		[DispId(1745027082)]
		string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027082)]
			get;
		}

		[DispId(1745027081)]
		string BatchClassName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027081)]
			get;
		}

		[DispId(1745027080)]
		string CreateDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027080)]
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
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027078)]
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
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027074)]
			get;
		}

		[DispId(1745027073)]
		string OCRDir
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027073)]
			get;
		}

		/// <summary>
		/// IndexerName gives the COM-side property the name ImageFile, while C# callers read it as
		/// batch[lImageID]. It has a getter only.
		/// </summary>
		[IndexerName("ImageFile")]
		[DispId(1745027072)]
		string this [[In] int lImageID]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027072)]
			get;
		}

		/// <summary>
		/// Returns a short, so its values fall within -32768 to 32767. GenerateDocumentUniqueID2
		/// below returns the same kind of ID as an int, with the wider range.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809384)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// SpecialName get_ methods stand for parameterized COM property getters that C# cannot
		/// declare as named properties, so C# code calls them as methods with the image ID as
		/// argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027114)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_BitonalImageFile([In] int lImageID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027113)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ImageFileWithExt([In] int lImageID, [In] [MarshalAs(UnmanagedType.BStr)] string strExt);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809395)]
		int GenerateDocumentUniqueID2();

		/// <summary>
		/// This method and set_CustomStorageString share one DispId, so they are the get and put
		/// halves of the same COM property keyed by strName. Because strName is ref in both,
		/// callers must pass a variable, not a literal.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CustomStorageString([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		void set_CustomStorageString([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strName, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p1);

		/// <summary>
		/// lHints is passed by reference in both directions, so its value after the call can differ
		/// from the one sent. The Setup and Runtime extract methods share this calling shape.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809415)]
		ACDataElement ExtractSetupACDataElement([In] [Out] ref int lHints);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809416)]
		ACDataElement ExtractRuntimeACDataElement([In] [Out] ref int lHints);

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
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(1610809425)]
		string CustomPublishedDataFolder([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		/// <summary>
		/// strBatchName is ref yet Optional. ChildBatchCreate2 further down adds a GUID argument
		/// after it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809448)]
		Batch ChildBatchCreate([In] [Out] [Optional] [MarshalAs(UnmanagedType.BStr)] ref string strBatchName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809449)]
		void BatchCloseWithModuleID([In] [MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809472)]
		Batch ChildBatchCreateWithBatchClass([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string strBatchName);

		/// <summary>
		/// Write-only property: it declares a setter but no getter, so its value cannot be read
		/// back through this interface.
		/// </summary>
		[DispId(1745027201)]
		short Reserved01
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027201)]
			[param: In]
			set;
		}

		[DispId(1745027204)]
		string ScanStationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027204)]
			get;
		}

		[DispId(1745027203)]
		string ScanUser
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027203)]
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
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027205)]
			get;
		}

		/// <summary>
		/// Extends ChildBatchCreateWithBatchClass with an optional GUID. Reusing the older method's
		/// DispId or slot would break callers already bound to it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809482)]
		Batch ChildBatchCreateWithBatchClass2([In] [MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string strGUID);

		[DispId(1745027206)]
		string BatchGUID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1745027206)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(1610809483)]
		Batch ChildBatchCreate2([In] [Out] [Optional] [MarshalAs(UnmanagedType.BStr)] ref string strBatchName, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string strGUID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809487)]
		void BatchRecall();
	}
}
