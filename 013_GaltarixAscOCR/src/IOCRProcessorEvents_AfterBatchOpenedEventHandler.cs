/*
 * Handler signature for AfterBatchOpened: takes the batch and a Suspend flag it may overwrite.
 */
using System.Runtime.InteropServices;
using Galtarix.Ascent;

namespace Galtarix.AscOCR
{
  [ComVisible(false)]
  public delegate void
      IOCRProcessorEvents_AfterBatchOpenedEventHandler(
         [In] [MarshalAs(UnmanagedType.Interface)] Batch Batch,
         [In] [Out] ref bool Suspend);
}
