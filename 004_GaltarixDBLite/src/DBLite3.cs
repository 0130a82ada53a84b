/*
 * Declares two hidden COM interfaces for a login component that carry the members of Login___v0
 * plus user-change, shared-profile and reporting flags. Both have the same members, signatures and
 * dispatch IDs and differ only in GUID, so casting a COM object to one or the other asks it,
 * through QueryInterface, for a distinct interface, and the cast fails when the object does not
 * support that GUID. Each boolean flag is exposed as an explicit get method and a set method
 * taking the value by reference.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    /// <summary>
    /// Dispatch IDs here do not match Login___v0 for the same names: Login is 0x60030009 rather
    /// than 0x60030007, and Version is 0x68030001 rather than 0x68030000, which this interface
    /// gives to SharedUserProfileModel; late-bound callers must use the IDs of the interface they
    /// actually hold.
    /// </summary>
    [Guid("62543103-3BEB-4B40-9932-EFDE7418726E"), TypeLibType(TypeLibTypeFlags.FHidden), ComImport]
    public interface Login2___v0
    {
        // Methods
        [DispId(0x6003000B)]
        void LogError([In, Out] ref int lErrCode1, [In, Out] ref int lErrCode2, [In, Out] ref int lErrCode3, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strSource, [In, Out] ref int lLineNum, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string strDesc, [Optional, DefaultParameterValue(true), In, Out] ref bool bRaise);
        [DispId(0x60030009)]
        void Login([MarshalAs(UnmanagedType.BStr), In] string strRes1  = "", [MarshalAs(UnmanagedType.BStr), In] string strRes2  = "");
        [DispId(0x6003000C)]
        void Logout();
        [DispId(0x6003000A)]
        void ValidateUser([MarshalAs(UnmanagedType.BStr), In] string strUniqueID, [In] bool bShowDlg  = true, [In, MarshalAs(UnmanagedType.BStr)] string strUserID  = "", [In, MarshalAs(UnmanagedType.BStr)] string strPwd  = "");
        /// <summary>
        /// Each get_/set_ pair below shares one dispatch ID, making it the get and put halves of a
        /// single COM property; the setter's ref parameter is marshaled both in and out.
        /// </summary>
        [DispId(0x68030006)]
        bool get_EnableSecurityBoost();
        [DispId(0x6803000E)]
        bool get_SupportUserChanged();
        [DispId(0x68030000)]
        bool get_SharedUserProfileModel();
        [DispId(0x6803000D)]
        bool get_EnableReporting();
        [DispId(0x68030006)]
        void set_EnableSecurityBoost([In, Out] ref bool p0);
        [DispId(0x6803000E)]
        void set_SupportUserChanged([In, Out] ref bool p0);
        [DispId(0x68030000)]
        void set_SharedUserProfileModel([In, Out] ref bool p0);

        [DispId(0x6803000D)]
        void set_EnableReporting([In, Out] ref bool p0);
        // Properties
        [DispId(0x68030004)]
        int ProcessID { get; }
        [DispId(0x68030002)]
        string ApplicationName { [param: In, MarshalAs(UnmanagedType.BStr)] set; [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030001)]
        string Version { [param: In, MarshalAs(UnmanagedType.BStr)] set; [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The session comes back as a COM interface pointer, which interop wraps so it can be
        /// called as RuntimeSession.
        /// </summary>
        [DispId(0x68030005)]
        RuntimeSession RuntimeSession { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Member order and dispatch IDs repeat Login2___v0 exactly, so both interfaces share the same
    /// vtable layout; only the GUID tells them apart, and editing one without the other makes them
    /// diverge.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("F3AF747A-F42F-44A8-B5D6-E3219D72D165")]
    public interface Login2___v1
    {
        // Methods
        [DispId(0x6003000B)]
        void LogError([In, Out] ref int lErrCode1, [In, Out] ref int lErrCode2, [In, Out] ref int lErrCode3, [In, MarshalAs(UnmanagedType.BStr), Out] ref string strSource, [In, Out] ref int lLineNum, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strDesc, [In, Out, Optional, DefaultParameterValue(true)] ref bool bRaise);
        [DispId(0x60030009)]
        void Login([In, MarshalAs(UnmanagedType.BStr)] string strRes1  = "", [In, MarshalAs(UnmanagedType.BStr)] string strRes2  = "");
        [DispId(0x6003000C)]
        void Logout();
        [DispId(0x6003000A)]
        void ValidateUser([In, MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In] bool bShowDlg  = true, [In, MarshalAs(UnmanagedType.BStr)] string strUserID  = "", [In, MarshalAs(UnmanagedType.BStr)] string strPwd  = "");
        [DispId(0x68030006)]
        bool get_EnableSecurityBoost();
        [DispId(0x6803000E)]
        bool get_SupportUserChanged();
        [DispId(0x68030000)]
        bool get_SharedUserProfileModel();
        [DispId(0x6803000D)]
        bool get_EnableReporting();
        [DispId(0x68030006)]
        void set_EnableSecurityBoost([In, Out] ref bool p0);
        [DispId(0x6803000E)]
        void set_SupportUserChanged([In, Out] ref bool p0);
        [DispId(0x68030000)]
        void set_SharedUserProfileModel([In, Out] ref bool p0);
        [DispId(0x6803000D)]
        void set_EnableReporting([In, Out] ref bool p0);
        // Properties
        [DispId(0x68030004)]
        int ProcessID { get; }
        [DispId(0x68030002)]
        string ApplicationName { [param: In, MarshalAs(UnmanagedType.BStr)] set; [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030001)]
        string Version { [param: In, MarshalAs(UnmanagedType.BStr)] set; [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030005)]
        RuntimeSession RuntimeSession { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
