/*
 * Declares a COM-imported interface through which managed code calls into an unmanaged batch
 * object. No member has a managed body: ComImport together with InternalCall accessors and methods
 * makes the runtime route each call through COM interop. The Guid is the interface ID used when a
 * runtime-callable wrapper is cast to this type. With no InterfaceTypeAttribute the interface is
 * dual, so declaration order fixes the vtable slots, and members must not be reordered, inserted
 * or removed. Strings cross as BSTRs, several results come back as other imported interfaces such
 * as Batch and ACDataElement, and ref parameters let the unmanaged side write values back into the
 * caller's variables.
 */
namespace Galtarix.DBLite {
    
    
    /// <summary>
    /// Intended only for internal use.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.GuidAttribute("4EC787E4-6874-4C1A-B263-3B4C2C31A9CA")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface Batch___v12 {
        
        /// <summary>
        /// Takes the requesting process ID by value as a 32-bit int. Like the other void members it
        /// returns nothing, so a failing HRESULT from the unmanaged object surfaces in managed code
        /// as an exception, typically COMException, rather than as a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809362)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchOpen([System.Runtime.InteropServices.InAttribute()] int lRequestingProcessId);
        
        /// <summary>
        /// Passes the new state, the queue, an error code and error text in one call, all by value.
        /// strErrorText is marshaled as a BSTR, so a null string reaches the COM side as a null
        /// BSTR rather than an empty one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchClose(
                        [System.Runtime.InteropServices.InAttribute()] Galtarix.DBLite.KfxDbState eNewState, 
                        [System.Runtime.InteropServices.InAttribute()] Galtarix.DBLite.KfxDbQueue eQueue, 
                        [System.Runtime.InteropServices.InAttribute()] int lErrorCode, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strErrorText);
        
        /// <summary>
        /// Only a getter is declared, so assigning this property does not compile. The value
        /// arrives as a BSTR string, not a DateTime, so any parsing is left to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        string LastPublishedDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// strXMLSetupFileName defaults to the empty string. The default is compiled into each C#
        /// call site that omits it, so the unmanaged side receives an empty BSTR rather than a
        /// missing argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809367)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName = "");
        
        /// <summary>
        /// lFirstDoc is required while lLastDoc defaults to -1; for example,
        /// XMLExportDocuments(path, 3) passes 3 and -1. How -1 is treated is up to the unmanaged
        /// implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809368)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] int lFirstDoc, [System.Runtime.InteropServices.InAttribute()] int lLastDoc = -1);
        
        /// <summary>
        /// Unlike XMLExport, the second argument carries OptionalAttribute with no default value,
        /// so an omitted argument is not filled with the empty string. C# supplies null instead,
        /// which reaches COM as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809369)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName);
        
        /// <summary>
        /// Takes a single file name and returns nothing, so success shows only as the absence of an
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809370)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);
        
        /// <summary>
        /// Here both range bounds default to -1, whereas XMLExportDocuments requires the first one.
        /// A call of XMLImportDocuments(path) passes -1 and -1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809371)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] int lFirstDoc = -1, [System.Runtime.InteropServices.InAttribute()] int lLastDoc = -1);
        
        /// <summary>
        /// Single-argument counterpart of XMLExportBatchOnly; the import side has no setup file
        /// parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809372)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);
        
        /// <summary>
        /// Read-only count returned as a 32-bit int. Each read is a fresh COM call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        int DocumentCount { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Both collection parameters are ref, In/Out and optional, so the unmanaged side may
        /// replace the caller's Collection references. After the call, the caller's variables hold
        /// whatever objects were written back. Because these are COM interop calls, C# callers may
        /// leave out the ref arguments entirely.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809373)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool ValidityCheck([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oErrorCollection, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oWarningCollection);
        
        /// <summary>
        /// This getter and the other get-only properties are fetched from the unmanaged object on
        /// each access, and nothing is cached in managed code. Two reads may therefore differ if
        /// the object changes between them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        string Name { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only BSTR string with no setter on this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        string BatchClassName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Returned as a string rather than a date type, the same as LastPublishedDate.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        string CreateDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only; this interface declares no setter for it, even though BatchOpen takes a
        /// process ID argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        int ProcessID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Read-only BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        string StationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        int Priority { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Read-only 32-bit int, separate from the BatchId property declared further down.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        int ExternalBatchID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// State is exposed as a plain int, while BatchClose and BatchCloseWithModuleID take a
        /// KfxDbState enum, so comparing the two needs a cast.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        int State { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Takes and returns nothing. Since every property read is its own COM call, whether a read
        /// reflects changes is decided by the unmanaged object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809374)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();
        
        /// <summary>
        /// Returns nothing. Any managed reference kept after the call still points at the same
        /// runtime-callable wrapper, and the underlying object decides how later calls behave.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809375)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchDelete();
        
        /// <summary>
        /// Read-only directory string returned as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        string ImageDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only directory string returned as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        string OCRDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// IndexerNameAttribute gives the indexer the metadata name ImageFile. C# callers write
        /// batch[imageId], while other .NET languages and reflection see a property named ImageFile
        /// that takes an int. The getter returns a BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [System.Runtime.CompilerServices.IndexerNameAttribute("ImageFile")]
        string this[[System.Runtime.InteropServices.InAttribute()] int lImageID] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Returns a 16-bit short, so results are limited to -32768 through 32767.
        /// GenerateDocumentUniqueID2 returns a 32-bit int instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809384)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GenerateDocumentUniqueID();
        
        /// <summary>
        /// C# cannot declare a named property that takes an argument, so this accessor appears as
        /// an ordinary method. Callers invoke get_BitonalImageFile(id) directly rather than using
        /// property syntax.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027114)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_BitonalImageFile([System.Runtime.InteropServices.InAttribute()] int lImageID);
        
        /// <summary>
        /// Takes the image ID and an extension string, both by value, and returns the result as a
        /// BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027113)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_ImageFileWithExt([System.Runtime.InteropServices.InAttribute()] int lImageID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strExt);
        
        /// <summary>
        /// 32-bit counterpart of GenerateDocumentUniqueID. Both stay declared because removing
        /// either would shift the vtable slots of every later member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809395)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GenerateDocumentUniqueID2();
        
        /// <summary>
        /// get_CustomStorageString and set_CustomStorageString share one DispId, which is the shape
        /// of a property get/put pair with a parameter, split into two methods because C# cannot
        /// declare it as one property. strName is ref with In/Out, so the caller must pass a
        /// variable, and that variable may hold a different string on return.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_CustomStorageString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName);
        
        /// <summary>
        /// The value to store, p1, is also ref In/Out, so a literal cannot be passed directly. Copy
        /// it into a local first, as in var v = text; set_CustomStorageString(ref name, ref v);
        /// afterwards both locals may have been rewritten.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_CustomStorageString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p1);
        
        /// <summary>
        /// lHints is ref In/Out: the caller supplies an initial int and then reads back whatever
        /// the unmanaged side wrote. The result is an ACDataElement interface pointer wrapped in a
        /// runtime-callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809415)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);
        
        /// <summary>
        /// Same shape as ExtractSetupACDataElement, including the in/out hints value that must be
        /// passed as a variable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809416)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);
        
        /// <summary>
        /// Read-only 32-bit int with no setter on this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027147)]
        int PubBatchDefID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Read-only 32-bit int, distinct from ExternalBatchID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027146)]
        int BatchId { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// strModuleID is ref In/Out, so it needs a variable argument and may be rewritten. The
        /// folder string comes back as the return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809425)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string CustomPublishedDataFolder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strModuleID);
        
        /// <summary>
        /// Returns another Batch, so a child batch is used through the same imported interface
        /// family. The optional ref strBatchName can be omitted in C# because this is a COM interop
        /// call; when it is passed, the unmanaged side may rewrite it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName);
        
        /// <summary>
        /// Takes a module ID and the new state only, without the queue, error code and error text
        /// that BatchClose takes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchCloseWithModuleID([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strModuleID, [System.Runtime.InteropServices.InAttribute()] Galtarix.DBLite.KfxDbState eNewState);
        
        /// <summary>
        /// strBatchClassName is required and passed by value. Unlike in ChildBatchCreate,
        /// strBatchName is optional and by value, so a literal can be passed and it is never
        /// written back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreateWithBatchClass([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName);
        
        /// <summary>
        /// Write-only: only a setter is declared, so reading Reserved01 does not compile. The value
        /// is a 16-bit short.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027201)]
        short Reserved01 { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: System.Runtime.InteropServices.InAttribute()] set; }
        
        /// <summary>
        /// Read-only BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027204)]
        string ScanStationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027203)]
        string ScanUser { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-only bool fetched by its own COM call, independent of the result that ValidityCheck
        /// returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027202)]
        bool HasError { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// Read-only BSTR string that takes no field argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027205)]
        string BatchFieldValue { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Adds an optional strGUID to the ChildBatchCreateWithBatchClass signature. Omitted
        /// optional strings here have no default value, so C# passes null for them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809482)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreateWithBatchClass2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);
        
        /// <summary>
        /// Returned as a string, not System.Guid, so any conversion is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027206)]
        string BatchGUID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// Mixes a ref optional strBatchName with a by-value optional strGUID, so only the name can
        /// be written back by the unmanaged side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809483)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Galtarix.DBLite.Batch ChildBatchCreate2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);
        
        /// <summary>
        /// Last vtable slot of this interface. A new member has to be declared after it so that
        /// every earlier slot keeps its position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809487)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchRecall();
        
    }
}
