/*
 * Declares a COM interface, keyed by its Guid, through which managed code drives a session object.
 * Through it the code reads session details such as install path, station, user and process ID,
 * creates, opens and fetches batches, and gets batch, process and batch-field collections. Every
 * member is an InternalCall stub, so the runtime forwards each call to the COM object and marshals
 * strings as BSTRs and returned objects as interface pointers. A failing HRESULT from any member
 * surfaces as a COMException, apart from any bool the member itself returns.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.VBA.Interop;
using Galtarix.DBLiteOpt.Interop;


namespace Galtarix.DBLite
{
    /// <summary>
    /// No InterfaceType is given, so the runtime treats this as a dual interface whose declaration
    /// order must match the COM vtable. Adding, removing or reordering members shifts later calls
    /// onto the wrong slots.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComConversionLoss]
    [Guid("D8818805-E536-4752-8FC9-C4F1F577CA04")]
    [ComImport]
    public interface RuntimeSession___v2
    {
        /// <summary>
        /// Written as a SpecialName set_ method rather than a C# setter because the value goes by
        /// ref. The BSTR is marshalled in and back out, so the caller's variable can come back
        /// changed.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027079)]
        void set_ImportExportLog([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// A parameterized property getter exposed as a method. C# lets callers omit the optional
        /// ref bUserFilter only because the interface is COM-imported, and true is then sent.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PublishedBatchClassCollection get_PublishedBatchClassCollection([Optional][DefaultParameterValue(true)][In][Out] ref bool bUserFilter);

        /// <summary>
        /// These are ordinary optional parameters, so omitted arguments are compiled into each
        /// caller as the zero enum value, process ID 0 and true. Changing a default here reaches
        /// callers only after they recompile.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = default(KfxDbFilter), [In] int lProcessID = 0, [In] KfxDbState eStates = default(KfxDbState), [In] bool bUserFilter = true);

        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper that holds a COM
        /// reference until it is released.
        /// </summary>
        [DispId(1745027073)]
        ProcessCollection ProcessCollection { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1745027073)] get; }

        /// <summary>
        /// The process ID goes by value here, whereas NextBatchGet takes its process ID by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);

        /// <summary>
        /// All three parameters are in/out refs, so the object may rewrite the caller's process ID,
        /// filter and state variables. When the last two are omitted, the filter is sent as enum
        /// value 7 and the state as KfxDbBatchReady.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchGet([In][Out] ref int lRequestingProcessId, [Optional][DefaultParameterValue((KfxDbFilter)7)][In][Out] ref KfxDbFilter eFilterOptions, [Optional][DefaultParameterValue(KfxDbState.KfxDbBatchReady)][In][Out] ref KfxDbState eStates);

        /// <summary>
        /// Hidden from type-library browsers, as is the ScanEnabled getter below.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809361)]
        bool KfxLogging([In] bool bEnabled, [In][MarshalAs(UnmanagedType.BStr)] string strOptions);

        [DispId(1745027072)]
        bool ScanEnabled { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }

        [DispId(1745027093)]
        string InstallPath { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027093)] get; }

        [DispId(1745027092)]
        string StationID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027092)] get; }

        [DispId(1745027091)]
        string UserID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027091)] get; }

        [DispId(1745027090)]
        string UserName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027090)] get; }

        [DispId(1745027094)]
        short ServicePackVersion { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027094)] get; }

        /// <summary>
        /// The getter and setter share one DispId, which pairs them as a single ProcessID property
        /// for late-bound callers.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        int get_ProcessID();

        /// <summary>
        /// The value is taken by ref, so callers must pass a variable rather than a literal.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027095)]
        void set_ProcessID([In][Out] ref int p0);

        /// <summary>
        /// Both strModuleID and the return value are BSTRs, and strModuleID may also come back
        /// changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string CustomDataFolder([In][Out][MarshalAs(UnmanagedType.BStr)] ref string strModuleID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809384)]
        void LogMonitoringMessage([In][MarshalAs(UnmanagedType.BStr)] string Message);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        bool SetBatchFilter([In][MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);

        /// <summary>
        /// Takes no arguments, so unlike NextBatchGet it neither receives nor writes back a process
        /// ID, filter or state.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809392)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch NextBatchFilteredGet();
        /// <summary>
        /// Like get_BatchCollection, these parameterized getters take bUserFilter by value with a
        /// default of true.
        /// </summary>
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027115)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027113)]
        [return: MarshalAs(UnmanagedType.Interface)]
        BatchFieldValuesCollection get_BatchFieldValuesCollection([In][MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809397)]
        bool CanFilterOnBatchField();

        /// <summary>
        /// Takes the same arguments as BatchCreate plus a strGUID BSTR. It keeps its own later
        /// vtable slot, so it cannot be moved up beside BatchCreate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809401)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchCreate2([In][MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In][MarshalAs(UnmanagedType.BStr)] string strBatchName, [In][MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);

        /// <summary>
        /// Both IDs go by value, so nothing is written back to the caller, unlike with
        /// NextBatchGet.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
