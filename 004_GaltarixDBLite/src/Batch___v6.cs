/*
 * Declares a hidden COM interface through which managed code drives an unmanaged batch object. It
 * covers opening and closing the batch, XML export and import, reading batch properties, creating
 * child batches and generating document IDs. No member has a managed body: every call goes through
 * the runtime's COM interop to the object behind the interface pointer, and every string crosses
 * as a BSTR. Early-bound callers reach members by slot position in declaration order, and
 * late-bound callers reach them by each DispId, so both the order and the DispIds must match the
 * unmanaged type library.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Galtarix.VBA.Interop;
using Galtarix.DBLiteOpt;

namespace Galtarix.DBLite
{
	/// <summary>
	/// FHidden hides the interface in type library browsers, and ComImport with this Guid ties it
	/// to an existing COM interface identity. With a different Guid, casting a COM object to this
	/// interface fails with InvalidCastException.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	[Guid("7EE3C147-7E91-451D-829D-0ADB1A6C66E1")]
	public interface Batch___v6
	{
		/// <summary>
		/// Like every member here, InternalCall tells the runtime to supply the body as a COM call.
		/// The process id is a plain int passed by value.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchOpen([In] int lRequestingProcessId);

		/// <summary>
		/// Both enums cross as their underlying integers. BatchCloseWithModuleID further down is
		/// the other closing call; it takes a module id and a state but no queue or error details.
		/// </summary>
		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In][MarshalAs(UnmanagedType.BStr)] string strErrorText);

		/// <summary>
		/// The date is returned as a BSTR, not a DateTime, so any parsing is left to the caller.
		/// </summary>
		[DispId(1745027085)]
		string LastPublishedDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027085)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// When C# omits the setup file name, it is sent as an empty string, so a caller may pass
		/// only the runtime file name.
		/// </summary>
		[DispId(1610809367)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strXMLSetupFileName);

		/// <summary>
		/// lFirstDoc is required. When lLastDoc is omitted, -1 is sent.
		/// </summary>
		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);

		/// <summary>
		/// Unlike XMLExport, no default value is declared for the optional setup file name here.
		/// </summary>
		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);

		[DispId(1610809370)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		/// <summary>
		/// Both bounds are optional, so XMLImportDocuments(file) sends -1 for lFirstDoc and for
		/// lLastDoc.
		/// </summary>
		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][DefaultParameterValue(-1)] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		[DispId(1745027084)]
		int DocumentCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027084)]
			get;
		}

		/// <summary>
		/// Both collections are passed by reference and are optional. Whatever object the callee
		/// leaves in each argument is what the caller's variable holds after the call, alongside
		/// the returned bool.
		/// </summary>
		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool ValidityCheck([Out][In][MarshalAs(UnmanagedType.Interface)][IDispatchConstant][Optional] ref Collection oErrorCollection, [Out][In][MarshalAs(UnmanagedType.Interface)][IDispatchConstant][Optional] ref Collection oWarningCollection);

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

		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh();

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall)]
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
		/// IndexerName exposes this indexer to COM and other .NET languages as ImageFile. C# code
		/// reads it as batch[imageId].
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

		/// <summary>
		/// The result is a 16-bit short, so it cannot exceed 32767. GenerateDocumentUniqueID2 below
		/// returns a 32-bit int instead.
		/// </summary>
		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// This and get_ImageFileWithExt are accessors of parameterized properties, which C# cannot
		/// declare as properties. They therefore appear as SpecialName methods that C# calls
		/// directly.
		/// </summary>
		[DispId(1745027114)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		string get_BitonalImageFile([In] int lImageID);

		[DispId(1745027113)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		string get_ImageFileWithExt([In] int lImageID, [In][MarshalAs(UnmanagedType.BStr)] string strExt);

		[DispId(1610809395)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GenerateDocumentUniqueID2();

		/// <summary>
		/// This getter and set_CustomStorageString share DispId 1745027124, so late-bound callers
		/// see one CustomStorageString property indexed by strName. Here strName is passed by
		/// reference.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		string get_CustomStorageString([Out][In][MarshalAs(UnmanagedType.BStr)] ref string strName);

		/// <summary>
		/// p1 carries the value to store. Both arguments are by reference, so the callee can write
		/// back into the caller's variables.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_CustomStorageString([Out][In][MarshalAs(UnmanagedType.BStr)] ref string strName, [Out][In][MarshalAs(UnmanagedType.BStr)] ref string p1);

		/// <summary>
		/// lHints is passed by reference, so after the call the caller's variable holds whatever
		/// the callee left in it. ExtractRuntimeACDataElement uses the same pattern.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractSetupACDataElement([Out][In] ref int lHints);

		[DispId(1610809416)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractRuntimeACDataElement([Out][In] ref int lHints);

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

		[DispId(1610809425)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([Out][In][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		/// <summary>
		/// The new child comes back as a Batch interface. The optional name is passed by reference,
		/// so the callee may change the caller's string.
		/// </summary>
		[DispId(1610809448)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([Out][In][MarshalAs(UnmanagedType.BStr)][Optional] ref string strBatchName);

		[DispId(1610809449)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchCloseWithModuleID([In][MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);

		[DispId(1610809472)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strBatchName);

		/// <summary>
		/// Reserved01 has only a setter, so its value cannot be read back through this interface.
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

		/// <summary>
		/// This extends ChildBatchCreateWithBatchClass with an optional GUID string.
		/// ChildBatchCreate2 below adds the same GUID argument to ChildBatchCreate.
		/// </summary>
		[DispId(1610809482)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strBatchName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strGUID);

		[DispId(1745027206)]
		string BatchGUID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027206)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1610809483)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([Out][In][MarshalAs(UnmanagedType.BStr)][Optional] ref string strBatchName, [In][MarshalAs(UnmanagedType.BStr)][Optional] string strGUID);

		/// <summary>
		/// This is the last slot in the layout. Any new member has to go after it so that the slot
		/// positions of every earlier member stay unchanged.
		/// </summary>
		[DispId(1610809487)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchRecall();
	}
}
