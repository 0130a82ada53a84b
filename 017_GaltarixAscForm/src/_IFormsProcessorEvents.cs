/*
 * Declares the COM event interface that a forms processor calls back on, bound through IUnknown
 * rather than through dispatch. Every method ends with an in/out Suspend flag. The processor's
 * Process passes one shared local flag to every call and checks it only at the top of each
 * document, where it returns Suspended and skips BeforeBatchClosed. Process raises five of these
 * eight methods; AfterDocumentEnhanced, AfterDocumentIndexed and AfterDocumentRegistered have no
 * caller there.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace Galtarix.AscForm
{
	[System.Runtime.InteropServices.Guid("2741DBE5-5D16-4E34-8250-28E1C1894626")]
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
	public interface _IFormsProcessorEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterBatchOpened([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeBatchClosed([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		/// <summary>
		/// Process passes Confidence -1 and Difference 0 because documents arrive already
		/// separated. Completed is true when the document already carries this processor's done
		/// mark, and Process then skips that document.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterDocumentCreated([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] int Difference, [System.Runtime.InteropServices.In] bool Completed, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		/// <summary>
		/// Confidence is the percent of pages whose image file name contains the winning form
		/// type's name, and Difference is its lead over the runner-up. For example, 4 pages with 3
		/// naming A and 1 naming B give 100*3/4 = 75 and 75 - 25 = 50.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterDocumentIdentified([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] int Difference, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterDocumentEnhanced([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterDocumentIndexed([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterDocumentRegistered([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [System.Runtime.InteropServices.In] int Confidence, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);

		/// <summary>
		/// Sent when no form type scores above zero. The same text is stored in the batch's
		/// ErrorText, and the batch then closes as Error unless a suspend comes first.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Error([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Message, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool Suspend);
	}
}
