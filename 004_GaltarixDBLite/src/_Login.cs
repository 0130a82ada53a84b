/*
 * Declares a COM login interface whose InternalCall members the runtime forwards through COM. It
 * covers login and logout, user validation, error logging, and one boolean property exposed as a
 * getter and setter that share a DispId.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("1436CAA4-EA03-4DEC-BF75-490B7271147C")]
	[ComImport()]
	public interface _Login
	{
		[DispId(0X60030007)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Login([In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strRes1, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strRes2);
		/// <summary>
		/// Only strUniqueID is required. bShowDlg defaults to true, and the user ID and password
		/// default to empty strings.
		/// </summary>
		[DispId(0X60030008)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ValidateUser([In][MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In][Optional][DefaultParameterValue(true)] bool bShowDlg, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strUserID, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strPwd);
		/// <summary>
		/// Every argument is an in/out reference, so callers pass variables rather than literals
		/// and may find them changed. bRaise defaults to true.
		/// </summary>
		[DispId(0X60030009)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LogError([In][Out] ref int lErrCode1, [In][Out] ref int lErrCode2, [In][Out] ref int lErrCode3, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strSource, [In][Out] ref int lLineNum, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strDesc, [In][Out][Optional][DefaultParameterValue(true)] ref bool bRaise);
		[DispId(0x6803000B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_EnableSecurityBoost();
		/// <summary>
		/// The setter receives its value by reference, unlike a plain property setter.
		/// </summary>
		[DispId(0x6803000B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_EnableSecurityBoost([In][Out] ref bool p0);
		[DispId(0X6003000F)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Logout();
	}
}
