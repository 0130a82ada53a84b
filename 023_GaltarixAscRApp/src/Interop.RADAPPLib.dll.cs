/*
 * Connects a COM event source to .NET delegates. IReleaseProcessorEvents_EventProvider receives
 * the source object and keeps only a weak reference to it. When the first handler is added, it
 * asks that object for the connection point matching the interface id built in Init. Each add_
 * call creates a new IReleaseProcessorEvents_SinkHelper that holds that one delegate, registers it
 * with Advise and stores the returned cookie, so the source's calls on the sink reach the
 * delegate. Each remove_ call unregisters the first sink holding an equal delegate, and the shared
 * connection point is released once no sink of any kind remains.
 */
namespace Galtarix.AscRApp {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Imported COM interface whose methods the source calls on every advised sink; its
    /// type-library flags mark it dispatchable. Every method except Waiting passes Suspend as an
    /// in/out flag, so whatever value a handler leaves in it is marshalled back to the caller.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("5F8AC970-77FE-11D1-92A2-00AA00A354BA")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    public interface IReleaseProcessorEvents {
        /// <summary>
        /// Passes a Batch interface pointer and the in/out Suspend flag; the method has no managed
        /// body of its own, so calls go through the runtime's COM interop layer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterBatchOpened([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Same parameter shape as AfterBatchOpened, so handlers of both events share one signature
        /// layout.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeBatchClosed([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Completed is marked In only, so a handler's change to it is not sent back; only Suspend
        /// flows back to the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterDocumentOpened([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] bool Completed, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Message arrives as a BSTR and is marshalled to a managed string, with a null BSTR
        /// becoming null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterDocumentReleased([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Carries only a message and the Suspend flag, with no document or batch pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Error([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Same as Error plus a KCDocument interface pointer ahead of the message.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DocError([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Same parameter shape as Error; the two are told apart only by which delegate field a
        /// sink forwards to.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Message([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// The only method whose Suspend is out-only. The caller supplies no starting value, and
        /// the callee must assign it before returning.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Waiting([InAttribute()] int NumberOfDocuments, out bool Suspend);
        
        /// <summary>
        /// Same shape as AfterDocumentReleased: document pointer, BSTR message and in/out Suspend.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterDocumentQueued([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
        
