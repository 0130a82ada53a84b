/*
 * Delegate form of AfterDocumentIdentified, hidden from COM; it runs after the form type and
 * IdentificationConfidence are set, but before the document is marked done and the batch is saved.
 */
namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _IFormsProcessorEvents_AfterDocumentIdentifiedEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] int Difference, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
}
