/*
 * Declares a COM interface that managed code uses to call an external COM object: opening and
 * closing it, writing its contents to XML files and reading them back, reading its attributes, and
 * creating child objects of type Batch. No member has a managed body. The runtime's COM interop
 * routes each call to the object behind the interface, turning strings into BSTRs and pairing each
 * member with its dispatch ID for late-bound callers. The interface holds no state of its own, so
 * one call sees what another changed only through that object. Members with in/out ref parameters
 * copy whatever the object writes back into the caller's variables.
 */
namespace Galtarix.DBLite
{
    
    
    /// <summary>
    /// ComImport ties the interface to a COM implementation. Casting a COM object reference to it
    /// makes the runtime call QueryInterface with the GUID below, and the cast throws
    /// InvalidCastException if the object does not answer for that GUID. FHidden only hides the
    /// interface in type-library browsers and does not change how calls behave.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("86BD6A40-5490-4307-87E8-1B1B8F885C0C")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface Batch___v10
    {
        /// <summary>
        /// Takes a requesting process ID as an input-only int and returns nothing. As with every
        /// void member here, a failing HRESULT from the object comes back as a COMException,
        /// because none of these members uses PreserveSig.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030012)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchOpen(
                    [System.Runtime.InteropServices.InAttribute()] int lRequestingProcessId);

        /// <summary>
        /// All four arguments are input-only and required: the new state, the queue, an error code
        /// and the error text, with the text sent as a BSTR. A caller closing without an error must
        /// still supply some code and some text.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030016)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchClose([System.Runtime.InteropServices.InAttribute()] KfxDbState eNewState, [System.Runtime.InteropServices.InAttribute()] KfxDbQueue eQueue, [System.Runtime.InteropServices.InAttribute()] int lErrorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strErrorText);

        /// <summary>
        /// Has a getter only, so assigning to it does not compile. The value arrives as a string
        /// and not as a DateTime, so any parsing or comparison of it as a date is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803000D)]
        string LastPublishedDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// strXMLSetupFileName is optional with a declared default of an empty string. For example,
        /// XMLExport("run.xml") sends "run.xml" and "" to the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030017)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName);

        /// <summary>
        /// lFirstDoc is required and lLastDoc defaults to -1. For example,
        /// XMLExportDocuments("docs.xml", 3) passes 3 and -1, and XMLExportDocuments("docs.xml", 3,
        /// 7) passes 3 and 7.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030018)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] int lFirstDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int lLastDoc);

        /// <summary>
        /// The setup file name is optional here as in XMLExport, but this signature declares no
        /// default value for it. Callers who need a known value should pass one explicitly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030019)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName);

        /// <summary>
        /// Takes only a runtime file path, with no setup file parameter, so it is not a mirror
        /// image of XMLExport's two-file signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001A)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);

        /// <summary>
        /// Both bounds are optional and default to -1. XMLImportDocuments("docs.xml") passes -1 and
        /// -1, and XMLImportDocuments("docs.xml", 2) passes 2 and -1. To set only lLastDoc, name
        /// it, as in lLastDoc: 5, because positional arguments fill lFirstDoc first.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001B)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int lFirstDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int lLastDoc);

        /// <summary>
        /// Takes one required runtime file path, matching the required argument of
        /// XMLExportBatchOnly but with no setup file parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001C)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);

