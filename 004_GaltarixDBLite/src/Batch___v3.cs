/*
 * Exposes a COM batch object to C# through the runtime's COM interop layer; none of its members
 * has a managed body. Each member carries a dispatch ID and an InternalCall marker, so the runtime
 * forwards every call to the underlying COM object and converts strings to and from BSTR on the
 * way. No interface type is given, so the interface is treated as dual. Early-bound calls use the
 * slot order of the members as declared, and late-bound calls go by dispatch ID. The members keep
 * no managed state between calls, so every value comes from the COM object at the moment it is
 * read.
 */
namespace Galtarix.DBLite {
    /// <summary>
    /// Casting a COM object to this interface makes the runtime ask that object for the GUID below,
    /// and the cast throws InvalidCastException if the object lacks it. The hidden type-library
    /// flag only keeps the interface out of object browsers. With a dual interface, each member's
    /// position fixes its early-bound slot, so inserting, removing or reordering members would send
    /// calls to the wrong method even though the code still compiles.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("25F311BE-6B4C-44AB-8D41-C7C2D6D1D5B8")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface Batch___v3 {
        
        /// <summary>
        /// The requesting process ID is passed by value as a 32-bit integer. No member of this
        /// interface uses PreserveSig, so a failing HRESULT from the COM object becomes an
        /// exception, typically COMException, rather than a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809362)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchOpen([System.Runtime.InteropServices.InAttribute()] int lRequestingProcessId);
        
        /// <summary>
        /// The two enum arguments travel as their underlying integer values. The runtime allocates
        /// the error text as a BSTR for the call and frees it afterwards, and a null string reaches
        /// the COM object as a null BSTR rather than an empty one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchClose([System.Runtime.InteropServices.InAttribute()] KfxDbState eNewState, [System.Runtime.InteropServices.InAttribute()] KfxDbQueue eQueue, [System.Runtime.InteropServices.InAttribute()] int lErrorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strErrorText);
        