        /// <summary>
        /// Carries nothing but the Suspend flag.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Restart([InAttribute()] [OutAttribute()] ref bool Suspend);
    }
    
    /// <summary>
    /// Object handed to Advise. ClassInterfaceType.None exposes no class interface, so COM callers
    /// reach it only through IReleaseProcessorEvents. Each add_ method in the provider fills in
    /// just one delegate field on a new instance, so that sink forwards one kind of event and
    /// silently ignores the other nine.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class IReleaseProcessorEvents_SinkHelper : IReleaseProcessorEvents {
        
        /// <summary>
        /// Filled in only by add_AfterBatchOpened; remove_AfterBatchOpened finds its sink by
        /// comparing this field with Equals.
        /// </summary>
        public IReleaseProcessorEvents_AfterBatchOpenedEventHandler m_AfterBatchOpenedDelegate;
        
        public IReleaseProcessorEvents_BeforeBatchClosedEventHandler m_BeforeBatchClosedDelegate;
        
        /// <summary>
        /// Filled in only by add_AfterDocumentOpened; null on every sink made for another event.
        /// </summary>
        public IReleaseProcessorEvents_AfterDocumentOpenedEventHandler m_AfterDocumentOpenedDelegate;
        
        public IReleaseProcessorEvents_AfterDocumentReleasedEventHandler m_AfterDocumentReleasedDelegate;
        
        public IReleaseProcessorEvents_ErrorEventHandler m_ErrorDelegate;
        
        public IReleaseProcessorEvents_DocErrorEventHandler m_DocErrorDelegate;
        
        public IReleaseProcessorEvents_MessageEventHandler m_MessageDelegate;
        
        /// <summary>
        /// Filled in only by add_Waiting; when it is null the Waiting method still has to assign
        /// its out flag itself.
        /// </summary>
        public IReleaseProcessorEvents_WaitingEventHandler m_WaitingDelegate;
        
        public IReleaseProcessorEvents_AfterDocumentQueuedEventHandler m_AfterDocumentQueuedDelegate;
        
        /// <summary>
        /// Filled in only by add_Restart; like the other delegate fields, it is public so the
        /// provider can set it right after Advise.
        /// </summary>
        public IReleaseProcessorEvents_RestartEventHandler m_RestartDelegate;
        
        /// <summary>
        /// Connection cookie returned by Advise for this sink; remove_ passes it to Unadvise to cut
        /// exactly this connection. Zero until the add_ method stores it.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards to the handler when one is attached, passing b by reference so the handler's
        /// change to Suspend reaches the COM caller. With no handler, nothing happens and b keeps
        /// the value the caller sent.
        /// </summary>
        public void AfterBatchOpened(Galtarix.Ascent.Batch a, ref bool b) {
            if ((this.m_AfterBatchOpenedDelegate != null)) {
                this.m_AfterBatchOpenedDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Same pass-through as AfterBatchOpened, for the sink created by add_BeforeBatchClosed.
        /// </summary>
        public void BeforeBatchClosed(Galtarix.Ascent.Batch a, ref bool b) {
            if ((this.m_BeforeBatchClosedDelegate != null)) {
                this.m_BeforeBatchClosedDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// b is forwarded by value; only c, the Suspend flag, can come back changed.
        /// </summary>
        public void AfterDocumentOpened(Galtarix.Ascent.KCDocument a, bool b, ref bool c) {
            if ((this.m_AfterDocumentOpenedDelegate != null)) {
                this.m_AfterDocumentOpenedDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Forwards the document, the message string and the Suspend flag by reference to the
        /// handler, if any.
        /// </summary>
        public void AfterDocumentReleased(Galtarix.Ascent.KCDocument a, string b, ref bool c) {
            if ((this.m_AfterDocumentReleasedDelegate != null)) {
                this.m_AfterDocumentReleasedDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Without a handler, the Error call is dropped and b is left as received.
        /// </summary>
        public void Error(string a, ref bool b) {
            if ((this.m_ErrorDelegate != null)) {
                this.m_ErrorDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Same forwarding as AfterDocumentReleased, used by the sink created in add_DocError.
        /// </summary>
        public void DocError(Galtarix.Ascent.KCDocument a, string b, ref bool c) {
            if ((this.m_DocErrorDelegate != null)) {
                this.m_DocErrorDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Forwards only to m_MessageDelegate; sinks made for Error do not see these calls even
        /// though the signatures match.
        /// </summary>
        public void Message(string a, ref bool b) {
            if ((this.m_MessageDelegate != null)) {
                this.m_MessageDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Because b is out, every path must assign it before returning. When a handler exists, the
        /// handler's assignment is what the caller receives.
        /// </summary>
        public void Waiting(int a, out bool b) {
            if ((this.m_WaitingDelegate != null)) {
                this.m_WaitingDelegate(a, out b);
                return;
            }
            // Default used when no handler is attached. For example, a call with a = 5 on a sink
            // made for another event returns with b false.
            b = false;
        }
        
        /// <summary>
        /// Forwards the queued document, its message and the Suspend flag by reference.
        /// </summary>
        public void AfterDocumentQueued(Galtarix.Ascent.KCDocument a, string b, ref bool c) {
            if ((this.m_AfterDocumentQueuedDelegate != null)) {
                this.m_AfterDocumentQueuedDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Passes the only argument by reference, so a handler can set it for the caller.
        /// </summary>
        public void Restart(ref bool a) {
            if ((this.m_RestartDelegate != null)) {
                this.m_RestartDelegate(ref a);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so only this assembly creates sinks, in practice the provider's add_ methods.
        /// Every field starts empty; the caller stores the cookie and exactly one delegate after
        /// Advise succeeds.
        /// </summary>
        internal IReleaseProcessorEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_AfterBatchOpenedDelegate = null;
            this.m_BeforeBatchClosedDelegate = null;
            this.m_AfterDocumentOpenedDelegate = null;
            this.m_AfterDocumentReleasedDelegate = null;
            this.m_ErrorDelegate = null;
            this.m_DocErrorDelegate = null;
            this.m_MessageDelegate = null;
            this.m_WaitingDelegate = null;
            this.m_AfterDocumentQueuedDelegate = null;
            this.m_RestartDelegate = null;
        }
    }
    
    /// <summary>
    /// Handler signature for AfterBatchOpened; hidden from COM, since the source only ever talks to
    /// the sink helper.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_AfterBatchOpenedEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [InAttribute()] [OutAttribute()] ref bool Suspend);
    
    /// <summary>
    /// Handler signature for AfterDocumentOpened, mirroring the interface method, including the
    /// by-value Completed flag.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_AfterDocumentOpenedEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] bool Completed, [InAttribute()] [OutAttribute()] ref bool Suspend);
    
    /// <summary>
    /// Handler signature for AfterDocumentQueued, mirroring the interface method's parameters and
    /// marshalling attributes.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_AfterDocumentQueuedEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
    
    internal sealed partial class IReleaseProcessorEvents_EventProvider : IReleaseProcessorEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Keeps only a weak reference to the source, so the provider does not keep it alive;
        /// trackResurrection is false, so the reference clears once the object is collected. The
        /// cast throws InvalidCastException here if the object does not implement
        /// IConnectionPointContainer, rather than at the first add.
        /// </summary>
        public IReleaseProcessorEvents_EventProvider(object a) {
            this.m_wkConnectionPointContainer = new System.WeakReference(((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(a)), false);
        }
        
        /// <summary>
        /// Runs Finalize and then tells the collector not to run the finalizer later for this
        /// object.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Called from add_ methods under the lock whenever no connection point is held: on the
        /// first add, or after the last handler was removed. It builds the interface id from the
        /// byte table, asks the container for the matching connection point and starts an empty
        /// sink list. The source must still be alive, because Target is read from the weak
        /// reference at this moment.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        112,
                        201,
                        138,
                        95,
                        254,
                        119,
                        209,
                        17,
                        146,
                        162,
                        0,
                        170,
                        0,
                        163,
                        84,
                        186});
            ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(this.m_wkConnectionPointContainer.Target)).FindConnectionPoint(ref tmpGuid, out tmp);
            // Both fields are set here and cleared together in remove_, so the list is null
            // exactly when there is no connection point. If FindConnectionPoint throws, neither
            // field changes.
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmp));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Gives the handler its own sink and its own COM connection. Adding the same delegate
        /// twice makes two sinks with two cookies, so it then runs twice per event and needs two
        /// removes.
        /// </summary>
        public void add_AfterBatchOpened(IReleaseProcessorEvents_AfterBatchOpenedEventHandler a) {
            // lockTaken starts false and Monitor.Enter sets it only once the lock is held, so
            // finally exits only a lock this call really took.
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Null after construction and after the last remove, so an add at either point
                // reconnects from scratch.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                // Advise runs before the sink is put in the list; if it throws, nothing is
                // recorded and finally still releases the lock.
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                // Kept on the sink so that remove can Unadvise this single connection without
                // touching the others.
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_AfterBatchOpenedDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Unsubscribes the first sink whose AfterBatchOpened delegate equals a. Delegate equality
        /// compares target and method, so a new delegate for the same method on the same object
        /// still matches. An unknown handler, or any call while no list exists, changes nothing.
        /// </summary>
        public void remove_AfterBatchOpened(IReleaseProcessorEvents_AfterBatchOpenedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Null before the first add and after the last handler was removed, in which case
                // the method does nothing.
                if ((this.m_aEventSinkHelpers != null)) {
                    // num is the count before removal. The loop stops at the first match, so the
                    // index shift caused by RemoveAt never affects it.
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            // Sinks made for other events hold null here and are skipped.
                            if (((tmp_SinkHelper.m_AfterBatchOpenedDelegate != null) 
                                        && tmp_SinkHelper.m_AfterBatchOpenedDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                // num counts sinks of every event kind. With 3 sinks and a match
                                // at index 1, the sink is removed and Unadvised, and the loop ends
                                // with 2 left. With 1 sink, num is 1, so execution falls through
                                // to release the connection point.
                                if ((num > 1)) {
                                    break;
                                }
                                // Drops the runtime's reference to the connection point now that
                                // no sink uses it. Both fields return to null, so the next add
                                // calls Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            // Moves to the next sink; once every index has been checked without a
                            // match, the loop ends with the list unchanged.
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same steps as add_AfterBatchOpened, except that the new sink carries only
        /// m_BeforeBatchClosedDelegate.
        /// </summary>
        public void add_BeforeBatchClosed(IReleaseProcessorEvents_BeforeBatchClosedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_BeforeBatchClosedDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Matches only on m_BeforeBatchClosedDelegate; the remove that empties the shared list
        /// releases the connection point, whatever event the last sink served.
        /// </summary>
        public void remove_BeforeBatchClosed(IReleaseProcessorEvents_BeforeBatchClosedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_BeforeBatchClosedDelegate != null) 
                                        && tmp_SinkHelper.m_BeforeBatchClosedDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                // More than one sink existed before this removal, so some remain
                                // and the connection point stays in use.
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes an AfterDocumentOpened handler through a new sink on the shared connection
        /// point.
        /// </summary>
        public void add_AfterDocumentOpened(IReleaseProcessorEvents_AfterDocumentOpenedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_AfterDocumentOpenedDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose AfterDocumentOpened delegate equals a; the other sinks keep
        /// their cookies.
        /// </summary>
        public void remove_AfterDocumentOpened(IReleaseProcessorEvents_AfterDocumentOpenedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_AfterDocumentOpenedDelegate != null) 
                                        && tmp_SinkHelper.m_AfterDocumentOpenedDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes an AfterDocumentReleased handler; the sink is appended after any existing
        /// sinks, so removal scans oldest first.
        /// </summary>
        public void add_AfterDocumentReleased(IReleaseProcessorEvents_AfterDocumentReleasedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_AfterDocumentReleasedDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one AfterDocumentReleased sink; if a was added twice, the earlier sink goes
        /// first and the later one stays advised.
        /// </summary>
        public void remove_AfterDocumentReleased(IReleaseProcessorEvents_AfterDocumentReleasedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_AfterDocumentReleasedDelegate != null) 
                                        && tmp_SinkHelper.m_AfterDocumentReleasedDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes an Error handler; Message calls do not reach it, because its sink forwards
        /// only through m_ErrorDelegate.
        /// </summary>
        public void add_Error(IReleaseProcessorEvents_ErrorEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_ErrorDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Error delegate equals a, and releases the connection point
        /// if that sink was the only one left.
        /// </summary>
        public void remove_Error(IReleaseProcessorEvents_ErrorEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_ErrorDelegate != null) 
                                        && tmp_SinkHelper.m_ErrorDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a DocError handler through a new sink and its own cookie.
        /// </summary>
        public void add_DocError(IReleaseProcessorEvents_DocErrorEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_DocErrorDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one DocError sink by delegate equality; the same steps as the other remove_
        /// methods.
        /// </summary>
        public void remove_DocError(IReleaseProcessorEvents_DocErrorEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_DocErrorDelegate != null) 
                                        && tmp_SinkHelper.m_DocErrorDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a Message handler with its own sink and cookie.
        /// </summary>
        public void add_Message(IReleaseProcessorEvents_MessageEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_MessageDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Message delegate equals a.
        /// </summary>
        public void remove_Message(IReleaseProcessorEvents_MessageEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_MessageDelegate != null) 
                                        && tmp_SinkHelper.m_MessageDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a Waiting handler. Every sink shares the one connection point, so each
        /// receives every call and forwards only its own kind.
        /// </summary>
        public void add_Waiting(IReleaseProcessorEvents_WaitingEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_WaitingDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Waiting delegate equals a. The sinks left behind still
        /// answer Waiting by setting Suspend to false.
        /// </summary>
        public void remove_Waiting(IReleaseProcessorEvents_WaitingEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_WaitingDelegate != null) 
                                        && tmp_SinkHelper.m_WaitingDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes an AfterDocumentQueued handler through a new sink.
        /// </summary>
        public void add_AfterDocumentQueued(IReleaseProcessorEvents_AfterDocumentQueuedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_AfterDocumentQueuedDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes one AfterDocumentQueued sink and Unadvises its cookie.
        /// </summary>
        public void remove_AfterDocumentQueued(IReleaseProcessorEvents_AfterDocumentQueuedEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_AfterDocumentQueuedDelegate != null) 
                                        && tmp_SinkHelper.m_AfterDocumentQueuedDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Subscribes a Restart handler. Init runs here too if no other handler is currently
        /// attached.
        /// </summary>
        public void add_Restart(IReleaseProcessorEvents_RestartEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IReleaseProcessorEvents_SinkHelper tmp_EventSinkHelper = new IReleaseProcessorEvents_SinkHelper();
                int tmpdwCookie = 0;
                this.m_ConnectionPoint.Advise(tmp_EventSinkHelper, out tmpdwCookie);
                tmp_EventSinkHelper.m_dwCookie = tmpdwCookie;
                tmp_EventSinkHelper.m_RestartDelegate = a;
                this.m_aEventSinkHelpers.Add(tmp_EventSinkHelper);
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Restart delegate equals a.
        /// </summary>
        public void remove_Restart(IReleaseProcessorEvents_RestartEventHandler a) {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null)) {
                    int num = this.m_aEventSinkHelpers.Count;
                    int num2 = 0;
                    if ((0 < num)) {
                        while (true) {
                            IReleaseProcessorEvents_SinkHelper tmp_SinkHelper = ((IReleaseProcessorEvents_SinkHelper)(this.m_aEventSinkHelpers[num2]));
                            if (((tmp_SinkHelper.m_RestartDelegate != null) 
                                        && tmp_SinkHelper.m_RestartDelegate.Equals(a))) {
                                this.m_aEventSinkHelpers.RemoveAt(num2);
                                this.m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                                if ((num > 1)) {
                                    break;
                                }
                                // Last sink of any kind removed: the connection point is released,
                                // and a later add reconnects through Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            num2 = (num2 + 1);
                            if ((num2 >= num)) {
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Read only in Init. A weak reference, so the provider never holds the source alive.
        /// </summary>
        private System.WeakReference m_wkConnectionPointContainer;
        
        /// <summary>
        /// One sink per added handler, in the order added; null whenever m_ConnectionPoint is null.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Shared by the sinks of all ten events. Obtained in Init and released by the remove that
        /// empties the list.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
    }
}