        /// <summary>
        /// A read-only int that comes straight from the object on each read, with no caching on the
        /// managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803000C)]
        int DocumentCount { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Both collections are in/out ref, optional and marshaled as interface pointers. Whatever
        /// the object places in them comes back to the caller, and callers may leave them out. The
        /// bool result is marshaled as a COM VARIANT_BOOL, which is the interop default for
        /// interface methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001D)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool ValidityCheck(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oErrorCollection, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oWarningCollection);

        /// <summary>
        /// Like every string getter in this interface, it has no setter, and it converts the
        /// returned BSTR into a managed string on each read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803000A)]
        string Name { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// A read-only string. It is separate from Name and has its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030009)]
        string BatchClassName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// Returned as a string, as LastPublishedDate is, so a caller has to parse it before
        /// treating it as a date.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030008)]
        string CreateDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// A read-only int that is filled by the object, not by anything in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030007)]
        int ProcessID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// A read-only string with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030006)]
        string StationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// Returned as a plain int with no enum type, so the interface places no limit on its range
        /// beyond Int32.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030005)]
        int Priority { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// A read-only int with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030004)]
        int ExternalBatchID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Typed as a plain int, while BatchClose and BatchCloseWithModuleID take a KfxDbState.
        /// Comparing State with those values therefore needs a cast between int and the enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030003)]
        int State { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Takes no arguments and returns nothing. Any effect shows up only in later reads from the
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001E)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();

        /// <summary>
        /// Takes no arguments. Failures reach the caller as exceptions, not as a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003001F)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchDelete();

        /// <summary>
        /// A read-only string with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030002)]
        string ImageDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// A read-only string. It is separate from ImageDir and has its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030001)]
        string OCRDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// In C# this is a read-only indexer keyed by an int image ID, used as batch[id].
        /// IndexerName makes other .NET languages and reflection see it as ImageFile instead of the
        /// default name Item.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("ImageFile")]
        [System.Runtime.InteropServices.DispIdAttribute(0x68030000)]
        string this[[System.Runtime.InteropServices.InAttribute()] int lImageID] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// Returns a 16-bit short, so values lie between -32768 and 32767.
        /// GenerateDocumentUniqueID2 further down returns a full 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030028)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GenerateDocumentUniqueID();

        /// <summary>
        /// Declared as an ordinary method with a get_ prefix, not as a property. C# code therefore
        /// calls it as get_BitonalImageFile(id), not through property or indexer syntax.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803002A)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_BitonalImageFile([System.Runtime.InteropServices.InAttribute()] int lImageID);

        /// <summary>
        /// Takes an image ID and an extension string, both input-only. Like get_BitonalImageFile,
        /// it is called as a plain method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030029)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_ImageFileWithExt([System.Runtime.InteropServices.InAttribute()] int lImageID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strExt);

        /// <summary>
        /// Returns a 32-bit int, between -2147483648 and 2147483647, a wider range than the short
        /// from GenerateDocumentUniqueID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030033)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GenerateDocumentUniqueID2();

        /// <summary>
        /// Shares its dispatch ID with set_CustomStorageString below, so late-bound callers see the
        /// two as the get and put sides of one named COM property. strName is in/out, so a name the
        /// object rewrites is copied back to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030034)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_CustomStorageString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName);

        /// <summary>
        /// Both arguments are in/out ref. On ComImport interfaces C# lets callers pass plain values
        /// without ref, and it copies them into hidden temporaries. Passing variables by ref
        /// instead lets the caller see any value the object writes back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030034)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_CustomStorageString(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strValue);

        /// <summary>
        /// lHints is in/out. The caller's int is sent in and the object's value is copied back
        /// after the call. The result is an interface pointer wrapped as ACDataElement.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030047)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);

        /// <summary>
        /// Has the same shape as ExtractSetupACDataElement, including the in/out lHints, but
        /// carries its own dispatch ID, so the two calls reach different entry points on the
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030048)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);

        /// <summary>
        /// A read-only int with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803004B)]
        int PubBatchDefID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// A read-only int. It is separate from ExternalBatchID and has its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6803004A)]
        int BatchId { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// strModuleID is in/out ref, so the caller's variable may hold a changed value after the
        /// call. The folder comes back as the string result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030051)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string CustomPublishedDataFolder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strModuleID);

        /// <summary>
        /// Returns another Batch marshaled as an interface pointer. The optional batch name is
        /// in/out ref, so a name the object changes comes back through the caller's variable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030068)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName);

        /// <summary>
        /// Takes only a module ID and a new state, both input-only. Unlike BatchClose it has no
        /// queue, error code or error text to supply.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030069)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchCloseWithModuleID([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strModuleID, [System.Runtime.InteropServices.InAttribute()] KfxDbState eNewState);

        /// <summary>
        /// The batch class name is required and the batch name is optional. Both are input-only, so
        /// unlike ChildBatchCreate any name the object picks does not reach the caller through the
        /// arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030080)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreateWithBatchClass([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName);

        /// <summary>
        /// Has a setter only. A value written here cannot be read back through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030081)]
        short Reserved01 { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// A read-only string. It is separate from StationID and has its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030084)]
        string ScanStationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// A read-only string with no setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030083)]
        string ScanUser { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// A read-only bool, marshaled by default as a COM VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030082)]
        bool HasError { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// A parameterless read-only string. Callers pass no field name or index to choose a value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030085)]
        string BatchFieldValue { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// Extends ChildBatchCreateWithBatchClass with a third optional, input-only strGUID, passed
        /// as a string and not as a System.Guid, so its format is not checked on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003008A)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreateWithBatchClass2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);

        /// <summary>
        /// A GUID returned as a string, not as a System.Guid. Callers that need a Guid must parse
        /// it themselves.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68030086)]
        string BatchGUID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; }

        /// <summary>
        /// Keeps ChildBatchCreate's in/out optional batch name and adds an input-only optional GUID
        /// string, so only the name can come back to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003008B)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreate2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);

        /// <summary>
        /// Takes no arguments and returns nothing. Failures reach the caller as COMException, as
        /// with the other void members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6003008F)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchRecall();
    }
}
