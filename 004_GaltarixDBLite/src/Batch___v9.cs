/*
 * Declares a COM interface for one batch record: calls to open, close, delete, recall and refresh
 * it, to export and import it as XML files, and to create child batches, plus read-only properties
 * such as its name, class, folders, state and counts. Each member is marked InternalCall with a
 * DispId, so calls go through the runtime's COM interop to the object behind the interface and no
 * managed body runs. String parameters and results cross as BSTRs. Getters that need arguments
 * appear as SpecialName get_/set_ methods.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.DBLiteOpt;
using Galtarix.VBA.Interop;

namespace Galtarix.DBLite
{
	/// <summary>
	/// The interface has no InterfaceType attribute, so the runtime treats it as dual. Declaration
	/// order, accessors included, then fixes each member's vtable slot and must match the type
	/// library, so members must not be reordered, inserted or removed.
	/// </summary>
	[Guid("F395B4CE-699D-4E29-80F6-38B70C391E41")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface Batch___v9
	{
		/// <summary>
		/// The process ID is a plain int, so a KfxDbProcessId value such as KfxDbProcessScan (1)
		/// has to be cast to pass it.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchOpen([In] int lRequestingProcessId);

		/// <summary>
		/// The state and queue enums cross as their integer values; for example, KfxDbBatchReady
		/// goes as 2 and KfxDbQueueNext also as 2.
		/// </summary>
		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In] [MarshalAs(UnmanagedType.BStr)] string strErrorText);

		[DispId(1745027085)]
		string LastPublishedDate
		{
			[DispId(1745027085)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// The compiler fills in the default at the call site, so leaving out strXMLSetupFileName
		/// passes an empty string.
		/// </summary>
		[DispId(1610809367)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExport([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)] [In] string strXMLSetupFileName = "");

		/// <summary>
		/// lFirstDoc has no default and must always be given, while leaving out lLastDoc passes -1.
		/// </summary>
		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportDocuments([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);

		/// <summary>
		/// Unlike XMLExport, the setup file name here is Optional with no default value written in
		/// the signature.
		/// </summary>
		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportBatchOnly([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)] [Optional] [In] string strXMLSetupFileName);

		[DispId(1610809370)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImport([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName);

		/// <summary>
		/// Both bounds default to -1, so a call with only the file name passes -1 for each.
		/// </summary>
		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportDocuments([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportBatchOnly([MarshalAs(UnmanagedType.BStr)] [In] string strXMLRuntimeFileName);

		[DispId(1745027084)]
		int DocumentCount
		{
			[DispId(1745027084)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Both collections are optional and passed by reference, so whatever the callee assigns is
		/// copied back into the caller's variables; IDispatchConstant makes an omitted argument a
		/// null IDispatch.
		/// </summary>
		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool ValidityCheck([MarshalAs(UnmanagedType.Interface)] [Optional] [IDispatchConstant] [In] [Out] ref Collection oErrorCollection, [MarshalAs(UnmanagedType.Interface)] [Optional] [IDispatchConstant] [In] [Out] ref Collection oWarningCollection);

		[DispId(1745027082)]
		string Name
		{
			[DispId(1745027082)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027081)]
		string BatchClassName
		{
			[DispId(1745027081)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027080)]
		string CreateDate
		{
			[DispId(1745027080)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027079)]
		int ProcessID
		{
			[DispId(1745027079)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1745027078)]
		string StationID
		{
			[DispId(1745027078)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027077)]
		int Priority
		{
			[DispId(1745027077)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1745027076)]
		int ExternalBatchID
		{
			[DispId(1745027076)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// State comes back as a plain int rather than KfxDbState, so compare it by casting; for
		/// example, 64 matches KfxDbBatchCompleted.
		/// </summary>
		[DispId(1745027075)]
		int State
		{
			[DispId(1745027075)]
			[MethodImpl(MethodImplOptions.InternalCall)]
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
			[DispId(1745027074)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027073)]
		string OCRDir
		{
			[DispId(1745027073)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// IndexerName gives the indexer the name ImageFile for COM and other languages; from C# it
		/// is still read as batch[imageId], and it has only a getter.
		/// </summary>
		[DispId(1745027072)]
		[IndexerName("ImageFile")]
		string this[[In] int lImageID]
		{
			[DispId(1745027072)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Returns a 16-bit short, while GenerateDocumentUniqueID2 returns a 32-bit int and so can
		/// carry values above 32767.
		/// </summary>
		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// Declared as a SpecialName get_ method because the property takes an argument, which C#
		/// cannot express as a named property; callers invoke get_BitonalImageFile(id) directly.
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
		string get_ImageFileWithExt([In] int lImageID, [MarshalAs(UnmanagedType.BStr)] [In] string strExt);

		[DispId(1610809395)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GenerateDocumentUniqueID2();

		/// <summary>
		/// get_CustomStorageString and set_CustomStorageString share one DispId and form the getter
		/// and setter of a single property keyed by strName; the key is passed by reference, so the
		/// caller must supply a variable, not a literal.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		string get_CustomStorageString([MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string strName);

		/// <summary>
		/// p1 carries the value to store and is also passed by reference.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_CustomStorageString([MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string strName, [MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string p1);

		/// <summary>
		/// lHints goes both ways: any value the callee writes into it shows up in the caller's
		/// variable after the call.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractSetupACDataElement([In] [Out] ref int lHints);

		[DispId(1610809416)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ACDataElement ExtractRuntimeACDataElement([In] [Out] ref int lHints);

		[DispId(1745027147)]
		int PubBatchDefID
		{
			[DispId(1745027147)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1745027146)]
		int BatchId
		{
			[DispId(1745027146)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809425)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string strModuleID);

		/// <summary>
		/// strBatchName is optional yet passed by reference, and the new child comes back as a
		/// Batch reference.
		/// </summary>
		[DispId(1610809448)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([MarshalAs(UnmanagedType.BStr)] [Optional] [In] [Out] ref string strBatchName);

		/// <summary>
		/// Takes a module ID string in place of the queue, error code and error text that
		/// BatchClose takes.
		/// </summary>
		[DispId(1610809449)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchCloseWithModuleID([MarshalAs(UnmanagedType.BStr)] [In] string strModuleID, [In] KfxDbState eNewState);

		[DispId(1610809472)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([MarshalAs(UnmanagedType.BStr)] [In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)] [Optional] [In] string strBatchName);

		/// <summary>
		/// Set-only: it has no getter, so it can be assigned through this interface but never read.
		/// </summary>
		[DispId(1745027201)]
		short Reserved01
		{
			[DispId(1745027201)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1745027204)]
		string ScanStationID
		{
			[DispId(1745027204)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027203)]
		string ScanUser
		{
			[DispId(1745027203)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027202)]
		bool HasError
		{
			[DispId(1745027202)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1745027205)]
		string BatchFieldValue
		{
			[DispId(1745027205)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Like ChildBatchCreateWithBatchClass, with one more optional argument, strGUID; only the
		/// class name is required.
		/// </summary>
		[DispId(1610809482)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([MarshalAs(UnmanagedType.BStr)] [In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)] [Optional] [In] string strBatchName, [MarshalAs(UnmanagedType.BStr)] [Optional] [In] string strGUID);

		[DispId(1745027206)]
		string BatchGUID
		{
			[DispId(1745027206)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Adds an optional strGUID passed by value, while strBatchName stays by reference as in
		/// ChildBatchCreate.
		/// </summary>
		[DispId(1610809483)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([MarshalAs(UnmanagedType.BStr)] [Optional] [In] [Out] ref string strBatchName, [MarshalAs(UnmanagedType.BStr)] [Optional] [In] string strGUID);

		[DispId(1610809487)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchRecall();
	}
}
