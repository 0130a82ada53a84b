/*
 * Delegate form of AfterDocumentRegistered, hidden from COM, carrying the document, a single
 * confidence value and the shared Suspend flag.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_AfterDocumentRegisteredEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
