/*
 * Delegate form of AfterDocumentEnhanced, hidden from COM, taking the document and the shared
 * Suspend flag but no scores.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_AfterDocumentEnhancedEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
