/*
 * Delegate form of AfterBatchOpened, hidden from COM; setting Suspend makes Process return
 * Suspended before it handles any document.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_AfterBatchOpenedEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
