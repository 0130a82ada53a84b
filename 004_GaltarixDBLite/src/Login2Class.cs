/*
 * Declares a creatable COM class with calls to log in and out, validate a user and log errors,
 * plus several boolean options. The class is ComImport, so constructing it with new asks COM to
 * create the object registered under its Guid, and each extern method is forwarded to that object
 * with no managed body. Each boolean option is a pair of get_/set_ methods that share one DispId.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
	/// <summary>
	/// The listed interfaces must be implemented by the created COM object, since casting to one
	/// performs a QueryInterface and fails with an InvalidCastException if that is refused.
	/// </summary>
	[Guid("9064883A-B066-4F75-A854-D577B3F8ECC8")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	public class Login2Class : _Login2, Login2
	{
		/// <summary>
		/// get_EnableSecurityBoost and set_EnableSecurityBoost share DispId 1745027078 and together
		/// make up one property.
		/// </summary>
		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual bool get_EnableSecurityBoost();

		/// <summary>
		/// Both arguments default to empty strings, which the compiler supplies when they are left
		/// out.
		/// </summary>
		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Login([MarshalAs(UnmanagedType.BStr)] [In] string strRes1 = "", [MarshalAs(UnmanagedType.BStr)] [In] string strRes2 = "");

		/// <summary>
		/// The new value is passed by reference, so the caller must pass a bool variable rather
		/// than a literal.
		/// </summary>
		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual void set_EnableSecurityBoost([In] [Out] ref bool p0);

		/// <summary>
		/// Only strUniqueID is required; leaving the rest out passes true for bShowDlg and empty
		/// strings for the user ID and password.
		/// </summary>
		[DispId(1610809354)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void ValidateUser([MarshalAs(UnmanagedType.BStr)] [In] string strUniqueID, [In] bool bShowDlg = true, [MarshalAs(UnmanagedType.BStr)] [In] string strUserID = "", [MarshalAs(UnmanagedType.BStr)] [In] string strPwd = "");

		/// <summary>
		/// Every argument is passed by reference; bRaise defaults to true through
		/// DefaultParameterValue, so a caller may leave it out, but the other six must be
		/// variables.
		/// </summary>
		[DispId(1610809355)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void LogError([In] [Out] ref int lErrCode1, [In] [Out] ref int lErrCode2, [In] [Out] ref int lErrCode3, [MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string strSource, [In] [Out] ref int lLineNum, [MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string strDesc, [Optional] [DefaultParameterValue(true)] [In] [Out] ref bool bRaise);

		[DispId(1610809356)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Logout();

		/// <summary>
		/// SharedUserProfileModel, EnableReporting and SupportUserChanged follow the same pattern:
		/// each get_/set_ pair is bound to one DispId, and each setter takes its bool by reference.
		/// </summary>
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual bool get_SharedUserProfileModel();

		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual void set_SharedUserProfileModel([In] [Out] ref bool p0);

		[DispId(1745027085)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual void set_EnableReporting([In] [Out] ref bool p0);

		[DispId(1745027085)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual bool get_EnableReporting();

		[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual void set_SupportUserChanged([In] [Out] ref bool p0);

		[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public extern virtual bool get_SupportUserChanged();
	}
}
