/*
 * Managed implementation of IOCRProcessorEvents that the event provider advises on a COM
 * connection point, one instance per subscription. The provider sets one delegate field and stores
 * the cookie from Advise. Each of the ten callback methods forwards its arguments, including the
 * by-reference Suspend flag, to the matching delegate when it is set and otherwise returns with no
 * effect, so a sink with one field set answers one event and ignores the rest.
 */
using System.Runtime.InteropServices;

namespace Galtarix.AscOCR
{
  /// <summary>
  /// FHidden hides the class in type-library views, and ClassInterfaceType.None generates no class
  /// interface, so COM reaches it only through IOCRProcessorEvents.
  /// </summary>
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  [ClassInterface(ClassInterfaceType.None)]
  public sealed class IOCRProcessorEvents_SinkHelper : IOCRProcessorEvents
  {
    public IOCRProcessorEvents_AfterBatchOpenedEventHandler m_AfterBatchOpenedDelegate;

    public IOCRProcessorEvents_BeforeBatchClosedEventHandler m_BeforeBatchClosedDelegate;

    public IOCRProcessorEvents_AfterDocumentOpenedEventHandler m_AfterDocumentOpenedDelegate;

    public IOCRProcessorEvents_DuringPageConversionEventHandler m_DuringPageConversionDelegate;

    public IOCRProcessorEvents_AfterPageConvertedEventHandler m_AfterPageConvertedDelegate;

    public IOCRProcessorEvents_AfterDocumentConvertedEventHandler m_AfterDocumentConvertedDelegate;

    public IOCRProcessorEvents_ErrorEventHandler m_ErrorDelegate;

    public IOCRProcessorEvents_FinalErrorEventHandler m_FinalErrorDelegate;

    public IOCRProcessorEvents_DocErrorEventHandler m_DocErrorDelegate;

    public IOCRProcessorEvents_AfterDocumentCompressedEventHandler m_AfterDocumentCompressedDelegate;

    /// <summary>
    /// The cookie from Advise: 0 until the provider stores it, and the value Unadvise needs to
    /// detach this sink.
    /// </summary>
    public int m_dwCookie;

    /// <summary>
    /// suspend goes into the delegate by reference, so a value the handler assigns travels back to
    /// the COM caller.
    /// </summary>
    public void AfterBatchOpened(Ascent.Batch batch, ref bool suspend)
    {
      if (m_AfterBatchOpenedDelegate != null)
      {
        m_AfterBatchOpenedDelegate(batch, ref suspend);
        return;
      }
    }

    public void BeforeBatchClosed(Ascent.Batch batch, ref bool suspend)
    {
      if (m_BeforeBatchClosedDelegate != null)
      {
        m_BeforeBatchClosedDelegate(batch, ref suspend);
        return;
      }
    }

    public void AfterDocumentOpened(Ascent.KCDocument document, bool completed, ref bool suspend)
    {
      if (m_AfterDocumentOpenedDelegate != null)
      {
        m_AfterDocumentOpenedDelegate(document, completed, ref suspend);
        return;
      }
    }

    public void DuringPageConversion(Ascent.KCDocument document, Ascent.Page page,
       int percentComplete, int seconds, ref bool suspend)
    {
      if (m_DuringPageConversionDelegate != null)
      {
        m_DuringPageConversionDelegate(document, page, percentComplete, seconds, ref suspend);
        return;
      }
    }

    public void AfterPageConverted(Ascent.KCDocument document, Ascent.Page page,
       int characters, int errors, ref bool suspend)
    {
      if (m_AfterPageConvertedDelegate != null)
      {
        m_AfterPageConvertedDelegate(document, page, characters, errors, ref suspend);
        return;
      }
    }

    public void AfterDocumentConverted(Ascent.KCDocument document, ref bool suspend)
    {
      if (m_AfterDocumentConvertedDelegate != null)
      {
        m_AfterDocumentConvertedDelegate(document, ref suspend);
        return;
      }
    }

    public void Error(string message, ref bool suspend)
    {
      if (m_ErrorDelegate != null)
      {
        m_ErrorDelegate(message, ref suspend);
        return;
      }
    }

    public void FinalError(string message, ref bool suspend)
    {
      if (m_FinalErrorDelegate != null)
      {
        m_FinalErrorDelegate(message, ref suspend);
        return;
      }
    }

    /// <summary>
    /// document and message are handed to the delegate as received, with no check on either.
    /// </summary>
    public void DocError(Ascent.KCDocument document, string message, ref bool suspend)
    {
      if (m_DocErrorDelegate != null)
      {
        m_DocErrorDelegate(document, message, ref suspend);
        return;
      }
    }

    public void AfterDocumentCompressed(Ascent.KCDocument document, ref bool suspend)
    {
      if (m_AfterDocumentCompressedDelegate != null)
      {
        m_AfterDocumentCompressedDelegate(document, ref suspend);
        return;
      }
    }

    /// <summary>
    /// Internal, so only code in this assembly, such as the event provider, can create sinks; the
    /// cookie and every delegate start cleared.
    /// </summary>
    internal IOCRProcessorEvents_SinkHelper()
    {
      m_dwCookie = 0;
      m_AfterBatchOpenedDelegate = null;
      m_BeforeBatchClosedDelegate = null;
      m_AfterDocumentOpenedDelegate = null;
      m_DuringPageConversionDelegate = null;
      m_AfterPageConvertedDelegate = null;
      m_AfterDocumentConvertedDelegate = null;
      m_ErrorDelegate = null;
      m_FinalErrorDelegate = null;
      m_DocErrorDelegate = null;
      m_AfterDocumentCompressedDelegate = null;
    }
  }
}
