// The simple properties of the current interface, as its latest superseded version Galtarix.DBLite.Interop.RuntimeSession___v2 declares them.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace Galtarix.DBLite
{
    public partial interface _RuntimeSession
    {
        /// <summary>
        /// The value is marshaled as a COM interface pointer and handed back typed as the
        /// ProcessCollection coclass interface. The DispId is written on both the property and its
        /// getter, and the two must agree.
        /// </summary>
        [DispId(1745027073)]
        ProcessCollection ProcessCollection { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1745027073)] get; }
        /// <summary>
        /// TypeLibFunc FHidden hides this getter from type library browsers, but it can still be
        /// called.
        /// </summary>
        [DispId(1745027072)]
        bool ScanEnabled { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }
        [DispId(1745027093)]
        string InstallPath { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027093)] get; }
        /// <summary>
        /// StationID, UserID and UserName each arrive as a BSTR that becomes a managed string.
        /// </summary>
        [DispId(1745027092)]
        string StationID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027092)] get; }
        [DispId(1745027091)]
        string UserID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027091)] get; }
        [DispId(1745027090)]
        string UserName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027090)] get; }
        /// <summary>
        /// This is a 16-bit short, so values above 32767 cannot be represented.
        /// </summary>
        [DispId(1745027094)]
        short ServicePackVersion { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027094)] get; }
    }
}

namespace Galtarix.DBLite
{
    public partial class RuntimeSessionClass
    {
        /// <summary>
        /// RuntimeSessionClass restates each property as extern, with the same DispIds, marshaling
        /// and hidden flag. A change to _RuntimeSession has to be repeated here.
        /// </summary>
        [DispId(1745027073)]
        public virtual extern ProcessCollection ProcessCollection { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1745027073)] get; }
        /// <summary>
        /// The FHidden flag is kept here exactly as on the interface.
        /// </summary>
        [DispId(1745027072)]
        public virtual extern bool ScanEnabled { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027072)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }
        [DispId(1745027093)]
        public virtual extern string InstallPath { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027093)] get; }
        [DispId(1745027092)]
        public virtual extern string StationID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027092)] get; }
        [DispId(1745027091)]
        public virtual extern string UserID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027091)] get; }
        [DispId(1745027090)]
        public virtual extern string UserName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(1745027090)] get; }
        [DispId(1745027094)]
        public virtual extern short ServicePackVersion { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027094)] get; }
    }
}
