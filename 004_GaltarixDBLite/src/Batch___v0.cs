/*
 * Declares a COM interop interface through which managed code drives a batch object implemented
 * natively. The interface covers opening and closing the batch, reading its properties and image
 * paths, XML export and import, validity checks and creating child batches. Each member has no
 * managed body, so every call goes through a runtime interop stub into the COM object, with
 * strings marshaled as BSTRs. A failing HRESULT from the native side surfaces as a managed
 * exception.
 */
namespace Galtarix.DBLite
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport without an InterfaceType attribute defaults to a dual interface. Early-bound calls
    /// therefore use vtable slots assigned in declaration order, so adding, removing or reordering
    /// members shifts every later slot and sends calls to the wrong native method. The GUID must
    /// equal the native interface ID or the cast to this interface fails. FHidden only hides it
    /// from type-library browsers.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("C49DF78A-F12D-11D3-A41D-009027253C28")]
    public interface Batch___v0
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime, repeated on every member, tells the CLR to
        /// supply the body as an interop stub rather than IL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
        void BatchOpen([In] int lRequestingProcessId);
        /// <summary>
        /// Both enum arguments cross as their underlying integer values. The BSTR for strErrorText
        /// is built by the marshaler for the duration of the call.
        /// </summary>
        [DispId(0x60030016), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void BatchClose([In] DorvolinDbState eNewState, [In] DorvolinDbQueue eQueue, [In] int lErrorCode, [In, MarshalAs(UnmanagedType.BStr)] string strErrorText);
        [DispId(0x6803000D)]
        string LastPublishedDate { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000D)] get; }
        /// <summary>
        /// The default for strXMLSetupFileName is a constant compiled into each caller, not into
        /// the native method, so changing it here only affects callers rebuilt against this
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        void XMLExport([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [In, MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");
        /// <summary>
        /// Omitting lLastDoc makes the caller pass -1. lFirstDoc has no default and must always be
        /// given, unlike in XMLExportDocuments' import counterpart below.
        /// </summary>
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void XMLExportDocuments([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);
        /// <summary>
        /// The second parameter is Optional with no default value, so a C# caller that omits it
        /// passes a null string, which marshals as a null BSTR.
        /// </summary>
        [DispId(0x60030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void XMLExportBatchOnly([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);
        [DispId(0x6003001A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void XMLImport([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName);
        /// <summary>
        /// Here both bounds default to -1, so a caller may pass only the file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001B)]
        void XMLImportDocuments([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);
        [DispId(0x6003001C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void XMLImportBatchOnly([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName);
        [DispId(0x6803000C)]
        int DocumentCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000C)] get; }
        /// <summary>
        /// On a COM interface bool marshals as VARIANT_BOOL. Both collections are passed by
        /// reference in and out, so the native side can replace the objects the caller supplied.
        /// Because they are Optional, C# callers may leave them out even though they are ref.
        /// </summary>
        [DispId(0x6003001D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ValidityCheck([In, Out, Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Galtarix.VBA.Interop.Collection oErrorCollection, [Optional, In, Out, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Galtarix.VBA.Interop.Collection oWarningCollection);
        [DispId(0x6803000A)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000A)] get; }
        [DispId(0x68030009)]
        string BatchClassName { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030009)] get; }
        [DispId(0x68030008)]
        string CreateDate { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030008)] get; }
        [DispId(0x68030007)]
        int ProcessID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007)] get; }
        [DispId(0x68030006)]
        string StationID { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006)] get; }
        [DispId(0x68030005)]
        int Priority { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)] get; }
        [DispId(0x68030004)]
        int ExternalBatchID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)] get; }
        /// <summary>
        /// State comes back as a plain int, while BatchClose takes a DorvolinDbState. Comparing the
        /// two therefore needs an explicit cast.
        /// </summary>
        [DispId(0x68030003)]
        int State { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)] get; }
        [DispId(0x6003001E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001F)]
        void BatchDelete();
        [DispId(0x68030002)]
        string ImageDir { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)] get; }
        [DispId(0x68030001)]
        string OCRDir { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)] get; }
        /// <summary>
        /// IndexerName makes this read-only indexer appear as a property named ImageFile to other
        /// languages. C# callers read it as batch[lImageID].
        /// </summary>
        [IndexerName("ImageFile"), DispId(0x68030000)]
        string this[[In] int lImageID] { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)] get; }
        /// <summary>
        /// The result is a short, limited to -32768..32767. A value above 32767 can only come back
        /// intact through GenerateDocumentUniqueID2, which returns an int.
        /// </summary>
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GenerateDocumentUniqueID();
        /// <summary>
        /// SpecialName get_ methods are accessors of parameterized properties, which C# cannot
        /// declare by name, so C# code calls them as ordinary methods.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002A)]
        string get_BitonalImageFile([In] int lImageID);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ImageFileWithExt([In] int lImageID, [In, MarshalAs(UnmanagedType.BStr)] string strExt);
        [DispId(0x60030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GenerateDocumentUniqueID2();
        /// <summary>
        /// The getter and setter share one DispId, so late-bound callers see a single property with
        /// get and put. strName is in/out, so the native side may write back to the caller's
        /// variable.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003C)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomStorageString([MarshalAs(UnmanagedType.BStr), In, Out] ref string strName);
        /// <summary>
        /// The name comes first and the new value second. Both are ref, so callers must pass
        /// variables rather than literals.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003C)]
        void set_CustomStorageString([MarshalAs(UnmanagedType.BStr), In, Out] ref string strName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string p1);
        /// <summary>
        /// lHints is read by the native side and may be rewritten on return. The element comes back
        /// as an interface pointer wrapped in a runtime callable wrapper.
        /// </summary>
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([In, Out] ref int lHints);
        [DispId(0x60030048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([In, Out] ref int lHints);
        [DispId(0x68030053)]
        int PubBatchDefID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030053)] get; }
        [DispId(0x68030052)]
        int BatchId { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030052)] get; }
        /// <summary>
        /// strModuleID is passed by reference and may be changed by the call. The folder path is
        /// the BSTR return value.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x60030051), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string CustomPublishedDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        /// <summary>
        /// The optional batch name is a ref parameter, so the native side may write a value back
        /// into it. The new child batch is returned through interface marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030068)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate([Optional, In, Out, MarshalAs(UnmanagedType.BStr)] ref string strBatchName);
        /// <summary>
        /// Unlike BatchClose, this overload takes no queue, error code or error text, only a module
        /// ID and the new state.
        /// </summary>
        [DispId(0x60030069), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void BatchCloseWithModuleID([In, MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] DorvolinDbState eNewState);
        /// <summary>
        /// Both names are passed by value here, in contrast to ChildBatchCreate's ref name.
        /// </summary>
        [DispId(0x60030080), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreateWithBatchClass([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [Optional, In, MarshalAs(UnmanagedType.BStr)] string strBatchName);
        /// <summary>
        /// Reserved01 has only a setter, so managed code can write it but never read it back.
        /// </summary>
        [DispId(0x68030089)]
        short Reserved01 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030089)] [param: In] set; }
        [DispId(0x6803008C)]
        string ScanStationID { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803008C)] get; }
        [DispId(0x6803008B)]
        string ScanUser { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803008B)] get; }
        [DispId(0x6803008A)]
        bool HasError { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803008A)] get; }
        [DispId(0x6803008D)]
        string BatchFieldValue { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803008D)] get; }
        /// <summary>
        /// This variant extends ChildBatchCreateWithBatchClass with an optional strGUID. An omitted
        /// GUID is passed as a null string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003008A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        Batch ChildBatchCreateWithBatchClass2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [Optional, In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [Optional, In, MarshalAs(UnmanagedType.BStr)] string strGUID);
        /// <summary>
        /// BatchGUID is exposed as a BSTR string, not a System.Guid, so callers parse it themselves
        /// if they need a Guid value.
        /// </summary>
        [DispId(0x6803008E)]
        string BatchGUID { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803008E)] get; }
        /// <summary>
        /// The name stays ref in/out as in ChildBatchCreate, while the added strGUID is passed by
        /// value.
        /// </summary>
        [DispId(0x6003008B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate2([Optional, MarshalAs(UnmanagedType.BStr), In, Out] ref string strBatchName, [MarshalAs(UnmanagedType.BStr), Optional, In] string strGUID);
        /// <summary>
        /// BatchRecall takes no arguments and returns nothing, so its outcome is visible only
        /// through a thrown exception or by reading properties such as State afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003008F)]
        void BatchRecall();
    }
}
