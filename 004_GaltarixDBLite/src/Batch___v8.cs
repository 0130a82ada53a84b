/*
 * Declares the managed view of a COM batch object, so .NET code can open, close, inspect, export,
 * import and delete a batch and create child batches. No member has a managed body: the interface
 * is ComImport and every member is runtime-implemented, so each call is forwarded to the COM
 * object behind the runtime callable wrapper. Strings cross the boundary as BSTRs. Every property
 * except Reserved01 is read-only, so batch state is changed only through the methods.
 * Parameterized properties that C# cannot declare by name appear either as get_/set_ methods or as
 * the indexer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	/// <summary>
	/// The Guid must equal the interface ID the COM object answers to, or casting a wrapper to this
	/// interface fails. FHidden only hides the interface from type-library browsers. Keep the
	/// members in this order, because the runtime maps declaration order to vtable slots for
	/// early-bound calls; inserting or moving a member shifts every later slot.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("EE69A150-32AC-4BDA-9324-EEDFE0DA656A")]
	[ComImport]
	public interface Batch___v8
	{
		/// <summary>
		/// The DispId lets late-bound callers reach this member by number. A failed call is not
		/// reported through a return value; a failing HRESULT from the COM side surfaces as an
		/// exception.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void BatchOpen([In] int lRequestingProcessId);

		/// <summary>
		/// The new state and queue go across as enum values, with an error code and error text in
		/// the same call.
		/// </summary>
		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In][MarshalAs(UnmanagedType.BStr)] string strErrorText);

		/// <summary>
		/// The date comes back as a string, not a DateTime, so any parsing is left to the caller.
		/// </summary>
		[DispId(1745027085)]
		string LastPublishedDate
		{
			[DispId(1745027085)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// The setup file name has a declared default, so a C# caller may pass only the runtime
		/// file name.
		/// </summary>
		[DispId(1610809367)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLExport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");

		/// <summary>
		/// lFirstDoc is required while lLastDoc has a default of -1. The C# compiler inserts that
		/// default at the call site when the argument is omitted.
		/// </summary>
		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLExportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);

		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLExportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);

		[DispId(1610809370)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLImport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		/// <summary>
		/// Both document bounds have defaults, so the runtime file name alone is enough for a C#
		/// call.
		/// </summary>
		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLImportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void XMLImportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);

		[DispId(1745027084)]
		int DocumentCount
		{
			[DispId(1745027084)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Both collections are optional and passed by reference in both directions, so the COM
		/// side can hand back collections through them. The bool result comes back separately from
		/// their contents.
		/// </summary>
		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool ValidityCheck([In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant] ref global::Galtarix.VBA.Interop.Collection oErrorCollection, [In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant] ref global::Galtarix.VBA.Interop.Collection oWarningCollection);

		[DispId(1745027082)]
		string Name
		{
			[DispId(1745027082)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027081)]
		string BatchClassName
		{
			[DispId(1745027081)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027080)]
		string CreateDate
		{
			[DispId(1745027080)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027079)]
		int ProcessID
		{
			[DispId(1745027079)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1745027078)]
		string StationID
		{
			[DispId(1745027078)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027077)]
		int Priority
		{
			[DispId(1745027077)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1745027076)]
		int ExternalBatchID
		{
			[DispId(1745027076)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// State is a raw int, not the KfxDbState enum that BatchClose takes, so comparing the two
		/// needs a cast.
		/// </summary>
		[DispId(1745027075)]
		int State
		{
			[DispId(1745027075)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Takes no arguments and returns nothing, so a caller learns of any failure only through
		/// an exception.
		/// </summary>
		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Refresh();

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void BatchDelete();

		[DispId(1745027074)]
		string ImageDir
		{
			[DispId(1745027074)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027073)]
		string OCRDir
		{
			[DispId(1745027073)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// IndexerName publishes this C# indexer as a property named ImageFile to other languages;
		/// C# code writes batch[imageId].
		/// </summary>
		[IndexerName("ImageFile")]
		[DispId(1745027072)]
		string this[[In] int lImageID]
		{
			[DispId(1745027072)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GenerateDocumentUniqueID();

		/// <summary>
		/// SpecialName marks this as the accessor of a parameterized property that C# cannot
		/// express by name, so C# calls it as an ordinary method.
		/// </summary>
		[DispId(1745027114)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_BitonalImageFile([In] int lImageID);

		[DispId(1745027113)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ImageFileWithExt([In] int lImageID, [In][MarshalAs(UnmanagedType.BStr)] string strExt);

		/// <summary>
		/// Returns an int where GenerateDocumentUniqueID returns a short, so values from the two
		/// are not interchangeable without widening.
		/// </summary>
		[DispId(1610809395)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int GenerateDocumentUniqueID2();

		/// <summary>
		/// Shares DispId 1745027124 with set_CustomStorageString, so through IDispatch the two are
		/// the get and put of one property keyed by strName. The name is passed by reference, so
		/// the callee may change the caller's variable.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName);

		/// <summary>
		/// p1 carries the value to store. Both arguments are by-reference BSTRs, so a C# caller
		/// must pass variables rather than literals.
		/// </summary>
		[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string p1);

		/// <summary>
		/// lHints is in/out, so its value after the call may differ from the one passed in.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		global::Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([In][Out] ref int lHints);

		[DispId(1610809416)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		global::Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([In][Out] ref int lHints);

		[DispId(1745027147)]
		int PubBatchDefID
		{
			[DispId(1745027147)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1745027146)]
		int BatchId
		{
			[DispId(1745027146)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// strModuleID is passed by reference, like the CustomStorageString name, so a string
		/// variable is required.
		/// </summary>
		[DispId(1610809425)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

		/// <summary>
		/// Returns another Batch interface for the new child. The optional name is by reference, so
		/// the caller's variable may change on return.
		/// </summary>
		[DispId(1610809448)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName);

		[DispId(1610809449)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void BatchCloseWithModuleID([In][MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);

		/// <summary>
		/// Takes the batch class name first; the batch name after it is optional and passed by
		/// value.
		/// </summary>
		[DispId(1610809472)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName);

		/// <summary>
		/// Write-only: there is no getter, so a value set here cannot be read back through this
		/// interface.
		/// </summary>
		[DispId(1745027201)]
		short Reserved01
		{
			[DispId(1745027201)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		[DispId(1745027204)]
		string ScanStationID
		{
			[DispId(1745027204)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027203)]
		string ScanUser
		{
			[DispId(1745027203)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027202)]
		bool HasError
		{
			[DispId(1745027202)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1745027205)]
		string BatchFieldValue
		{
			[DispId(1745027205)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Extends ChildBatchCreateWithBatchClass with an optional GUID string. Because it has its
		/// own DispId and vtable slot, the earlier method stays callable unchanged.
		/// </summary>
		[DispId(1610809482)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);

		[DispId(1745027206)]
		string BatchGUID
		{
			[DispId(1745027206)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Pairs with ChildBatchCreate the same way: the name stays by reference, and the added
		/// optional GUID is passed by value.
		/// </summary>
		[DispId(1610809483)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);

		/// <summary>
		/// The last member, so it occupies the final vtable slot; new members belong after it to
		/// keep earlier slots in place.
		/// </summary>
		[DispId(1610809487)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void BatchRecall();
	}
}
