/*
 * Declares the COM runtime session through which .NET code lists, creates, opens and claims
 * batches, sets batch filters and sends log messages. Every member is an InternalCall forwarded to
 * the unmanaged session object. Property accessors appear as get_/set_ methods that share a
 * DispId. Because this is a dual interface, its members map to vtable slots in declaration order,
 * so that order must be preserved.
 */
namespace Galtarix.DBLite {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ComConversionLoss, Guid("12B03468-AD0F-423A-AA7B-59C7D7A13D46"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public partial interface _RuntimeSession {
        /// <summary>
        /// If arguments are omitted, the defaults shown apply: zero for the filter, process ID and
        /// state, and true for bUserFilter.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x68030002), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        BatchCollection get_BatchCollection([In] KfxDbFilter eFilterOptions = 0, [In] int lProcessID = 0, [In] KfxDbState eStates = 0, [In] bool bUserFilter = true);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall)]
        Batch BatchCreate([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);
        /// <summary>
        /// All three arguments are by ref, so lRequestingProcessId needs a variable and the session
        /// may overwrite any of them; omitted filter and state arguments take the defaults given in
        /// the attributes.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
        Batch NextBatchGet([In, Out] ref int lRequestingProcessId, [In, Out, Optional, DefaultParameterValue((KfxDbFilter)7)] ref KfxDbFilter eFilterOptions, [Optional, Out, In, DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
        bool KfxLogging([In] bool bEnabled, [In, MarshalAs(UnmanagedType.BStr)] string strOptions);
        [DispId(0x68030017), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        int get_ProcessID();
        /// <summary>
        /// Shares get_ProcessID's DispId, so the two methods form one ProcessID property; the
        /// setter receives its value by reference.
        /// </summary>
        [DispId(0x68030017), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_ProcessID([In, Out] ref int p0);
        /// <summary>
        /// strModuleID is an in/out BSTR, so the callee may replace the caller's string as well as
        /// returning the folder string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x60030027), MethodImpl(MethodImplOptions.InternalCall)]
        string CustomDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall)]
        void LogMonitoringMessage([In, MarshalAs(UnmanagedType.BStr)] string Message);
        [DispId(0x6003002f), MethodImpl(MethodImplOptions.InternalCall)]
        bool SetBatchFilter([In, MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030030), MethodImpl(MethodImplOptions.InternalCall)]
        Batch NextBatchFilteredGet();
        /// <summary>
        /// When called without an argument, bUserFilter is true, the same default used by
        /// get_BatchCollection.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6803002b), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        BatchCollection get_BatchCollectionFiltered([In] bool bUserFilter = true);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6803002a), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        BatchFieldNamesCollection get_BatchFieldNamesCollection([In] bool bUserFilter = true);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x68030029), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        BatchFieldValuesCollection get_BatchFieldValuesCollection([In, MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);
        [DispId(0x60030035), MethodImpl(MethodImplOptions.InternalCall)]
        bool CanFilterOnBatchField();
        /// <summary>
        /// Takes the same arguments as BatchCreate plus an extra strGUID string, which is passed as
        /// a BSTR before the process ID.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030039), MethodImpl(MethodImplOptions.InternalCall)]
        Batch BatchCreate2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In, MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003003e), MethodImpl(MethodImplOptions.InternalCall)]
        Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
