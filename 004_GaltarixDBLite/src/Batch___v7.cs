/*
 * Declares the COM interface through which managed code drives a batch object whose logic lives
 * outside .NET; no member has a C# body, so every call is forwarded by the runtime to the COM
 * object behind the reference. Strings cross the boundary as BSTRs, and child batches come back
 * typed as Batch. The members cover opening and closing the batch, XML export and import of the
 * whole batch or a document range, read-only attributes, per-image file paths, custom storage
 * strings and child batch creation.
 */
namespace Galtarix.DBLite
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid ties the interface to an existing COM interface ID. With the
    /// default dual layout, the runtime calls members through vtable slots in declaration order, so
    /// reordering, inserting or removing members shifts every later slot and calls the wrong native
    /// method.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("1F703D7B-4C17-4D8C-ABFA-B584A0899933")]
    public interface Batch___v7
    {
        /// <summary>
        /// InternalCall marks a body supplied by the runtime's COM call path, and DispId gives the
        /// number late-bound IDispatch callers use to reach the same member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
        void BatchOpen([In] int lRequestingProcessId);
        /// <summary>
        /// Takes the target state and queue as enums, plus an error code and text that are passed
        /// along with them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
        void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [In, MarshalAs(UnmanagedType.BStr)] string strErrorText);
        /// <summary>
        /// Get-only property; the DispId appears on both the property and its getter so both the
        /// metadata and the dispatch call carry the same identifier.
        /// </summary>
        [DispId(0x6803000d)]
        string LastPublishedDate { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000d)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The default for the second argument is compiled into each C# call site that omits it, so
        /// changing it here only affects callers once they are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        void XMLExport([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In, MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName = "");
        /// <summary>
        /// Only the last document index has a default (-1); the first index must always be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
        void XMLExportDocuments([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);
        /// <summary>
        /// Marked Optional without a declared default value, unlike XMLExport, so what an omitted
        /// argument becomes depends on the caller's language rules rather than this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
        void XMLExportBatchOnly([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001a)]
        void XMLImport([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);
        /// <summary>
        /// Both range bounds default to -1, so a C# caller may pass just the file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001b)]
        void XMLImportDocuments([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001c)]
        void XMLImportBatchOnly([In, MarshalAs(UnmanagedType.BStr)] string strXMLRuntimeFileName);
        [DispId(0x6803000c)]
        int DocumentCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000c)] get; }
        /// <summary>
        /// Both collections are ref parameters, so the COM side can hand back collection objects
        /// through the caller's variables; the bool return is the check's outcome, separate from
        /// what the collections hold.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001d)]
        bool ValidityCheck([In, Out, Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Galtarix.VBA.Interop.Collection oErrorCollection, [In, Out, Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Galtarix.VBA.Interop.Collection oWarningCollection);
        [DispId(0x6803000a)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000a)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030009)]
        string BatchClassName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030009)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030008)]
        string CreateDate { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030007)]
        int ProcessID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030007)] get; }
        [DispId(0x68030006)]
        string StationID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030005)]
        int Priority { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)] get; }
        [DispId(0x68030004)]
        int ExternalBatchID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)] get; }
        [DispId(0x68030003)]
        int State { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001e)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001f)]
        void BatchDelete();
        [DispId(0x68030002)]
        string ImageDir { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030001)]
        string OCRDir { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// IndexerName makes the emitted property ImageFile, while C# callers still use
        /// batch[imageId] syntax.
        /// </summary>
        [IndexerName("ImageFile"), DispId(0x68030000)]
        string this[[In] int lImageID] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Returns a 16-bit value, whereas GenerateDocumentUniqueID2 below returns a 32-bit int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        short GenerateDocumentUniqueID();
        /// <summary>
        /// Declared as a SpecialName get_ method because C# cannot declare a named property that
        /// takes a parameter; callers invoke it as an ordinary method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002a)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_BitonalImageFile([In] int lImageID);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ImageFileWithExt([In] int lImageID, [In, MarshalAs(UnmanagedType.BStr)] string strExt);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030033)]
        int GenerateDocumentUniqueID2();
        /// <summary>
        /// Shares DispId 0x68030034 with set_CustomStorageString below, so the two form the getter
        /// and setter of one parameterized property on the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomStorageString([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strName);
        /// <summary>
        /// Both arguments are ref BSTRs; the second carries the value being stored under strName.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        void set_CustomStorageString([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string p1);
        /// <summary>
        /// lHints is in/out, so the COM side may overwrite the caller's variable on return; the
        /// same holds for ExtractRuntimeACDataElement.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030047)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([In, Out] ref int lHints);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030048)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([In, Out] ref int lHints);
        [DispId(0x6803004b)]
        int PubBatchDefID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803004b)] get; }
        [DispId(0x6803004a)]
        int BatchId { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803004a)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomPublishedDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        /// <summary>
        /// The batch name is an optional ref argument, so the callee can write a name back into the
        /// caller's string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030068)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate([In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string strBatchName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030069)]
        void BatchCloseWithModuleID([In, MarshalAs(UnmanagedType.BStr)] string strModuleID, [In] KfxDbState eNewState);
        /// <summary>
        /// Passes the batch class name by value and the batch name optionally, unlike
        /// ChildBatchCreate's ref name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030080)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreateWithBatchClass([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strBatchName);
        /// <summary>
        /// Setter only: managed code can assign this property but has no way to read it back
        /// through this interface.
        /// </summary>
        [DispId(0x68030081)]
        short Reserved01 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030081)] [param: In] set; }
        [DispId(0x68030084)]
        string ScanStationID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030084)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030083)]
        string ScanUser { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030083)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030082)]
        bool HasError { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030082)] get; }
        [DispId(0x68030085)]
        string BatchFieldValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030085)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Same as ChildBatchCreateWithBatchClass with an extra optional strGUID argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008a)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreateWithBatchClass2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strGUID);
        [DispId(0x68030086)]
        string BatchGUID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030086)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Keeps ChildBatchCreate's ref batch name and adds an optional strGUID by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008b)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate2([In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string strBatchName, [In, Optional, MarshalAs(UnmanagedType.BStr)] string strGUID);
        /// <summary>
        /// Takes no arguments and returns nothing, so its only effects are on the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008f)]
        void BatchRecall();
    }
}
