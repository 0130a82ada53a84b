/*
 * Lets managed code use the OCR processor as a COM type with .NET events. OCRProcessor joins
 * IBatchProcessor with IOCRProcessorEvents_Event. That interface's ComEventInterface attribute
 * routes each event's add and remove to IOCRProcessorEvents_EventProvider, which joins handlers to
 * the IOCRProcessorEvents source. Every handler type shown takes an in-out Suspend flag, so the
 * value a handler sets returns to the code that raised the event.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.Ascent;

namespace Galtarix.AscOCR
{
  /// <summary>
  /// The OCR processor's coclass interface; New OCRProcessor creates OCRProcessorClass.
  /// </summary>
  [ComImport]
  [Guid("D0FA3576-31C5-4AF1-8408-76CF032FCE22")]
  [CoClass(typeof(OCRProcessorClass))]
  public interface OCRProcessor : IBatchProcessor, IOCRProcessorEvents_Event
  {
  }

  /// <summary>
  /// The events of IOCRProcessorEvents as .NET events; the event provider joins them to the
  /// processor's connection point.
  /// </summary>
  [ComEventInterface(typeof(IOCRProcessorEvents), typeof(IOCRProcessorEvents_EventProvider))]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  [ComVisible(false)]
  public interface IOCRProcessorEvents_Event
  {
    /// <summary>
    /// These events mirror IOCRProcessorEvents. OCRProcessorClass raises them around the batch,
    /// around each document and around each page, in that nesting.
    /// </summary>
    event IOCRProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened;
    event IOCRProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed;
    event IOCRProcessorEvents_AfterDocumentOpenedEventHandler AfterDocumentOpened;
    event IOCRProcessorEvents_DuringPageConversionEventHandler DuringPageConversion;
    event IOCRProcessorEvents_AfterPageConvertedEventHandler AfterPageConverted;
    event IOCRProcessorEvents_AfterDocumentConvertedEventHandler AfterDocumentConverted;
    event IOCRProcessorEvents_ErrorEventHandler Error;
    event IOCRProcessorEvents_FinalErrorEventHandler FinalError;
    event IOCRProcessorEvents_DocErrorEventHandler DocError;
    event IOCRProcessorEvents_AfterDocumentCompressedEventHandler AfterDocumentCompressed;
  }

  /// <summary>
  /// This is raised just before the batch closes. OCRProcessorClass does not check Suspend after
  /// it, so setting the flag here does not change the close state.
  /// </summary>
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_BeforeBatchClosedEventHandler([In] [MarshalAs(UnmanagedType.Interface)] Batch Batch, [In] [Out] ref bool Suspend);
  /// <summary>
  /// OCRProcessorClass shares one Suspend flag across all its raises and checks it before each
  /// document. A true value from any handler therefore makes the batch end as Suspended.
  /// </summary>
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_AfterDocumentOpenedEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] bool Completed, [In] [Out] ref bool Suspend);
  /// <summary>
  /// OCRProcessorClass passes 0 for PercentComplete. It passes the whole seconds since the
  /// document's first page began, so 2.7 s gives 2.
  /// </summary>
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_DuringPageConversionEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] [MarshalAs(UnmanagedType.Interface)] Page Page, [In] int PercentComplete, [In] int Seconds, [In] [Out] ref bool Suspend);
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_AfterPageConvertedEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] [MarshalAs(UnmanagedType.Interface)] Page Page, [In] int Characters, [In] int Errors, [In] [Out] ref bool Suspend);
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_AfterDocumentConvertedEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] [Out] ref bool Suspend);
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_ErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string Message, [In] [Out] ref bool Suspend);
  /// <summary>
  /// OCRProcessorClass raises FinalError when a document's full-text file cannot be written, and
  /// then ends the batch as Error.
  /// </summary>
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_FinalErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string Message, [In] [Out] ref bool Suspend);
  /// <summary>
  /// DocError is raised for a document whose processing failed with an IOException. The batch then
  /// goes on with the next document.
  /// </summary>
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_DocErrorEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] [MarshalAs(UnmanagedType.BStr)] string Message, [In] [Out] ref bool Suspend);
  [ComVisible(false)]
  public delegate void IOCRProcessorEvents_AfterDocumentCompressedEventHandler([In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document, [In] [Out] ref bool Suspend);

  internal sealed partial class IOCRProcessorEvents_EventProvider
  {
    /// <summary>
    /// Each explicit implementation forwards to the provider's add_ or remove_ method, so
    /// subscribing through the interface or through the method has the same effect.
    /// </summary>
    event IOCRProcessorEvents_AfterBatchOpenedEventHandler IOCRProcessorEvents_Event.AfterBatchOpened { add { add_AfterBatchOpened(value); } remove { remove_AfterBatchOpened(value); } }
    event IOCRProcessorEvents_BeforeBatchClosedEventHandler IOCRProcessorEvents_Event.BeforeBatchClosed { add { add_BeforeBatchClosed(value); } remove { remove_BeforeBatchClosed(value); } }
    event IOCRProcessorEvents_AfterDocumentOpenedEventHandler IOCRProcessorEvents_Event.AfterDocumentOpened { add { add_AfterDocumentOpened(value); } remove { remove_AfterDocumentOpened(value); } }
    event IOCRProcessorEvents_DuringPageConversionEventHandler IOCRProcessorEvents_Event.DuringPageConversion { add { add_DuringPageConversion(value); } remove { remove_DuringPageConversion(value); } }
    event IOCRProcessorEvents_AfterPageConvertedEventHandler IOCRProcessorEvents_Event.AfterPageConverted { add { add_AfterPageConverted(value); } remove { remove_AfterPageConverted(value); } }
    event IOCRProcessorEvents_AfterDocumentConvertedEventHandler IOCRProcessorEvents_Event.AfterDocumentConverted { add { add_AfterDocumentConverted(value); } remove { remove_AfterDocumentConverted(value); } }
    event IOCRProcessorEvents_ErrorEventHandler IOCRProcessorEvents_Event.Error { add { add_Error(value); } remove { remove_Error(value); } }
    event IOCRProcessorEvents_FinalErrorEventHandler IOCRProcessorEvents_Event.FinalError { add { add_FinalError(value); } remove { remove_FinalError(value); } }
    event IOCRProcessorEvents_DocErrorEventHandler IOCRProcessorEvents_Event.DocError { add { add_DocError(value); } remove { remove_DocError(value); } }
    event IOCRProcessorEvents_AfterDocumentCompressedEventHandler IOCRProcessorEvents_Event.AfterDocumentCompressed { add { add_AfterDocumentCompressed(value); } remove { remove_AfterDocumentCompressed(value); } }
  }
}
