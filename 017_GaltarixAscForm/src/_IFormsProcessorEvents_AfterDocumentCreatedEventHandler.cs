/*
 * Delegate form of AfterDocumentCreated, hidden from COM; Process fires it for each document it
 * reaches, including completed ones, which it then skips without identifying or saving them.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_AfterDocumentCreatedEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] int Difference, [System.Runtime.InteropServices.In] bool Completed, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
