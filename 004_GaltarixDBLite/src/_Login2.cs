/*
 * Declares a second COM login interface under its own GUID. It repeats the members of _Login in a
 * different order and adds three boolean properties: SharedUserProfileModel, EnableReporting and
 * SupportUserChanged. Each call is InternalCall and forwarded through COM.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace Galtarix.DBLite
{
	[TypeLibType((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden))]
	[Guid("C8BFB34F-022A-478E-8E08-D6D575517969")]
	[ComImport()]
	public interface _Login2
	{
		/// <summary>
		/// DispIds differ from _Login's; for example, Login is 0x60030009 here and 0x60030007
		/// there. Dispatch IDs looked up on one interface therefore cannot be reused on the other.
		/// </summary>
		[DispId(0X60030009)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Login([In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strRes1, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strRes2);
		[DispId(0x68030006)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_EnableSecurityBoost();
		[DispId(0x68030006)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_EnableSecurityBoost([In][Out] ref bool p0);
		[DispId(0X6003000A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ValidateUser([In][MarshalAs(UnmanagedType.BStr)] string strUniqueID, [In][Optional][DefaultParameterValue(true)] bool bShowDlg, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strUserID, [In][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] string strPwd);
		/// <summary>
		/// As in _Login, all seven arguments are in/out references and bRaise defaults to true.
		/// </summary>
		[DispId(0X6003000B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LogError([In][Out] ref int lErrCode1, [In][Out] ref int lErrCode2, [In][Out] ref int lErrCode3, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strSource, [In][Out] ref int lLineNum, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strDesc, [In][Out][Optional][DefaultParameterValue(true)] ref bool bRaise);
		[DispId(0X6003000C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Logout();
		/// <summary>
		/// Each added property pairs a getter and a by-reference setter on one DispId, which is
		/// 0x68030000 for this one.
		/// </summary>
		[DispId(0x68030000)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_SharedUserProfileModel();
		[DispId(0x68030000)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_SharedUserProfileModel([In][Out] ref bool p0);
		/// <summary>
		/// The setter comes before the getter here, and since vtable slots follow declaration
		/// order, this order must be kept.
		/// </summary>
		[DispId(0x6803000D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_EnableReporting([In][Out] ref bool p0);
		[DispId(0x6803000D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_EnableReporting();
		[DispId(0x6803000E)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_SupportUserChanged([In][Out] ref bool p0);
		[DispId(0x6803000E)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_SupportUserChanged();
	}
}
