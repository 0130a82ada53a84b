/*
 * Declares a second COM-imported session interface whose members, marshalling attributes and
 * DispIds match RuntimeSession___v0 one for one, differing in its GUID and the order of some
 * attributes. A cast of a COM object to this type succeeds only if the object answers
 * QueryInterface for this IID, independent of whether it supports the other interface. Batch and
 * collection results come back as interface pointers wrapped by the runtime.
 */
namespace Galtarix.DBLite
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComConversionLoss marks that some type information was not carried into this declaration.
    /// The GUID is the identity used for interface lookup, so changing it breaks binding to the COM
    /// object.
    /// </summary>
    [ComImport, Guid("967CF401-C63F-11D4-BFCE-00A0C9256996"), ComConversionLoss, TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface RuntimeSession___v1
    {
        [DispId(0x68030007)]
        void set_ImportExportLog([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strImportExportLog);

        [DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PublishedBatchClassCollection get_PublishedBatchClassCollection([In, Out, Optional, DefaultParameterValue(true)] ref bool bUserFilter);

        /// <summary>
        /// Enum defaults of 0 are raw zero values, which need not correspond to any named member of
        /// those enums.
        /// </summary>
        [DispId(0x68030002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] KfxDbState eStates = 0, [In] bool bUserFilter = true);

        [DispId(0x68030001)]
        ProcessCollection ProcessCollection { [DispId(0x68030001)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The returned Batch is a COM object held through a runtime callable wrapper, so its
        /// lifetime follows that wrapper.
        /// </summary>
        [DispId(0x6003000F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);
        [DispId(0x60030010)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchGet([In, Out] ref int lRequestingProcessId, [In, Out, Optional, DefaultParameterValue((KfxDbFilter) 7)] ref KfxDbFilter eFilterOptions, [In, Out, Optional, DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);
        /// <summary>
        /// FHidden only hides the member from type-library browsers; it stays callable, and the
        /// bool result is whatever the COM object reports.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x60030011)]
        bool KfxLogging([In] bool bEnabled, [In, MarshalAs(UnmanagedType.BStr)] string strOptions);

        [DispId(0x68030000)]
        bool ScanEnabled { [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x68030000)] get; }

        /// <summary>
        /// Each read-only string property returns a BSTR that the marshaller copies into a managed
        /// string and then frees.
        /// </summary>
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

        [DispId(0x68030017)]
        int get_ProcessID();
        [DispId(0x68030017)]
        void set_ProcessID([In, Out] ref int lProcessID);

        /// <summary>
        /// The module id is passed by reference as a BSTR, so the COM side can replace it, and the
        /// returned folder path is a separate BSTR.
        /// </summary>
        [DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        [DispId(0x60030028)]
        void LogMonitoringMessage([In, MarshalAs(UnmanagedType.BStr)] string Message);
        /// <summary>
        /// Takes the whole filter as one BSTR of text and returns the COM object's bool result.
        /// </summary>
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
        [DispId(0x60030039)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In, MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);
        /// <summary>
        /// Opens an existing batch by numeric id for a requesting process, with no class or name
        /// strings involved.
        /// </summary>
        [DispId(0x6003003E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
