/*
 * Declares managed bindings for a COM component: one interface and four coclass wrappers whose
 * members have no managed bodies, so the runtime's COM interop layer forwards each call to the
 * native object named by the Guid attributes. Strings cross as BSTRs, object parameters as
 * VARIANTs, and returned objects as COM interface pointers. The login interface hands out a
 * RuntimeSession through a property, and RuntimeSessionClass returns Batch and collection
 * interfaces. The collection classes can be walked with foreach because their hidden DispId(-4)
 * member is marshaled into a managed IEnumerator.
 */
namespace Galtarix.DBLite
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// No InterfaceType is given, so this ComImport interface is treated as dual and calls bind
    /// through the vtable. Members must stay in their declared order, because moving or inserting
    /// one shifts every later slot and makes calls land on the wrong native method.
    /// </summary>
    [Guid("82DCC05C-7A4C-4548-8326-CEFA7A63D501"), TypeLibType(TypeLibTypeFlags.FHidden), ComImport]
    public interface Login___v1
    {
        /// <summary>
        /// Both strings default to empty, so Login() can be called with no arguments.
        /// </summary>
        [DispId(1610809351), MethodImpl(MethodImplOptions.InternalCall)]
        void Login([In, MarshalAs(UnmanagedType.BStr)] string strRes1 = "", [In, MarshalAs(UnmanagedType.BStr)] string strRes2 = "");
        [DispId(1745027076)]
        RuntimeSession RuntimeSession { [DispId(1745027076), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Only strUniqueID is required; when the others are omitted, bShowDlg is true and the user
        /// ID and password are empty strings.
        /// </summary>
        [DispId(1610809352), MethodImpl(MethodImplOptions.InternalCall)]
        void ValidateUser([In, MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In] bool bShowDlg = true, [In, MarshalAs(UnmanagedType.BStr)] string strUserID = "", [In, MarshalAs(UnmanagedType.BStr)] string strPwd = "");
        [DispId(1745027075)]
        int ProcessID { [DispId(1745027075), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1745027073)]
        string ApplicationName
        {
            [DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }
        [DispId(1745027072)]
        string Version
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027072)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027072), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }
        /// <summary>
        /// Every parameter is In/Out by ref, so the native side may overwrite each caller variable,
        /// and callers must pass assignable variables rather than literals; bRaise defaults to
        /// true.
        /// </summary>
        [DispId(1610809353), MethodImpl(MethodImplOptions.InternalCall)]
        void LogError([In, Out] ref int lErrCode1, [In, Out] ref int lErrCode2, [In, Out] ref int lErrCode3, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strSource, [In, Out] ref int lLineNum, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strDesc, [In, Out, Optional, DefaultParameterValue(true)] ref bool bRaise);
        /// <summary>
        /// This property is exposed as separate get_/set_ methods that share one DispId instead of
        /// a C# property, and the setter takes its bool by ref, so it needs a variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027083)]
        bool get_EnableSecurityBoost();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027083)]
        void set_EnableSecurityBoost([In, Out] ref bool p0);
        [DispId(1610809359), MethodImpl(MethodImplOptions.InternalCall)]
        void Logout();
    }

    /// <summary>
    /// Because the class is ComImport with ClassInterfaceType.None, constructing it creates the
    /// native object from the Guid CLSID, and its members are reached through the interfaces it
    /// implements. ComConversionLoss marks that the importer could not carry over some type
    /// information.
    /// </summary>
    [Guid("C49DF784-F12D-11D3-A41D-009027253C28"), ComImport, ClassInterface(ClassInterfaceType.None), ComConversionLoss]
    public class ProcessCollectionClass : _ProcessCollection, IEnumerable, ProcessCollection
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
        public virtual extern void Refresh();
        /// <summary>
        /// Add returns a VARIANT surfaced as object, and Remove accepts its argument as a VARIANT.
        /// Any value convertible to a VARIANT compiles here, and the native side decides what it
        /// matches.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809349)] [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Add([In, MarshalAs(UnmanagedType.Interface)] Process oProcess);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)]
        public virtual extern void Remove([In, MarshalAs(UnmanagedType.Struct)] object vntIndexKey);
        /// <summary>
        /// DispId(-4) is the standard new-enum member. EnumeratorToEnumVariantMarshaler wraps the
        /// native IEnumVARIANT as an IEnumerator, which is what lets foreach iterate the
        /// collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    [Guid("C49DF77E-F12D-11D3-A41D-009027253C28"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class PublishedBatchClassClass : _PublishedBatchClass, PublishedBatchClass
    {
        /// <summary>
        /// Name is split into get_/set_ methods that share one DispId, and the setter takes the
        /// BSTR by ref, so callers pass a string variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027075)] [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Name();
        [DispId(1745027075), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Name([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
    }

    [Guid("C49DF780-F12D-11D3-A41D-009027253C28"), ComImport, ClassInterface(ClassInterfaceType.None)]
    public class PublishedBatchClassCollectionClass : _PublishedBatchClassCollection, IEnumerable, PublishedBatchClassCollection
    {
        /// <summary>
        /// bUserFilter is by ref with a default of true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809349)]
        public virtual extern void Refresh([In, Out, Optional, DefaultParameterValue(true)] ref bool bUserFilter);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)] [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Add([In, MarshalAs(UnmanagedType.Interface)] PublishedBatchClass oBatch);
        /// <summary>
        /// Unlike ProcessCollectionClass.Remove, this Remove takes the key by ref, so the caller's
        /// variable may be changed by the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809352)]
        public virtual extern void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        /// <summary>
        /// Same new-enum binding as ProcessCollectionClass, giving foreach support over the native
        /// collection.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    [Guid("C49DF786-F12D-11D3-A41D-009027253C28"), ComConversionLoss, ComSourceInterfaces("Galtarix.DBLite.__RuntimeSession\0\0"), ClassInterface(ClassInterfaceType.None), ComImport]
    public partial class RuntimeSessionClass : _RuntimeSession, RuntimeSession, __RuntimeSession_Event
    {
        /// <summary>
        /// Every argument is optional. Both enums default to their zero value, lProcessID to 0 and
        /// bUserFilter to true, so get_BatchCollection() with no arguments sends exactly those
        /// values.
        /// </summary>
        [DispId(1745027074), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern BatchCollection get_BatchCollection([In, Optional, DefaultParameterValue(default(KfxDbFilter))] KfxDbFilter eFilterOptions, [In, Optional, DefaultParameterValue(0)] int lProcessID, [In, Optional, DefaultParameterValue(default(KfxDbState))] KfxDbState eStates, [In, Optional, DefaultParameterValue(true)] bool bUserFilter);
        /// <summary>
        /// The returned Batch is a COM interface pointer; the class name, batch name and process ID
        /// are passed by value.
        /// </summary>
        [DispId(1610809359), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch BatchCreate([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In] int lProcessID);
        /// <summary>
        /// All three arguments are In/Out by ref, so the requesting process ID and both filter
        /// values the caller passes in may come back changed after the call.
        /// </summary>
        [DispId(1610809360), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch NextBatchGet([In, Out] ref int lRequestingProcessId, [In, Out, Optional, DefaultParameterValue((KfxDbFilter)7)] ref KfxDbFilter eFilterOptions, [In, Out, Optional, DefaultParameterValue(KfxDbState.KfxDbBatchReady)] ref KfxDbState eStates);
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(1610809361), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool KfxLogging([In] bool bEnabled, [In, MarshalAs(UnmanagedType.BStr)] string strOptions);
        /// <summary>
        /// ProcessID is another get_/set_ pair under one DispId, and the setter takes its int by
        /// ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027095)]
        public virtual extern int get_ProcessID();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027095)]
        public virtual extern void set_ProcessID([In, Out] ref int p0);
        /// <summary>
        /// strModuleID is passed by ref, so the native side can rewrite it as well as returning a
        /// separate BSTR result.
        /// </summary>
        [DispId(1610809383), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string CustomDataFolder([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strModuleID);
        [DispId(1610809384), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void LogMonitoringMessage([In, MarshalAs(UnmanagedType.BStr)] string Message);
        /// <summary>
        /// Returns a bool from the native side; the XML filter travels as a single BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809391)]
        public virtual extern bool SetBatchFilter([In, MarshalAs(UnmanagedType.BStr)] string strFilterStringXML);
        /// <summary>
        /// Takes no arguments, unlike NextBatchGet, which receives process and filter values from
        /// the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809392)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch NextBatchFilteredGet();
        /// <summary>
        /// Takes only bUserFilter, which defaults to true.
        /// </summary>
        [DispId(1745027115), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern BatchCollection get_BatchCollectionFiltered([In, Optional, DefaultParameterValue(true)] bool bUserFilter);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027114)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern BatchFieldNamesCollection get_BatchFieldNamesCollection([In, Optional, DefaultParameterValue(true)] bool bUserFilter);
        /// <summary>
        /// Takes the batch field name as a BSTR and returns a values collection as an interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027113)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern BatchFieldValuesCollection get_BatchFieldValuesCollection([In, MarshalAs(UnmanagedType.BStr)] string strBatchFieldName);
        [DispId(1610809397), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CanFilterOnBatchField();
        /// <summary>
        /// Same as BatchCreate with an extra strGUID string passed before the process ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809401)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch BatchCreate2([In, MarshalAs(UnmanagedType.BStr)] string strBatchClassName, [In, MarshalAs(UnmanagedType.BStr)] string strBatchName, [In, MarshalAs(UnmanagedType.BStr)] string strGUID, [In] int lProcessID);
        /// <summary>
        /// Both IDs are passed by value, so unlike NextBatchGet this call cannot change the
        /// caller's variables.
        /// </summary>
        [DispId(1610809406), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Batch BatchOpen([In] int lBatchID, [In] int lRequestingProcessId);
    }
}
