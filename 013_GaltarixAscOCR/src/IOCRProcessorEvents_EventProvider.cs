/*
 * Connects managed delegates to a COM connection point container so the ten IOCRProcessorEvents
 * callbacks can be subscribed. The constructor only keeps the container through a weak reference,
 * and the first add_ call runs Init, which finds the connection point and starts the sink list.
 * Each add_ call advises a new IOCRProcessorEvents_SinkHelper that carries that one delegate and
 * keeps it with its cookie. The matching remove_ call unadvises the first sink holding an equal
 * delegate and releases the connection point once the last sink is gone, so the next add_ runs
 * Init again. All add_, remove_ and Dispose bodies lock on the instance.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.Ascent;

namespace Galtarix.AscOCR
{
  internal sealed partial class IOCRProcessorEvents_EventProvider : IOCRProcessorEvents_Event, IDisposable
  {
    /// <summary>
    /// Held weakly so the provider does not by itself keep the container alive; Init reads Target
    /// and casts it whenever a connection point has to be looked up.
    /// </summary>
    private WeakReference m_wkConnectionPointContainer;

    /// <summary>
    /// One entry per live subscription, each a sink with its own cookie; null before the first add_
    /// and again after the last remove_ or after Dispose.
    /// </summary>
    private System.Collections.ArrayList m_aEventSinkHelpers;

    /// <summary>
    /// Null means no connection is set up: add_ methods test it to decide whether to run Init, and
    /// it is set back to null when the last sink is removed or on Dispose.
    /// </summary>
    private System.Runtime.InteropServices.ComTypes.IConnectionPoint
        m_ConnectionPoint;

    /// <summary>
    /// Called only from add_ methods, inside their lock, when m_ConnectionPoint is null; it asks
    /// the container for the connection point matching the interface ID below and starts an empty
    /// sink list.
    /// </summary>
    private void Init()
    {
      System.Runtime.InteropServices.ComTypes.IConnectionPoint
          connectionPointLocal = null;
      // The interface ID is built from a fixed 16-byte array in the layout the Guid(byte[])
      // constructor expects, and FindConnectionPoint receives it by reference.
      var guidLocal = new Guid(new byte[]
          {
            119, 53, 250, 208, 197, 49, 241, 74, 132, 8, 118,
            207, 3, 47, 206, 34
          });
      ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)
          m_wkConnectionPointContainer.Target).FindConnectionPoint(ref guidLocal,
              out connectionPointLocal);
      // Stored only after FindConnectionPoint returns, so if the lookup throws, the field stays
      // null, no list is created and the next add_ tries Init again.
      m_ConnectionPoint = connectionPointLocal;
      // Created right after the connection point is stored, so the two fields become non-null
      // together.
      m_aEventSinkHelpers = new System.Collections.ArrayList();
    }

    /// <summary>
    /// Subscribes by advising a new sink; the cookie from Advise is what remove_AfterBatchOpened
    /// later passes to Unadvise. Adding the same handler twice advises two sinks, and the handler
    /// then runs twice per callback.
    /// </summary>
    public void add_AfterBatchOpened(
       IOCRProcessorEvents_AfterBatchOpenedEventHandler handler)
    {
      // Locking on the provider makes Init, Advise and the list update one step with respect to
      // other add_, remove_ and Dispose calls.
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        // Advise runs before the delegate is stored, so a callback arriving in between finds a
        // null delegate and the sink ignores it; if Advise throws, the sink never enters the list.
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_AfterBatchOpenedDelegate
            = handler;
        // Added to the list last, so every listed sink is advised and holds a valid cookie.
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Scans the list in order and removes only the first sink whose AfterBatchOpened delegate
    /// equals the handler under Delegate.Equals (same type, target and method). A handler that was
    /// never added, or a null list, leaves everything unchanged.
    /// </summary>
    public void remove_AfterBatchOpened(
        IOCRProcessorEvents_AfterBatchOpenedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          // count is the size before removal; the loop breaks right after a removal, so the index
          // never runs past the shortened list.
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              // Sinks made for other events have this delegate null and are skipped by the check
              // below.
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_AfterBatchOpenedDelegate != null &&
                 (sinkLocal.m_AfterBatchOpenedDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                // count was read before RemoveAt: with 3 sinks, count is 3 and 2 remain, so the
                // connection point is kept; with 1 sink, count is 1 and the list is now empty, so
                // the connection point is released below.
                if (count > 1)
                {
                  break;
                }
                // The RCW is released only if it is a COM object, and then both fields are nulled,
                // which returns the provider to its pre-Init state so the next add_ looks the
                // connection point up again.
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Same steps as add_AfterBatchOpened, but the handler goes into m_BeforeBatchClosedDelegate,
    /// so only BeforeBatchClosed callbacks reach it.
    /// </summary>
    public void add_BeforeBatchClosed(
       IOCRProcessorEvents_BeforeBatchClosedEventHandler handler)
    {
      lock (this)
      {
        // Any add_ method may be the first one called, so each makes its own lazy Init check.
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_BeforeBatchClosedDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Matches on m_BeforeBatchClosedDelegate only, so a handler registered for a different event
    /// is not found here.
    /// </summary>
    public void remove_BeforeBatchClosed(
        IOCRProcessorEvents_BeforeBatchClosedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          // The guard plus do-while runs the body only when the list holds at least one sink; an
          // empty list falls straight through.
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_BeforeBatchClosedDelegate != null &&
                  (sinkLocal.m_BeforeBatchClosedDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                // The connection point stays while subscriptions to any event remain, because all
                // event kinds share one list and one count.
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }

              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// The AfterDocumentOpened handler also receives the Completed flag, which the sink passes
    /// through unchanged.
    /// </summary>
    public void add_AfterDocumentOpened(
       IOCRProcessorEvents_AfterDocumentOpenedEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        // Advise is called once per subscription, so the COM source holds as many sink references
        // as the list has entries.
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_AfterDocumentOpenedDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Example: with sinks [A for AfterDocumentOpened, B for BeforeBatchClosed], removing A's
    /// handler finds it at index 0; count is 2, which is above 1, so B stays advised and the
    /// connection point is kept.
    /// </summary>
    public void remove_AfterDocumentOpened(
        IOCRProcessorEvents_AfterDocumentOpenedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_AfterDocumentOpenedDelegate != null &&
                  (sinkLocal.m_AfterDocumentOpenedDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Subscribes to the progress callback; the sink forwards PercentComplete and Seconds as
    /// received.
    /// </summary>
    public void add_DuringPageConversion(
       IOCRProcessorEvents_DuringPageConversionEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_DuringPageConversionDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Example: when one sink is left and it is for this event, removing it gives count 1, so the
    /// connection point is released, both fields become null and a later Dispose has nothing left
    /// to unadvise.
    /// </summary>
    public void remove_DuringPageConversion(
        IOCRProcessorEvents_DuringPageConversionEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_DuringPageConversionDelegate != null &&
                  (sinkLocal.m_DuringPageConversionDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// The sink forwards the character and error counts for each converted page to this handler.
    /// </summary>
    public void add_AfterPageConverted(
       IOCRProcessorEvents_AfterPageConvertedEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_AfterPageConvertedDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// When the same handler was added twice, one call unadvises only the first of its two sinks,
    /// and a second call is needed for the other.
    /// </summary>
    public void remove_AfterPageConverted(
        IOCRProcessorEvents_AfterPageConvertedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_AfterPageConvertedDelegate != null &&
                  (sinkLocal.m_AfterPageConvertedDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Same pattern, with the handler stored in m_AfterDocumentConvertedDelegate.
    /// </summary>
    public void add_AfterDocumentConverted(
       IOCRProcessorEvents_AfterDocumentConvertedEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_AfterDocumentConvertedDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Because Equals compares target and method, a new delegate instance built from the same
    /// method removes a sink that was registered with another instance.
    /// </summary>
    public void remove_AfterDocumentConverted(
        IOCRProcessorEvents_AfterDocumentConvertedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_AfterDocumentConvertedDelegate != null &&
                  (sinkLocal.m_AfterDocumentConvertedDelegate.Equals(
                      handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Error callbacks carry only a message string and no document.
    /// </summary>
    public void add_Error(IOCRProcessorEvents_ErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_ErrorDelegate = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Error and FinalError handlers are kept in separate fields, so removing one kind never
    /// touches the other.
    /// </summary>
    public void remove_Error(IOCRProcessorEvents_ErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_ErrorDelegate != null &&
                  (sinkLocal.m_ErrorDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Subscribing one method to both Error and FinalError advises two separate sinks with two
    /// cookies.
    /// </summary>
    public void add_FinalError(
        IOCRProcessorEvents_FinalErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_FinalErrorDelegate = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// Removing a FinalError handler while sinks for other events remain keeps the connection
    /// point, since count covers the whole shared list.
    /// </summary>
    public void remove_FinalError(
        IOCRProcessorEvents_FinalErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_FinalErrorDelegate != null &&
                  (sinkLocal.m_FinalErrorDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Unlike Error and FinalError, DocError also passes the affected document.
    /// </summary>
    public void add_DocError(IOCRProcessorEvents_DocErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_DocErrorDelegate = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// First-match removal on m_DocErrorDelegate, with the same release of the connection point
    /// when the list held a single sink.
    /// </summary>
    public void remove_DocError(
        IOCRProcessorEvents_DocErrorEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_DocErrorDelegate != null &&
                  (sinkLocal.m_DocErrorDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// The sink for this event receives only the document and Suspend.
    /// </summary>
    public void add_AfterDocumentCompressed(
       IOCRProcessorEvents_AfterDocumentCompressedEventHandler handler)
    {
      lock (this)
      {
        if (m_ConnectionPoint == null)
        {
          Init();
        }

        var iOCRProcessorEvents_SinkHelperLocal
            = new IOCRProcessorEvents_SinkHelper();
        int cookieLocal = 0;
        m_ConnectionPoint.Advise(iOCRProcessorEvents_SinkHelperLocal,
            out cookieLocal);
        iOCRProcessorEvents_SinkHelperLocal.m_dwCookie = cookieLocal;
        iOCRProcessorEvents_SinkHelperLocal.m_AfterDocumentCompressedDelegate
            = handler;
        m_aEventSinkHelpers.Add(iOCRProcessorEvents_SinkHelperLocal);
      }
    }

    /// <summary>
    /// As in every remove_ method, a list that is null after the last removal or after Dispose
    /// makes this call do nothing.
    /// </summary>
    public void remove_AfterDocumentCompressed(
        IOCRProcessorEvents_AfterDocumentCompressedEventHandler handler)
    {
      lock (this)
      {
        if (m_aEventSinkHelpers != null)
        {
          int count = m_aEventSinkHelpers.Count;
          int i = 0;
          if (i < count)
          {
            IOCRProcessorEvents_SinkHelper sinkLocal;
            do
            {
              sinkLocal =
                  (IOCRProcessorEvents_SinkHelper)
                  m_aEventSinkHelpers[i];
              if (sinkLocal.m_AfterDocumentCompressedDelegate != null &&
                  (sinkLocal.m_AfterDocumentCompressedDelegate.Equals(handler)))
              {
                m_aEventSinkHelpers.RemoveAt(i);
                m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
                if (count > 1)
                {
                  break;
                }
                if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                break;
              }
              i++;
            } while (i < count);
          }
        }
      }
    }

    /// <summary>
    /// Only records the container, and nothing is looked up until the first add_. The cast throws
    /// InvalidCastException if the object is not an IConnectionPointContainer, and because the
    /// reference is weak, Init needs the container to still be alive when it runs.
    /// </summary>
    public IOCRProcessorEvents_EventProvider(Object connectionPointContainer)
    {
      m_wkConnectionPointContainer =
          new WeakReference(
              (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)connectionPointContainer);
    }

    /// <summary>
    /// Unadvises every remaining sink, releases the connection point and suppresses finalization.
    /// </summary>
    public void Dispose()
    {
      lock (this)
      {
        // When no subscription is active, the connection point is already null and this block is
        // skipped, leaving only the finalization call.
        if (m_ConnectionPoint != null)
        {
          if (m_aEventSinkHelpers != null)
          {
            // Each sink is unadvised by its stored cookie in list order; afterwards the list is
            // dropped as a whole rather than emptied item by item.
            foreach (IOCRProcessorEvents_SinkHelper sinkLocal in m_aEventSinkHelpers)
            {
              m_ConnectionPoint.Unadvise(sinkLocal.m_dwCookie);
            }
            m_aEventSinkHelpers = null;
          }
          // Same release as the last-remove path, so afterwards the provider is in its pre-Init
          // state and a later add_ would run Init again.
          if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
          m_ConnectionPoint = null;
        }
      }
      // Outside the lock, since it touches only the runtime's finalization record and none of the
      // provider's fields.
      GC.SuppressFinalize(this);
    }
  }
}
