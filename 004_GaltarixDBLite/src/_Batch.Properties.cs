// The simple properties of the current interface, as its latest superseded version Batch___v12 declares them.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace Galtarix.DBLite
{
    public partial interface _Batch
    {
        /// <summary>
        /// This property is read-only, with no setter. The getter is InternalCall, so the runtime
        /// serves it from the COM object under this DispId. The BStr return crosses as a COM BSTR
        /// and arrives as a managed string. The value is text, not a DateTime, so any parsing is
        /// left to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        string LastPublishedDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// The result is a plain 32-bit int. The DispId is the number late-bound callers dispatch
        /// on, and BatchClass repeats it for the same property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        int DocumentCount { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Name and BatchClassName are separate members with their own DispIds. Each is read as a
        /// BSTR and handed back as a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        string Name { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        string BatchClassName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// Like LastPublishedDate, CreateDate comes back as a string rather than as a date type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        string CreateDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// ProcessID is a raw int read from the COM object; the managed side does no checking or
        /// mapping of it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        int ProcessID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// StationID here and ScanStationID further down are distinct properties with distinct
        /// DispIds, so one cannot be read in place of the other.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        string StationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// Priority arrives as an int, and no range is enforced on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        int Priority { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// ExternalBatchID, BatchId and PubBatchDefID are three separate getters, each with its own
        /// DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        int ExternalBatchID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// State is returned as a raw int, not an enum, so callers compare it against numbers
        /// themselves.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        int State { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// ImageDir and OCRDir are read-only BSTR strings; nothing here checks that the paths
        /// exist.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        string ImageDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        string OCRDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// IndexerName("ImageFile") gives this indexer the metadata name ImageFile. COM and other
        /// languages see a parameterized ImageFile property, while C# reads it as batch[lImageID].
        /// The id goes in by value, and the result is a BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [System.Runtime.CompilerServices.IndexerNameAttribute("ImageFile")]
        string this[[System.Runtime.InteropServices.InAttribute()] int lImageID] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// Because the interface is partial, these members and those in its other parts form one
        /// interface. The DispId is what identifies each member to late-bound callers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027147)]
        int PubBatchDefID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// BatchId is a separate getter from ExternalBatchID, with its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027146)]
        int BatchId { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// This property is write-only: there is no getter, so a value can be set but never read
        /// back. It crosses as a 16-bit short.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027201)]
        short Reserved01 { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: System.Runtime.InteropServices.InAttribute()] set; }
        /// <summary>
        /// ScanStationID and ScanUser are both read-only BSTR strings.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027204)]
        string ScanStationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027203)]
        string ScanUser { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// This bool has no MarshalAs, so in COM interop it marshals by default as a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027202)]
        bool HasError { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Unlike the ImageFile indexer, BatchFieldValue takes no argument and returns a single
        /// string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027205)]
        string BatchFieldValue { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// BatchGUID is handed back as a string; nothing here parses it into a Guid.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027206)]
        string BatchGUID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
    }
}

namespace Galtarix.DBLite
{
    public partial class BatchClass
    {
        /// <summary>
        /// BatchClass restates each interface property as public virtual extern, with the same
        /// DispId and marshaling. The InternalCall getters have no managed body and are served by
        /// the runtime's COM interop. Any change to a property on _Batch has to be repeated here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        public virtual extern string LastPublishedDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// This has the same DispId as _Batch.DocumentCount, so calls through the class and through
        /// the interface name the same member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        public virtual extern int DocumentCount { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        public virtual extern string Name { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        public virtual extern string BatchClassName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// The properties are kept in the same order and with the same attributes as on the
        /// interface, so the two lists can be compared line by line.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        public virtual extern string CreateDate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        public virtual extern int ProcessID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        public virtual extern string StationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        public virtual extern int Priority { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        public virtual extern int ExternalBatchID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// As on the interface, State is a raw int with no enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        public virtual extern int State { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        public virtual extern string ImageDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        public virtual extern string OCRDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// The class's indexer repeats IndexerName("ImageFile"), so the class and the interface
        /// expose the same metadata name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [System.Runtime.CompilerServices.IndexerNameAttribute("ImageFile")]
        public virtual extern string this[[System.Runtime.InteropServices.InAttribute()] int lImageID] { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// PubBatchDefID and BatchId keep the same DispIds here as on _Batch.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027147)]
        public virtual extern int PubBatchDefID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027146)]
        public virtual extern int BatchId { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// This setter stays write-only here too, with the [param: In] attribute kept as on the
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027201)]
        public virtual extern short Reserved01 { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: System.Runtime.InteropServices.InAttribute()] set; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027204)]
        public virtual extern string ScanStationID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027203)]
        public virtual extern string ScanUser { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// This bool is left without MarshalAs, as on the interface, so both marshal it the same
        /// way.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027202)]
        public virtual extern bool HasError { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        [System.Runtime.InteropServices.DispIdAttribute(1745027205)]
        public virtual extern string BatchFieldValue { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// BatchGUID is the last member of the list; a property added to _Batch also needs an entry
        /// here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027206)]
        public virtual extern string BatchGUID { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
    }
}
