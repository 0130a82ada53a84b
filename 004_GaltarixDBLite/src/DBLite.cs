/*
 * Declares managed bindings for a COM login component: a creatable class whose extern methods the
 * COM runtime supplies, and a hidden interface with the same operations plus session, process,
 * version and application-name properties. Strings cross as BSTRs and each member is identified by
 * a dispatch ID.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    /// <summary>
    /// The GUID is the class ID COM uses to create the object when this class is instantiated;
    /// ClassInterfaceType.None means no class interface is generated, so members are reached only
    /// through the implemented interfaces.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("C49DF797-F12D-11D3-A41D-009027253C28")]
    public class LoginClass : _Login, Login
    {
        // Methods
        [DispId(0x6803000B)]
        public virtual extern bool get_EnableSecurityBoost();
        /// <summary>
        /// Every argument is passed by reference in both directions, so the component can overwrite
        /// the error codes, source, line and description the caller supplied.
        /// </summary>
        [DispId(0x60030009)]
        public virtual extern void LogError([In, Out] ref int lErrCode1, [In, Out] ref int lErrCode2, [In, Out] ref int lErrCode3, [In, MarshalAs(UnmanagedType.BStr), Out] ref string strSource, [In, Out] ref int lLineNum, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strDesc, [Optional, DefaultParameterValue(true), In, Out] ref bool bRaise);
        [DispId(0x60030007)]
        public virtual extern void Login([In, MarshalAs(UnmanagedType.BStr)] string strRes1  = "", [In, MarshalAs(UnmanagedType.BStr)] string strRes2  = "");
        [DispId(0x6003000F)]
        public virtual extern void Logout();
        
        [DispId(0x60030008)]
        public virtual extern void ValidateUser([In, MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In] bool bShowDlg  = true, [In, MarshalAs(UnmanagedType.BStr)] string strUserID  = "", [In, MarshalAs(UnmanagedType.BStr)] string strPwd  = "");
        /// <summary>
        /// Shares dispatch ID 0x6803000B with get_EnableSecurityBoost, so the pair acts as the put
        /// and get halves of one COM property.
        /// </summary>
        [DispId(0x6803000B)]
        public virtual extern void set_EnableSecurityBoost([In, Out] ref bool p0);
    }

    /// <summary>
    /// Hidden from type-library browsers. With no InterfaceType attribute the interface is treated
    /// as dual, so member order here sets the vtable slots used for early-bound calls and must not
    /// change.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("C49DF796-F12D-11D3-A41D-009027253C28")]
    public interface Login___v0
    {
        // Methods
        [DispId(0x6803000B)]
        bool get_EnableSecurityBoost();
        [DispId(0x68030004)]
        RuntimeSession RuntimeSession { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030007)]
        void Login([In, MarshalAs(UnmanagedType.BStr)] string strRes1  = "", [In, MarshalAs(UnmanagedType.BStr)] string strRes2  = "");
        [DispId(0x6803000B)]
        void set_EnableSecurityBoost([In, Out] ref bool p0);

        [DispId(0x60030009)]
        void LogError([In, Out] ref int lErrCode1, [In, Out] ref int lErrCode2, [In, Out] ref int lErrCode3, [In, MarshalAs(UnmanagedType.BStr), Out] ref string strSource, [In, Out] ref int lLineNum, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strDesc, [Optional, In, Out, DefaultParameterValue(true)] ref bool bRaise);
        [DispId(0x60030008)]
        void ValidateUser([In, MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In] bool bShowDlg  = true, [In, MarshalAs(UnmanagedType.BStr)] string strUserID  = "", [In, MarshalAs(UnmanagedType.BStr)] string strPwd  = "");
        [DispId(0x6003000F)]
        void Logout();
        [DispId(0x68030003)]
        int ProcessID { get; }
        [DispId(0x68030000)]
        string Version { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x68030001)]
        string ApplicationName { [param: In, MarshalAs(UnmanagedType.BStr)] set; [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
}
