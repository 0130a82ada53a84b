/*
 * Declares the managed view of a COM session object whose members create, open and fetch batches,
 * return batch, process and batch-class collections, expose station, user and install strings, and
 * control logging and batch filtering. Each call passes through the runtime's COM interop layer to
 * whatever object implements this IID. Strings cross as BSTRs and object results come back as
 * interface pointers. Nothing here holds logic, so all behavior comes from the COM object.
 */
namespace Galtarix.DBLite
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// With no InterfaceType attribute the runtime treats this as a dual interface, so early-bound
    /// calls use vtable slots in declaration order. Adding, removing or reordering members shifts
    /// every later slot and sends calls to the wrong function, while the DispId values serve
    /// late-bound IDispatch callers.
    /// </summary>
    [ComImport, ComConversionLoss, Guid("C49DF785-F12D-11D3-A41D-009027253C28"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface RuntimeSession___v0
    {
        /// <summary>
        /// Declared as a method rather than a property setter because the value is passed by
        /// reference, so the COM side may write back into the caller's string.
        /// </summary>
        [DispId(0x68030007)]
        void set_ImportExportLog([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strImportExportLog);

        /// <summary>
        /// The default of true is recorded in metadata for callers that omit the argument; because
        /// it is ref, the caller's variable may hold a new value afterwards.
        /// </summary>
        [DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PublishedBatchClassCollection get_PublishedBatchClassCollection([In, Out, Optional, DefaultParameterValue(true)] ref bool bUserFilter);

        /// <summary>
        /// Every parameter has a default, so a bare call passes zero for both enums and the process
        /// id, and true for the user filter.
        /// </summary>
        [DispId(0x68030002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] KfxDbState eStates = 0, [In] bool bUserFilter = true);

        [DispId(0x68030001)]
        ProcessCollection ProcessCollection { [DispId(0x68030001)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x6003000F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);
        /// <summary>
        /// All three arguments are in/out, so the requesting process id, filter and state variables
        /// can differ after the call from what was passed in.
        /// </summary>
        [DispId(0x60030010)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchGet([In, Out] ref int lRequestingProcessId, [In, Out, Optional, DefaultParameterValue((KfxDbFilter) 7)] ref KfxDbFilter eFilterOptions, [In, Out, Optional, DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);
        [DispId(0x60030011), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        bool KfxLogging([In] bool bEnabled, [In, MarshalAs(UnmanagedType.BStr)] string strOptions);

        [DispId(0x68030000)]
        bool ScanEnabled { [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x68030000)] get; }

        [DispId(0x68030015)]
        string InstallPath { [DispId(0x68030015)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x68030014)]
        string StationID { [DispId(0x68030014)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x68030013)]
        string UserID { [DispId(0x68030013)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x68030012)]
        string UserName { [DispId(0x68030012)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x68030016)]
        short ServicePackVersion { [DispId(0x68030016)] get; }

        /// <summary>
        /// This and set_ProcessID share one DispId, so together they form a single COM property
        /// that is read and written through two methods.
        /// </summary>
        [DispId(0x68030017)]
        int get_ProcessID();
        [DispId(0x68030017)]
        void set_ProcessID([In, Out] ref int lProcessID);

        [DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        [DispId(0x60030028)]
        void LogMonitoringMessage([In, MarshalAs(UnmanagedType.BStr)] string Message);
        [DispId(0x6003002F)]
        bool SetBatchFilter([In, MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);
        [DispId(0x60030030)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchFilteredGet();
        [DispId(0x6803002B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);
        [DispId(0x6803002A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);
        [DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldValuesCollection get_BatchFieldValuesCollection([In, MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);
        [DispId(0x60030035)]
        bool CanFilterOnBatchField();
        /// <summary>
        /// Takes the same arguments as BatchCreate plus a GUID string, which is marshalled as a
        /// BSTR like the two names.
        /// </summary>
        [DispId(0x60030039)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In, MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);
        [DispId(0x6003003E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
