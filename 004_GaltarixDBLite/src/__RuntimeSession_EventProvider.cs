namespace Galtarix.DBLite {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    
    
    /// <summary>
    /// Event provider class for RuntimeSession Batch Available event
    /// </summary>
  internal sealed partial class __RuntimeSession_EventProvider : __RuntimeSession_Event, IDisposable {
        
    private System.WeakReference m_wkConnectionPointContainer;
        
    private ArrayList m_aEventSinkHelpers;
        
    private IConnectionPoint m_ConnectionPoint;
        
    // This method initializes the event provider.
    private void Init() {
      IConnectionPoint tmp = null;
      Guid eventGuid = new Guid(new byte[] {206, 11, 24, 34, 134, 27, 237, 76,
                            137, 21, 185, 126, 83, 57, 50, 139});
      ((IConnectionPointContainer)(m_wkConnectionPointContainer.Target)).FindConnectionPoint(ref eventGuid, out tmp);
      m_ConnectionPoint = ((IConnectionPoint)(tmp));
      m_aEventSinkHelpers = new ArrayList();
    }
        
    // This method adds a new delegate to RuntimeSession 
    //        Batch Available's invocation list.
    public void add_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler NewDelegate) {
        bool lockTaken = false;
        try {
          System.Threading.Monitor.Enter(this, ref lockTaken);
          // The connection point is looked up on the first subscription, and again after the last
          // removal cleared it.
          if ((m_ConnectionPoint == null)) {
            this.Init();
          }
          __RuntimeSession_SinkHelper NewSink = new __RuntimeSession_SinkHelper();
          int Cookie = 0;
          // The cookie from Advise is stored on the sink because Unadvise needs it to detach that
          // sink.
          m_ConnectionPoint.Advise(NewSink, out Cookie);
          NewSink.m_dwCookie = Cookie;
          NewSink.m_BatchAvailableDelegate = NewDelegate;
          m_aEventSinkHelpers.Add(NewSink);
        }
        finally {
          if (lockTaken) {
            System.Threading.Monitor.Exit(this);
          }
        }
    }
        
    // This method removes a delegate from RuntimeSession 
    //        Batch Available's invocation list.
    public void remove_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler OldDelegate) {
        int Index;
        bool lockTaken = false;
        try {
          System.Threading.Monitor.Enter(this, ref lockTaken);
          // The list is null before the first add and after the last removal, so removing then
          // does nothing.
          if ((m_aEventSinkHelpers != null)) {
                int Count = m_aEventSinkHelpers.Count;
            Index = 0;
           if ((Index < (Count))) {
            __RuntimeSession_SinkHelper Sink;
            do {
                    Sink = ((__RuntimeSession_SinkHelper)(m_aEventSinkHelpers[Index]));
              // Only the first sink whose delegate equals OldDelegate is removed, so a handler
              // added twice must be removed twice.
              if (((Sink.m_BatchAvailableDelegate != null) 
                        && (Sink.m_BatchAvailableDelegate.Equals(OldDelegate) != false))) {
                m_aEventSinkHelpers.RemoveAt(Index);
                m_ConnectionPoint.Unadvise(Sink.m_dwCookie);
                // Count was read before RemoveAt, so a value above 1 means other sinks stay
                // advised and the connection point is kept. With Count 1 the last sink is gone, so
                // the connection point is released and the next add calls Init again.
                if ((Count > 1)) {
                  break;
                }
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                                break;
              }
                            Index = (Index + 1);
            } while ((Index < (Count)));
           }
          }
        }
        finally {
          if (lockTaken) {
            System.Threading.Monitor.Exit(this);
          }
        }
    }
        
    // This is the constructor of the event provider class.  Upon instantiation
    // of the event provider class, this constructor saves off an weak
        // reference to its parent's connection point container object.
    public __RuntimeSession_EventProvider(object Param) {
            // A weak reference keeps the provider from holding the session alive.
            m_wkConnectionPointContainer =  new System.WeakReference(((IConnectionPointContainer)(Param)), false);
    }
        
    // This method used the release the COM event sources
    // that we're holding inside our event source helper
    // delegate chains.
    public void Dispose() {
      // Every remaining sink is unadvised and the connection point released.
      lock (this) {
        if (m_ConnectionPoint != null) {
          if (m_aEventSinkHelpers != null) {
            foreach (__RuntimeSession_SinkHelper Sink in m_aEventSinkHelpers) {
              m_ConnectionPoint.Unadvise(Sink.m_dwCookie);
            }
            m_aEventSinkHelpers = null;
          }
          if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
          m_ConnectionPoint = null;
        }
      }
      System.GC.SuppressFinalize(this);
    }
  }
}
