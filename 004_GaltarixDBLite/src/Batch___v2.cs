/*
 * Declares the managed view of a batch object that lives in an unmanaged COM component, so .NET
 * code can open, close, delete, recall and refresh a batch, move it to and from XML files, read
 * its properties and create child batches. The interface has no managed implementation: every call
 * is forwarded by the runtime to the COM object behind a runtime-callable wrapper, with strings
 * marshaled as BSTRs. Callers obtain an instance from the COM side and cast it to this interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	/// <summary>
	/// The Guid must equal the interface identifier the COM server exposes, or casting a COM object
	/// to this interface fails at QueryInterface. With no InterfaceType attribute the interface is
	/// treated as dual and called through vtable slots, so the member order below must match the
	/// native layout and must not be rearranged.
	/// </summary>
	[ComImport]
	[Guid("E622FF74-1A56-11D5-BFE0-00A0C9256996")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface Batch___v2
	{
		/// <summary>
		/// InternalCall marks a member with no managed body; the runtime dispatches it to the COM
		/// object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030012)]
		void BatchOpen([In] int lRequestingProcessId);

		/// <summary>
		/// Closing here takes a target state and queue plus an error code and text;
		/// BatchCloseWithModuleID further down closes with a module identifier and a state only.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030016)]
		void BatchClose([In] DorvolinDbState eNewState, [In] DorvolinDbQueue eQueue, [In] int lErrorCode, [In][MarshalAs(UnmanagedType.BStr)] string strErrorText);

		[DispId(0x6802000D)]
		string LastPublishedDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x6802000D)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// C# default values are baked into the calling code at compile time, so a caller that
		/// omits the setup file name passes the default shown here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030017)]
		void XMLExport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");

		/// <summary>
		/// Only the last document index has a default here, while XMLImportDocuments also defaults
		/// the first index, so exporting a range always needs an explicit start.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030018)]
		void XMLExportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030019)]
		void XMLExportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001A)]
		void XMLImport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001B)]
		void XMLImportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001C)]
		void XMLImportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		[DispId(0x6802000C)]
		int DocumentCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x6802000C)]
			get;
		}

		/// <summary>
		/// Both collections are optional by-reference parameters, so the COM side can fill or
		/// replace the caller's references; the boolean result and the two collections are returned
		/// separately.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001D)]
		bool ValidityCheck([In][Out][IDispatchConstant][MarshalAs(UnmanagedType.Interface)][Optional] ref Galtarix.VBA.Interop.Collection oErrorCollection, [In][Optional][Out][MarshalAs(UnmanagedType.Interface)][IDispatchConstant] ref Galtarix.VBA.Interop.Collection oWarningCollection);

		[DispId(0x6802000A)]
		string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x6802000A)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020009)]
		string BatchClassName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020009)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020008)]
		string CreateDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020008)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020007)]
		int ProcessID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020007)]
			get;
		}

		[DispId(0x68020006)]
		string StationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020006)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020005)]
		int Priority
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020005)]
			get;
		}

		[DispId(0x68020004)]
		int ExternalBatchID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020004)]
			get;
		}

		[DispId(0x68020003)]
		int State
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020003)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001E)]
		void Refresh();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003001F)]
		void BatchDelete();

		[DispId(0x68020002)]
		string ImageDir
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020002)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020001)]
		string OCRDir
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020001)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// In C# this is read as batch[imageId]; IndexerName publishes the property under the name
		/// ImageFile to languages that do not use indexers.
		/// </summary>
		[IndexerName("ImageFile")]
		[DispId(0x68020000)]
		string this[[In] int lImageID]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020000)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Returns a 16-bit value, limiting results to the range -32768 to 32767;
		/// GenerateDocumentUniqueID2 returns a 32-bit int instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030028)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// SpecialName with a get_ prefix makes this a property accessor to COM, but C# sees only a
		/// method, so callers invoke get_BitonalImageFile(id) directly.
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
		string get_ImageFileWithExt([In] int lImageID, [In][MarshalAs(UnmanagedType.BStr)] string strExt);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030033)]
		int GenerateDocumentUniqueID2();

		/// <summary>
		/// This getter and the setter below share one DispId, forming a single property indexed by
		/// a name; the name travels by reference, so callers must pass a variable, not a literal.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027124)]
		void set_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string p1);

		/// <summary>
		/// lHints is passed in and out, so the COM object can change the caller's value while
		/// returning the element.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030047)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([In][Out] ref int lHints);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030048)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([In][Out] ref int lHints);

		[DispId(0x6802004B)]
		int PubBatchDefID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x6802004B)]
			get;
		}

		[DispId(0x6802004A)]
		int BatchId
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x6802004A)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030051)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		/// <summary>
		/// Returns the Batch interface rather than this one; the optional batch name is by
		/// reference and may be rewritten by the callee.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030068)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([In][Out][MarshalAs(UnmanagedType.BStr)][Optional] ref string strBatchName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030069)]
		void BatchCloseWithModuleID([In][MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] DorvolinDbState eNewState);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x60030080)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [Optional][In][MarshalAs(UnmanagedType.BStr)] string strBatchName);

		/// <summary>
		/// Write-only property with no getter, so its value cannot be read back through this
		/// interface.
		/// </summary>
		[DispId(0x68020081)]
		short Reserved01
		{
			[param: In]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020081)]
			set;
		}

		[DispId(0x68020084)]
		string ScanStationID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020084)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020083)]
		string ScanUser
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020083)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(0x68020082)]
		bool HasError
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020082)]
			get;
		}

		[DispId(0x68020085)]
		string BatchFieldValue
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020085)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Extends ChildBatchCreateWithBatchClass with an optional GUID argument; ChildBatchCreate2
		/// adds the same argument to ChildBatchCreate.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003008A)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [Optional][In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [Optional][In][MarshalAs(UnmanagedType.BStr)] string strGUID);

		[DispId(0x68020086)]
		string BatchGUID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0x68020086)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003008B)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([In][Out][MarshalAs(UnmanagedType.BStr)][Optional] ref string strBatchName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strGUID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(0x6003008F)]
		void BatchRecall();
	}
}
