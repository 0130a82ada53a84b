/*
 * Declares a second COM interface with the same members, in the same order and with the same
 * DispIds, as RuntimeSession___v2, but under a different Guid. Casting a COM object to it succeeds
 * only if that object answers this Guid, which is separate from whether it answers the other one.
 * Calls pass straight through InternalCall stubs, with BSTR strings and interface-pointer results.
 * Attribute order within each member differs from the other interface and has no effect on
 * marshalling.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.VBA.Interop;
using Galtarix.DBLiteOpt.Interop;

namespace Galtarix.DBLite
{
    /// <summary>
    /// The Guid is the identity the runtime queries for, so changing it makes casts fail even when
    /// the members still match.
    /// </summary>
    [Guid("9B589C45-C6EE-420F-B3A5-A186934A4950")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComConversionLoss]
    public interface RuntimeSession___v3
    {
        /// <summary>
        /// The ref BSTR is marshalled both ways, so the callee may replace the caller's string.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027079)]
        void set_ImportExportLog([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// The optional ref bUserFilter may be left out only because this is a COM-imported
        /// interface, and true is then supplied.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PublishedBatchClassCollection get_PublishedBatchClassCollection([Optional][DefaultParameterValue(true)][Out][In] ref bool bUserFilter);

        /// <summary>
        /// The defaults (zero enum values, process ID 0, bUserFilter true) are copied into callers
        /// at compile time.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = default(KfxDbFilter), [In] int lProcessID = 0, [In] KfxDbState eStates = default(KfxDbState), [In] bool bUserFilter = true);

        /// <summary>
        /// The wrapper returned here keeps the COM object alive until the wrapper is released.
        /// </summary>
        [DispId(1745027073)]
        ProcessCollection ProcessCollection { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027073)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

        /// <summary>
        /// The three in/out refs let the object overwrite the caller's variables. The omitted
        /// filter and state fall back to enum value 7 and KfxDbBatchReady.
        /// </summary>
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchGet([In][Out] ref int lRequestingProcessId, [Optional][In][DefaultParameterValue((KfxDbFilter)7)][Out] ref KfxDbFilter eFilterOptions, [Optional][Out][DefaultParameterValue(KfxDbState.KfxDbBatchReady)][In] ref KfxDbState eStates);

        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool KfxLogging([In] bool bEnabled, [In][MarshalAs(UnmanagedType.BStr)] string strOptions);

        [DispId(1745027072)]
        bool ScanEnabled { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(1745027072)] get; }

        [DispId(1745027093)]
        string InstallPath { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027093)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027092)]
        string StationID { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027092)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027091)]
        string UserID { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027091)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027090)]
        string UserName { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027090)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// The blank line does not detach the attribute, which still applies to ServicePackVersion.
        /// </summary>
        [DispId(1745027094)]

        short ServicePackVersion { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027094)] get; }

        /// <summary>
        /// This getter and set_ProcessID below share one DispId and so form one ProcessID property.
        /// Declaring them as separate methods keeps their two vtable slots in order.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        int get_ProcessID();
        /// <summary>
        /// A literal cannot be passed here because the value goes by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        [SpecialName]
        void set_ProcessID([In][Out] ref int p0);

        /// <summary>
        /// The module ID is in/out, so callers should expect it may differ after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809384)]
        void LogMonitoringMessage([In][MarshalAs(UnmanagedType.BStr)] string Message);

        /// <summary>
        /// The bool is the method's own result, and a failing HRESULT still throws a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        bool SetBatchFilter([In][MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

        /// <summary>
        /// Needs no arguments and reports nothing back through parameters.
        /// </summary>
        [DispId(1610809392)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchFilteredGet();
        /// <summary>
        /// This and the next two getters are SpecialName methods because they take parameters,
        /// which a C# property cannot declare.
        /// </summary>
        [DispId(1745027115)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027113)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldValuesCollection get_BatchFieldValuesCollection([In][MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);
        [DispId(1610809397)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CanFilterOnBatchField();
        /// <summary>
        /// Adds a strGUID string to BatchCreate's arguments and occupies its own later vtable slot,
        /// so it must stay after CanFilterOnBatchField.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809401)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

        /// <summary>
        /// Both IDs are passed by value, so the caller's variables stay unchanged.
        /// </summary>
        [DispId(1610809406)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
