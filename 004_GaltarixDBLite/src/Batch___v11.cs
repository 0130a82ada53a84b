namespace Galtarix.DBLite {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;
    using System;
    using Galtarix.DBLiteOpt;
    using Galtarix.VBA.Interop;
    
    
    /// <summary>
    /// Interface Batch
    /// </summary>
    [ComImport()]
    [Guid("97D4CCA0-8BCA-4920-877D-809451B21B52")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface Batch___v11
    {
        
        /// <summary>
        /// BatchOpen
        /// </summary>
        [DispId(0x60030012)]
        void BatchOpen([In()] int lRequestingProcessId);
        
        /// <summary>
        /// BatchClose
        /// </summary>
        [DispId(0x60030016)]
        void BatchClose([In()] Galtarix.DBLite.KfxDbState eNewState, [In()] Galtarix.DBLite.KfxDbQueue eQueue, [In()] int lErrorCode, [MarshalAs(UnmanagedType.BStr)] [In()] string strErrorText);
        
        /// <summary>
        /// LastPublishedDate
        /// </summary>
        [DispId(0x6803000D)]
        string LastPublishedDate { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// XMLExport
        /// </summary>
        [DispId(0x60030017)]
        void XMLExport([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)] [In()] string strXMLSetupFileName = "");
        
        /// <summary>
        /// XMLExportDocuments
        /// </summary>
        [DispId(0x60030018)]
        void XMLExportDocuments([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName, [In()] int lFirstDoc, [In()] int lLastDoc = -1);
        
        /// <summary>
        /// XMLExportBatchOnly
        /// </summary>
        [DispId(0x60030019)]
        void XMLExportBatchOnly([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName, [MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] string strXMLSetupFileName);
        
        /// <summary>
        /// XMLImport
        /// </summary>
        [DispId(0x6003001A)]
        void XMLImport([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName);
        
        /// <summary>
        /// XMLImportDocuments
        /// </summary>
        [DispId(0x6003001B)]
        void XMLImportDocuments([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName, [In()] int lFirstDoc = -1, [In()] int lLastDoc = -1);
        
        /// <summary>
        /// XMLImportBatchOnly
        /// </summary>
        [DispId(0x6003001C)]
        void XMLImportBatchOnly([MarshalAs(UnmanagedType.BStr)] [In()] string strXMLRuntimeFileName);
        
        /// <summary>
        /// DocumentCount
        /// </summary>
        [DispId(0x6803000C)]
        int DocumentCount { get; }
        
        /// <summary>
        /// ValidityCheck
        /// </summary>
        [DispId(0x6003001D)]
        bool ValidityCheck([MarshalAs(UnmanagedType.Interface)] [Optional()] [IDispatchConstant()] [In()] [Out()] ref Galtarix.VBA.Interop.Collection oErrorCollection, [MarshalAs(UnmanagedType.Interface)] [Optional()] [IDispatchConstant()] [In()] [Out()] ref Galtarix.VBA.Interop.Collection oWarningCollection);
        
        /// <summary>
        /// Name
        /// </summary>
        [DispId(0x6803000A)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// BatchClassName
        /// </summary>
        [DispId(0x68030009)]
        string BatchClassName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// CreateDate
        /// </summary>
        [DispId(0x68030008)]
        string CreateDate { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// ProcessID
        /// </summary>
        [DispId(0x68030007)]
        int ProcessID { get; }
        
        /// <summary>
        /// StationID
        /// </summary>
        [DispId(0x68030006)]
        string StationID { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// Priority
        /// </summary>
        [DispId(0x68030005)]
        int Priority { get; }
        
        /// <summary>
        /// ExternalBatchID
        /// </summary>
        [DispId(0x68030004)]
        int ExternalBatchID { get; }
        
        /// <summary>
        /// State
        /// </summary>
        [DispId(0x68030003)]
        int State { get; }
        
        /// <summary>
        /// Refresh
        /// </summary>
        [DispId(0x6003001E)]
        void Refresh();
        
        /// <summary>
        /// BatchDelete
        /// </summary>
        [DispId(0x6003001F)]
        void BatchDelete();
        
        /// <summary>
        /// ImageDir
        /// </summary>
        [DispId(0x68030002)]
        string ImageDir { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// OCRDir
        /// </summary>
        [DispId(0x68030001)]
        string OCRDir { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// ImageFile
        /// </summary>
        [IndexerName("ImageFile")]
        [DispId(0x68030000)]
        string this[[In()] int lImageID] { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// GenerateDocumentUniqueID
        /// </summary>
        [DispId(0x60030028)]
        short GenerateDocumentUniqueID();
        
        /// <summary>
        /// BitonalImageFile
        /// </summary>
        [DispId(0x6803002A)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_BitonalImageFile([In()] int lImageID);
        
        /// <summary>
        /// ImageFileWithExt
        /// </summary>
        [DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ImageFileWithExt([In()] int lImageID, [MarshalAs(UnmanagedType.BStr)] [In()] string strExt);
        
        /// <summary>
        /// GenerateDocumentUniqueID2
        /// </summary>
        [DispId(0x60030033)]
        int GenerateDocumentUniqueID2();
        
        /// <summary>
        /// CustomStorageString
        /// </summary>
        [DispId(0x68030034)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomStorageString([MarshalAs(UnmanagedType.BStr)] [In()] [Out()] ref string strName);
        
        /// <summary>
        /// CustomStorageString
        /// </summary>
        [DispId(0x68030034)]
        void set_CustomStorageString([MarshalAs(UnmanagedType.BStr)] [In()] [Out()] ref string strName, [MarshalAs(UnmanagedType.BStr)] [In()] [Out()] ref string p1);
        
        /// <summary>
        /// ExtractSetupACDataElement
        /// </summary>
        [DispId(0x60030047)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([In()] [Out()] ref int lHints);
        
        /// <summary>
        /// ExtractRuntimeACDataElement
        /// </summary>
        [DispId(0x60030048)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([In()] [Out()] ref int lHints);
        
        /// <summary>
        /// PubBatchDefID
        /// </summary>
        [DispId(0x6803004B)]
        int PubBatchDefID { get; }
        
        /// <summary>
        /// BatchId
        /// </summary>
        [DispId(0x6803004A)]
        int BatchId { get; }
        
        /// <summary>
        /// CustomPublishedDataFolder
        /// </summary>
        [DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomPublishedDataFolder([MarshalAs(UnmanagedType.BStr)] [In()] [Out()] ref string strModuleID);
        
        /// <summary>
        /// ChildBatchCreate
        /// </summary>
        [DispId(0x60030068)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreate([MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] [Out()] ref string strBatchName);
        
        /// <summary>
        /// BatchCloseWithModuleID
        /// </summary>
        [DispId(0x60030069)]
        void BatchCloseWithModuleID([MarshalAs(UnmanagedType.BStr)] [In()] string strModuleID, [In()] Galtarix.DBLite.KfxDbState eNewState);
        
        /// <summary>
        /// ChildBatchCreateWithBatchClass
        /// </summary>
        [DispId(0x60030080)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreateWithBatchClass([MarshalAs(UnmanagedType.BStr)] [In()] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] string strBatchName);
        
        /// <summary>
        /// Reserved01
        /// </summary>
        [DispId(0x68030081)]
        short Reserved01 { [DispId(0x68030081)] [param: In()] set; }
        
        /// <summary>
        /// ScanStationID
        /// </summary>
        [DispId(0x68030084)]
        string ScanStationID { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// ScanUser
        /// </summary>
        [DispId(0x68030083)]
        string ScanUser { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// HasError
        /// </summary>
        [DispId(0x68030082)]
        bool HasError { get; }
        
        /// <summary>
        /// BatchFieldValue
        /// </summary>
        [DispId(0x68030085)]
        string BatchFieldValue { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// ChildBatchCreateWithBatchClass2
        /// </summary>
        [DispId(0x6003008A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreateWithBatchClass2([MarshalAs(UnmanagedType.BStr)] [In()] string strBatchClassName, [MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] string strBatchName, [MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] string strGUID);
        
        /// <summary>
        /// BatchGUID
        /// </summary>
        [DispId(0x68030086)]
        string BatchGUID { [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// ChildBatchCreate2
        /// </summary>
        [DispId(0x6003008B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreate2([MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] [Out()] ref string strBatchName, [MarshalAs(UnmanagedType.BStr)] [Optional()] [In()] string strGUID);
        
        /// <summary>
        /// BatchRecall
        /// </summary>
        [DispId(0x6003008F)]
        void BatchRecall();
    }
}
