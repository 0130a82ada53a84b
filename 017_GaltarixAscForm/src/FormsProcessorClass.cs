using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Galtarix.AscForm
{
	/// <summary>
	/// The runtime creates the COM object from this class GUID. In the ComSourceInterfaces string,
	/// each interface name ends with a null character and a second null ends the list.
	/// </summary>
	[System.Runtime.InteropServices.Guid("909AC001-BEF2-11CF-9EB0-00AA0017B76A")]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.ComSourceInterfaces("Galtarix.AscForm._IFormsProcessorEvents\0\0")]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	[System.Runtime.InteropServices.ComImport]
	public class FormsProcessorClass : FormsProcessor, _IFormsProcessorEvents_Event, Galtarix.Ascent.IBatchProcessor
	{
		/// <summary>
		/// These members have no managed body; each call goes to the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610743808)]
		public virtual extern bool ProcessBatch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Session Session, [System.Runtime.InteropServices.In] int BatchID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610743809)]
		public virtual extern bool ProcessNextBatch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Session Session);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1610743810)]
		public virtual extern void MakePDFGenerator();
	}
}
