/*
 * Declares the managed view of a COM batch object. Every member is InternalCall, so a call on an
 * object cast to _Batch is forwarded by the runtime through COM, with strings marshalled as BSTRs.
 * The interface is dual: late-bound callers reach members by the DispIds shown, while C# binds
 * through the vtable. Property accessors appear as get_/set_ method pairs that share one DispId.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("2999C544-B4AC-491B-B2E5-20ED5E601501")]
	[ComImport()]
	public partial interface _Batch
	{
		/// <summary>
		/// Keep members in this order, because inserting, removing or reordering one shifts the
		/// vtable slots and calls would reach a different native method.
		/// </summary>
		[DispId(0X60030012)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchOpen([In] int lRequestingProcessId);
		[DispId(0X60030016)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In][MarshalAs(UnmanagedType.BStr)] string strErrorText);
		/// <summary>
		/// An omitted setup file name is sent as the empty string.
		/// </summary>
		[DispId(0X60030017)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strXMLSetupFileName);
		/// <summary>
		/// lFirstDoc is required, and an omitted lLastDoc is sent as -1, whose meaning is decided
		/// by the COM implementation.
		/// </summary>
		[DispId(0X60030018)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);
		/// <summary>
		/// Unlike XMLExport, this method declares no default value for the optional setup file
		/// name, so omitting it does not send an empty string.
		/// </summary>
		[DispId(0X60030019)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLExportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);
		[DispId(0X6003001A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImport([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);
		[DispId(0X6003001B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportDocuments([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In][Optional][DefaultParameterValue(-1)] int lFirstDoc, [In][Optional][DefaultParameterValue(-1)] int lLastDoc);
		[DispId(0X6003001C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void XMLImportBatchOnly([In][MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);
		/// <summary>
		/// Both collections are optional in/out references. An omitted one defaults to a null
		/// dispatch pointer through IDispatchConstant, and after the call the variables hold
		/// whatever the implementation wrote back.
		/// </summary>
		[DispId(0X6003001D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool ValidityCheck([In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant()] ref global::Galtarix.VBA.Interop.Collection oErrorCollection, [In][Out][Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant()] ref global::Galtarix.VBA.Interop.Collection oWarningCollection);
		[DispId(0X6003001E)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh();
		[DispId(0X6003001F)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchDelete();
		/// <summary>
		/// The result is a 16-bit short, so it cannot exceed 32767, whereas
		/// GenerateDocumentUniqueID2 returns a 32-bit int.
		/// </summary>
		[DispId(0X60030028)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short GenerateDocumentUniqueID();
		[DispId(0x6803002A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_BitonalImageFile([In] int lImageID);
		/// <summary>
		/// This getter's DispId is lower than get_BitonalImageFile's even though it is declared
		/// later. Only late-bound callers see DispIds, while vtable order follows the declarations.
		/// </summary>
		[DispId(0x68030029)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ImageFileWithExt([In] int lImageID, [In][MarshalAs(UnmanagedType.BStr)] string strExt);
		[DispId(0X60030033)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GenerateDocumentUniqueID2();
		/// <summary>
		/// The getter and setter share DispId 0x6803003C and form one property indexed by strName.
		/// The setter takes the new value as p1, and both pass their strings by reference.
		/// </summary>
		[DispId(0x6803003C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName);
		[DispId(0x6803003C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_CustomStorageString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string p1);
		/// <summary>
		/// lHints is in/out, so the caller passes a variable that the implementation may update,
		/// and the same holds for ExtractRuntimeACDataElement.
		/// </summary>
		[DispId(0X60030047)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		global::Galtarix.Capture.DBLiteOptCom.IACDataElement ExtractSetupACDataElement([In][Out] ref int lHints);
		[DispId(0X60030048)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		global::Galtarix.Capture.DBLiteOptCom.IACDataElement ExtractRuntimeACDataElement([In][Out] ref int lHints);
		[DispId(0X60030051)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CustomPublishedDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
		/// <summary>
		/// strBatchName is in/out here, so the name variable may differ on return.
		/// ChildBatchCreate2 keeps this and adds an optional strGUID.
		/// </summary>
		[DispId(0X60030068)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName);
		[DispId(0X60030069)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchCloseWithModuleID([In][MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);
		[DispId(0X60030080)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName);
		[DispId(0X6003008A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreateWithBatchClass2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);
		[DispId(0X6003008B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Batch ChildBatchCreate2([In][Out][Optional][MarshalAs(UnmanagedType.BStr)] ref string strBatchName, [In][Optional][MarshalAs(UnmanagedType.BStr)] string strGUID);
		[DispId(0X6003008F)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BatchRecall();
	}
}
