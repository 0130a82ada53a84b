/*
 * Declares the COM interface through which managed code works with a native batch object. It can
 * open and close the batch, export and import it as XML, validate it, read its attributes and
 * image paths, and create child batches. The interface keeps no state itself: the runtime wraps
 * the native object and forwards each call to it, marshaling strings as BSTRs and returned objects
 * as interface pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.DBLiteOpt;
using Galtarix.VBA.Interop;

namespace Galtarix.DBLite
{
    /// <summary>
    /// Because the interface is ComImport, calls bind through the native vtable in declaration
    /// order, so inserting, removing or reordering members here shifts every later slot and makes
    /// calls land on the wrong native method. The Guid must match the interface ID the native
    /// object answers to, or the cast to this interface fails.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("967CF405-C63F-11D4-BFCE-00A0C9256996")]
    [ComImport]
    public interface Batch___v1
    {
        /// <summary>
        /// InternalCall on every member marks it as having no managed body; the runtime routes the
        /// call to the COM object instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030012)]
        void BatchOpen([In] int lRequestingProcessId);
        /// <summary>
        /// The error code and text go to native code together with the new state and queue, so a
        /// caller closing a failed batch supplies all four in one call.
        /// </summary>
        [DispId(0x60030016)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BatchClose([In] KfxDbState eNewState, [In] KfxDbQueue eQueue, [In] int lErrorCode, [MarshalAs(UnmanagedType.BStr), In] string strErrorText);

        /// <summary>
        /// In this interface, property accessors use DispIds beginning 0x6803 and plain methods use
        /// 0x6003. Late-bound callers go by these numbers, so they must stay unchanged even if a
        /// member is renamed.
        /// </summary>
        [DispId(0x6803000D)]
        string LastPublishedDate { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x6803000D)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60030017)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLExport([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr), In] string strXMLSetupFileName = "");
        /// <summary>
        /// A caller that omits lLastDoc passes -1; the native side decides what that value selects.
        /// </summary>
        [DispId(0x60030018)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLExportDocuments([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [In] int lFirstDoc, [In] int lLastDoc = -1);
        /// <summary>
        /// The Optional attribute lets C# callers omit strXMLSetupFileName, unlike XMLExport, which
        /// carries an explicit default for the same parameter.
        /// </summary>
        [DispId(0x60030019)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLExportBatchOnly([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [Optional, In, MarshalAs(UnmanagedType.BStr)] string strXMLSetupFileName);
        [DispId(0x6003001A)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLImport([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName);
        [DispId(0x6003001B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLImportDocuments([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName, [In] int lFirstDoc = -1, [In] int lLastDoc = -1);
        [DispId(0x6003001C)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XMLImportBatchOnly([MarshalAs(UnmanagedType.BStr), In] string strXMLRuntimeFileName);

        [DispId(0x6803000C)]
        int DocumentCount { [DispId(0x6803000C)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Both collections are passed by reference and marked Optional, so native code may fill or
        /// replace the caller's references, and a caller may leave either one out. The bool result
        /// comes back alongside whatever the collections hold.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001D)]
        bool ValidityCheck([In, Out, Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Collection oErrorCollection, [In, Out, Optional, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref Collection oWarningCollection);

        [DispId(0x6803000A)]
        string Name { [DispId(0x6803000A)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030009)]
        string BatchClassName { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030009)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030008)]
        string CreateDate { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030008)] get; }

        [DispId(0x68030007)]
        int ProcessID { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x68030007)] get; }

        [DispId(0x68030006)]
        string StationID { [DispId(0x68030006)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030005)]
        int Priority { [DispId(0x68030005)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030004)]
        int ExternalBatchID { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x68030004)] get; }

        [DispId(0x68030003)]
        int State { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x68030003)] get; }

        [DispId(0x6003001E)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();
        [DispId(0x6003001F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BatchDelete();

        [DispId(0x68030002)]
        string ImageDir { [DispId(0x68030002)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030001)]
        string OCRDir { [DispId(0x68030001)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// IndexerName exposes this indexer to other languages as a property called ImageFile that
        /// takes an image ID, so C# reads it as batch[id].
        /// </summary>
        [DispId(0x68030000), IndexerName("ImageFile")]
        string this[[In] int lImageID] { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030000)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The short return limits IDs to at most 32767; GenerateDocumentUniqueID2 returns an int,
        /// whose range reaches 2,147,483,647.
        /// </summary>
        [DispId(0x60030028)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GenerateDocumentUniqueID();

        /// <summary>
        /// SpecialName with a get_ prefix declares a property accessor that takes an argument. C#
        /// cannot declare such named properties, so it calls this as an ordinary method.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002A)]
        string get_BitonalImageFile([In] int lImageID);
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ImageFileWithExt([In] int lImageID, [MarshalAs(UnmanagedType.BStr), In] string strExt);
        [DispId(0x60030033)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GenerateDocumentUniqueID2();

        /// <summary>
        /// The getter and setter share DispId 0x68030034, forming a single property that takes a
        /// name. Both accessors pass the name by reference, so native code may change the caller's
        /// string.
        /// </summary>
        [SpecialName]
        [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomStorageString([MarshalAs(UnmanagedType.BStr), Out, In] ref string strName);
        /// <summary>
        /// The value to store is the second parameter, p1, and is also passed by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030034), SpecialName]
        void set_CustomStorageString([MarshalAs(UnmanagedType.BStr), In, Out] ref string strName, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string p1);

        /// <summary>
        /// lHints is marshaled in both directions, so its value after the call may differ from what
        /// the caller passed.
        /// </summary>
        [DispId(0x60030047)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ACDataElement ExtractSetupACDataElement([Out, In] ref int lHints);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030048)]
        ACDataElement ExtractRuntimeACDataElement([Out, In] ref int lHints);

        [DispId(0x6803004B)]
        int PubBatchDefID { [DispId(0x6803004B)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6803004A)]
        int BatchId { [DispId(0x6803004A)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60030051)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomPublishedDataFolder([MarshalAs(UnmanagedType.BStr), In, Out] ref string strModuleID);

        /// <summary>
        /// The name parameter is an optional in/out reference; a caller's string may be replaced by
        /// native code, for example with the name actually used.
        /// </summary>
        [DispId(0x60030068)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate([MarshalAs(UnmanagedType.BStr), Optional, Out, In] ref string strBatchName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030069)]
        void BatchCloseWithModuleID([MarshalAs(UnmanagedType.BStr), In] string strModuleID, [In] KfxDbState eNewState);

        [DispId(0x60030080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreateWithBatchClass([MarshalAs(UnmanagedType.BStr), In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr), Optional, In] string strBatchName);

        /// <summary>
        /// Reserved01 has only a setter, so managed code can write it but never read it back.
        /// </summary>
        [DispId(0x68030081)]
        short Reserved01 { [param: In] [DispId(0x68030081)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x68030084)]
        string ScanStationID { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x68030084)] get; }

        [DispId(0x68030083)]
        string ScanUser { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030083)] get; }

        [DispId(0x68030082)]
        bool HasError { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x68030082)] get; }

        [DispId(0x68030085)]
        string BatchFieldValue { [DispId(0x68030085)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// The third optional string, strGUID, is the only difference from
        /// ChildBatchCreateWithBatchClass, which sits in an earlier vtable slot and must stay
        /// there.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008A)]
        Batch ChildBatchCreateWithBatchClass2([MarshalAs(UnmanagedType.BStr), In] string strBatchClassName, [MarshalAs(UnmanagedType.BStr), In, Optional] string strBatchName, [Optional, MarshalAs(UnmanagedType.BStr), In] string strGUID);

        [DispId(0x68030086)]
        string BatchGUID { [DispId(0x68030086)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Like ChildBatchCreate, but with a strGUID argument passed by value after the in/out
        /// name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003008B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch ChildBatchCreate2([MarshalAs(UnmanagedType.BStr), In, Optional, Out] ref string strBatchName, [MarshalAs(UnmanagedType.BStr), In, Optional] string strGUID);

        /// <summary>
        /// BatchRecall is the final vtable slot, so new members belong after it to keep the
        /// existing slot positions intact.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008F)]
        void BatchRecall();
    }
}
