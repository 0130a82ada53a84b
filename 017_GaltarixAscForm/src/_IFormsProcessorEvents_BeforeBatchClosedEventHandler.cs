/*
 * Delegate form of BeforeBatchClosed, hidden from COM; Process calls it only when its document
 * loop ends without a suspension.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_BeforeBatchClosedEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