        /// <summary>
        /// The property has only a getter, so assigning to it will not compile. The date comes back
        /// as text rather than a DateTime: the runtime turns the returned BSTR into a managed
        /// string and frees it, and any parsing is left to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        string LastPublishedDate {
            [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// strXMLSetupFileName has a C# default of an empty string, so callers that omit it pass
        /// "", not null. XMLExportBatchOnly differs: its optional setup name has no default and
        /// arrives as null when left out.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809367)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName = "");
        
        /// <summary>
        /// lFirstDoc is required and lLastDoc defaults to -1, so XMLExportDocuments(file, 3) sends
        /// 3 and -1. The COM object decides what -1 selects.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809368)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] int lFirstDoc, [System.Runtime.InteropServices.InAttribute()] int lLastDoc = -1);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809369)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLExportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLSetupFileName);
        
        /// <summary>
        /// The call takes only the runtime file name, which is sent as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809370)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);
        
        /// <summary>
        /// Unlike XMLExportDocuments, both index arguments here default to -1, so
        /// XMLImportDocuments(file) is legal and sends -1 and -1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809371)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportDocuments([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName, [System.Runtime.InteropServices.InAttribute()] int lFirstDoc = -1, [System.Runtime.InteropServices.InAttribute()] int lLastDoc = -1);
        
        /// <summary>
        /// There is no setup-file argument on this import call, unlike XMLExport and
        /// XMLExportBatchOnly on the export side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809372)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void XMLImportBatchOnly([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strXMLRuntimeFileName);
        
        /// <summary>
        /// There is no managed backing field, so each read calls into the COM object. A loop that
        /// tests DocumentCount in its condition therefore makes one interop call per iteration;
        /// reading it once into a local avoids that.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        int DocumentCount {
            [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The result is marshaled as VARIANT_BOOL, the COM default for bool. Both collections are
        /// passed by reference and marked in and out, so the COM object can replace the references
        /// the caller holds. Both are also optional.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809373)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool ValidityCheck([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oErrorCollection, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.CompilerServices.IDispatchConstantAttribute()] ref Galtarix.VBA.Interop.Collection oWarningCollection);
        
        /// <summary>
        /// This is a read-only string, converted from a returned BSTR on each access.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This is a read-only string, fetched from the COM object on every read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        string BatchClassName {
            [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Like LastPublishedDate, this date is returned as text, and any conversion to a date type
        /// is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        string CreateDate {
            [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This is a 32-bit integer with only a getter, so C# code cannot assign it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        int ProcessID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This is a read-only string; ScanStationID further down is a separate property with its
        /// own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        string StationID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This is a read-only 32-bit integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        int Priority {
            [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The value is an int, distinct from BatchId and BatchGUID, which have their own dispatch
        /// IDs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        int ExternalBatchID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// State is typed as a plain int, not as the KfxDbState enum that BatchClose takes, so
        /// comparing the two needs an explicit cast.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        int State {
            [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The call has no arguments and no result, so the only sign of failure is an exception
        /// raised from the returned HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809374)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();
        
        /// <summary>
        /// The call has no arguments and no result. The managed wrapper object stays in place
        /// afterwards, and the COM object decides how later calls on it behave.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809375)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchDelete();
        
        /// <summary>
        /// The directory path is returned as a string converted from a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        string ImageDir {
            [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Like ImageDir, the directory path is returned as a string on each read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        string OCRDir {
            [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IndexerName gives the indexer the metadata name ImageFile. C# callers write
        /// batch[imageId], while late-bound callers reach the same getter through its dispatch ID.
        /// The image ID is a 32-bit integer and the result is a string.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("ImageFile")]
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        string this[[System.Runtime.InteropServices.InAttribute()] int lImageID] {
            [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The result is a 16-bit short, so it lies in -32768..32767. GenerateDocumentUniqueID2
        /// returns an int instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809384)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GenerateDocumentUniqueID();

        /// <summary>
        /// This property getter takes an argument. In C# only the default indexer can declare
        /// parameters, so it is written as a method with the get_ prefix and SpecialName. Its
        /// dispatch ID is separate from the ImageFile indexer's.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027114)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_BitonalImageFile([System.Runtime.InteropServices.InAttribute()] int lImageID);

        /// <summary>
        /// Both the image ID and the extension go to the COM object. The extension travels as a
        /// BSTR, so passing null sends a null BSTR rather than an empty string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027113)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_ImageFileWithExt([System.Runtime.InteropServices.InAttribute()] int lImageID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strExt);
        
        /// <summary>
        /// This returns a 32-bit int, giving a far wider range than the short returned by
        /// GenerateDocumentUniqueID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809395)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GenerateDocumentUniqueID2();

        /// <summary>
        /// strName is passed by reference in both directions, so the COM object may write a
        /// different string back into the caller's variable, and callers should not assume it is
        /// unchanged after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_CustomStorageString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName);

        /// <summary>
        /// This method shares dispatch ID 1745027124 with get_CustomStorageString, which pairs the
        /// two as the getter and setter of one property for late-bound callers. By the COM
        /// property-put convention the last parameter, p1, is the value being set. Like strName, it
        /// is passed by reference in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_CustomStorageString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p1);
        
        /// <summary>
        /// lHints is passed by reference in both directions, so its value after the call may differ
        /// from what was passed. The returned element comes back as an interface pointer, which the
        /// runtime wraps in a managed object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Galtarix.DBLiteOpt.ACDataElement ExtractSetupACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);
        
        /// <summary>
        /// The shape matches ExtractSetupACDataElement: lHints is again in/out and the result is a
        /// wrapped interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809416)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Galtarix.DBLiteOpt.ACDataElement ExtractRuntimeACDataElement([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lHints);
        
        /// <summary>
        /// This is a read-only 32-bit integer read from the COM object on each access.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027147)]
        int PubBatchDefID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027147)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The batch identifier is exposed as an int, and BatchGUID separately gives a string
        /// identifier.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027146)]
        int BatchId {
            [System.Runtime.InteropServices.DispIdAttribute(1745027146)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The folder path is returned as a string. strModuleID is in/out by reference, so the COM
        /// object may overwrite the caller's copy.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809425)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string CustomPublishedDataFolder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strModuleID);

        /// <summary>
        /// The result is another Batch interface that wraps the returned COM object. strBatchName
        /// is optional and in/out, so a name supplied by the caller may come back changed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName);
        
        /// <summary>
        /// Compared with BatchClose, this call takes a module ID string and a new state, but no
        /// queue, error code or error text.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchCloseWithModuleID([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strModuleID, [System.Runtime.InteropServices.InAttribute()] KfxDbState eNewState);
        
        /// <summary>
        /// strBatchClassName is required. strBatchName is optional with no default, so omitting it
        /// sends null. Unlike ChildBatchCreate, the name is passed by value and never written back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreateWithBatchClass([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName);

        /// <summary>
        /// The property is set-only: C# code can assign a short to it but cannot read it back
        /// through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027201)]
        short Reserved01 {
            [System.Runtime.InteropServices.DispIdAttribute(1745027201)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// This is a read-only string; it is separate from StationID, with its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027204)]
        string ScanStationID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027204)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This is a read-only string converted from a BSTR on each read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027203)]
        string ScanUser {
            [System.Runtime.InteropServices.DispIdAttribute(1745027203)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The value is marshaled as VARIANT_BOOL, and each read asks the COM object again.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027202)]
        bool HasError {
            [System.Runtime.InteropServices.DispIdAttribute(1745027202)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// This string getter takes no argument, so it yields one value rather than a value per
        /// field name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027205)]
        string BatchFieldValue {
            [System.Runtime.InteropServices.DispIdAttribute(1745027205)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This adds an optional strGUID to ChildBatchCreateWithBatchClass. Each optional string
        /// that is left out arrives at the COM object as null, and all arguments are passed by
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809482)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreateWithBatchClass2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchClassName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);
        
        /// <summary>
        /// This identifier is returned as a string, not as a System.Guid, so parsing it is up to
        /// the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027206)]
        string BatchGUID {
            [System.Runtime.InteropServices.DispIdAttribute(1745027206)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The passing modes differ between the two parameters. strBatchName is by reference and
        /// may be written back, while strGUID is by value. Both are optional, and an omitted
        /// strGUID is sent as null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809483)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        Batch ChildBatchCreate2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strBatchName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strGUID);
        
        /// <summary>
        /// The call takes no arguments and returns nothing. As with the rest of the interface, a
        /// failing HRESULT raises an exception in the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809487)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BatchRecall();
    }
}
