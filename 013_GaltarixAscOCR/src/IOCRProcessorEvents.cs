/*
 * Declares a COM event interface, marked dispatchable and identified to COM by its GUID, with ten
 * callbacks that carry batch, document and page objects, progress and count integers, or message
 * strings. IOCRProcessorEvents_SinkHelper implements it so a COM source can call into managed
 * code, and IOCRProcessorEvents_EventProvider advises such sinks on a connection point. Every
 * callback ends with a Suspend flag passed in and out, so the receiver can change it before
 * returning.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Galtarix.Ascent;

namespace Galtarix.AscOCR
{
  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FDispatchable)]
  [Guid("D0FA3577-31C5-4AF1-8408-76CF032FCE22")]
  public interface IOCRProcessorEvents
  {
    /// <summary>
    /// InternalCall on a ComImport interface marks these as declarations with no managed body;
    /// IOCRProcessorEvents_SinkHelper supplies the bodies when it is the object being called.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterBatchOpened(
       [In] [MarshalAs(UnmanagedType.Interface)] Batch Batch,
       [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void BeforeBatchClosed(
        [In] [MarshalAs(UnmanagedType.Interface)] Batch Batch,
        [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterDocumentOpened(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] bool Completed,
        [In] [Out] ref bool Suspend);

    /// <summary>
    /// PercentComplete and Seconds are plain ints passed by value, so only Suspend carries anything
    /// back to the caller.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DuringPageConversion(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] [MarshalAs(UnmanagedType.Interface)] Page Page,
        [In] int PercentComplete,
        [In] int Seconds,
        [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterPageConverted(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] [MarshalAs(UnmanagedType.Interface)] Page Page,
        [In] int Characters,
        [In] int Errors,
        [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterDocumentConverted(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] [Out] ref bool Suspend);

    /// <summary>
    /// Message is marshalled as a BSTR and arrives as a managed string.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Error(
      [In] [MarshalAs(UnmanagedType.BStr)] string Message,
      [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void FinalError(
      [In] [MarshalAs(UnmanagedType.BStr)] string Message,
      [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void DocError(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] [MarshalAs(UnmanagedType.BStr)] string Message,
        [In] [Out] ref bool Suspend);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterDocumentCompressed(
        [In] [MarshalAs(UnmanagedType.Interface)] KCDocument Document,
        [In] [Out] ref bool Suspend);
  }
}
