/*
 * Declares the managed face of the release processor's COM object: the ReleaseProcessor interface,
 * whose CoClass attribute makes creating it build ReleaseProcessorClass, the event interface with
 * its ten events, seven handler delegates, and the event provider's accessors and teardown. The
 * provider's explicit accessors pass each subscription to its add_ and remove_ methods, and
 * Finalize later unadvises the sink helpers held on the connection point. Most handlers take
 * Suspend by reference, and ReleaseProcessorClass threads one such flag through every event it
 * raises and checks it before each document.
 */
namespace Galtarix.AscRApp {
    using System.Runtime.InteropServices;

    /// <summary>
    /// The release processor's coclass interface; New ReleaseProcessor creates ReleaseProcessorClass.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("5F8AC971-77FE-11D1-92A2-00AA00A354BA")]
    [CoClassAttribute(typeof(ReleaseProcessorClass))]
    public interface ReleaseProcessor : Galtarix.Ascent.IBatchProcessor, IReleaseProcessorEvents_Event {
    }

    /// <summary>
    /// The events of IReleaseProcessorEvents as .NET events; the event provider joins them to the
    /// processor's connection point.
    /// </summary>
    [ComEventInterfaceAttribute(typeof(IReleaseProcessorEvents), typeof(IReleaseProcessorEvents_EventProvider))]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    [ComVisibleAttribute(false)]
    public interface IReleaseProcessorEvents_Event {
        /// <summary>
        /// Raised once per Process run before the first document, so a handler that sets Suspend
        /// here ends the run as Suspended before any script is opened.
        /// </summary>
        event IReleaseProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened;
        event IReleaseProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed;
        /// <summary>
        /// Raised for every document, already released ones included; a Suspend set here is read
        /// only at the next document, so the current one is still released.
        /// </summary>
        event IReleaseProcessorEvents_AfterDocumentOpenedEventHandler AfterDocumentOpened;
        event IReleaseProcessorEvents_AfterDocumentReleasedEventHandler AfterDocumentReleased;
        event IReleaseProcessorEvents_ErrorEventHandler Error;
        event IReleaseProcessorEvents_DocErrorEventHandler DocError;
        event IReleaseProcessorEvents_MessageEventHandler Message;
        event IReleaseProcessorEvents_WaitingEventHandler Waiting;
        event IReleaseProcessorEvents_AfterDocumentQueuedEventHandler AfterDocumentQueued;
        event IReleaseProcessorEvents_RestartEventHandler Restart;
    }

    /// <summary>
    /// Process raises this after every document has been handled and every script closed, and not
    /// at all on the suspended path; the state it returns depends only on whether a document
    /// failed.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_BeforeBatchClosedEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.Batch Batch, [InAttribute()] [OutAttribute()] ref bool Suspend);
    /// <summary>
    /// Process passes the release script's ProgId as Message, after the document is marked done and
    /// the batch saved.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_AfterDocumentReleasedEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_ErrorEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
    /// <summary>
    /// Process passes the exception text, or the inner one when late binding wrapped it, after
    /// writing it to the batch's ErrorText.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_DocErrorEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Galtarix.Ascent.KCDocument Document, [InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
    /// <summary>
    /// Process raises this for lines the script logged during ReleaseDoc, before ReleaseDoc's
    /// result is checked.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_MessageEventHandler([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Message, [InAttribute()] [OutAttribute()] ref bool Suspend);
    /// <summary>
    /// Suspend is an out parameter here, so every handler must assign it before returning, unlike
    /// the by-reference flag of the other handlers.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_WaitingEventHandler([InAttribute()] int NumberOfDocuments, out bool Suspend);
    [ComVisibleAttribute(false)]
    public delegate void IReleaseProcessorEvents_RestartEventHandler([InAttribute()] [OutAttribute()] ref bool Suspend);

    internal sealed partial class IReleaseProcessorEvents_EventProvider {
        /// <summary>
        /// Each accessor forwards to the provider's add_ or remove_ method for the same event; the
        /// public events of ReleaseProcessorClass reach these through the interface.
        /// </summary>
        event IReleaseProcessorEvents_AfterBatchOpenedEventHandler IReleaseProcessorEvents_Event.AfterBatchOpened { add { add_AfterBatchOpened(value); } remove { remove_AfterBatchOpened(value); } }
        event IReleaseProcessorEvents_BeforeBatchClosedEventHandler IReleaseProcessorEvents_Event.BeforeBatchClosed { add { add_BeforeBatchClosed(value); } remove { remove_BeforeBatchClosed(value); } }
        event IReleaseProcessorEvents_AfterDocumentOpenedEventHandler IReleaseProcessorEvents_Event.AfterDocumentOpened { add { add_AfterDocumentOpened(value); } remove { remove_AfterDocumentOpened(value); } }
        event IReleaseProcessorEvents_AfterDocumentReleasedEventHandler IReleaseProcessorEvents_Event.AfterDocumentReleased { add { add_AfterDocumentReleased(value); } remove { remove_AfterDocumentReleased(value); } }
        event IReleaseProcessorEvents_ErrorEventHandler IReleaseProcessorEvents_Event.Error { add { add_Error(value); } remove { remove_Error(value); } }
        event IReleaseProcessorEvents_DocErrorEventHandler IReleaseProcessorEvents_Event.DocError { add { add_DocError(value); } remove { remove_DocError(value); } }
        event IReleaseProcessorEvents_MessageEventHandler IReleaseProcessorEvents_Event.Message { add { add_Message(value); } remove { remove_Message(value); } }
        event IReleaseProcessorEvents_WaitingEventHandler IReleaseProcessorEvents_Event.Waiting { add { add_Waiting(value); } remove { remove_Waiting(value); } }
        event IReleaseProcessorEvents_AfterDocumentQueuedEventHandler IReleaseProcessorEvents_Event.AfterDocumentQueued { add { add_AfterDocumentQueued(value); } remove { remove_AfterDocumentQueued(value); } }
        event IReleaseProcessorEvents_RestartEventHandler IReleaseProcessorEvents_Event.Restart { add { add_Restart(value); } remove { remove_Restart(value); } }

        /// <summary>
        /// The teardown that Dispose runs: every advised sink is unadvised and the connection point released.
        /// </summary>
        private void Finalize() {
            lock (this) {
                // Returns at once when already torn down, so a second call does nothing; the lock
                // keeps two callers from unadvising the same cookies.
                if (this.m_ConnectionPoint == null) {
                    return;
                }
                // Each sink helper is removed by the cookie it was given when advised.
                foreach (IReleaseProcessorEvents_SinkHelper sink in this.m_aEventSinkHelpers) {
                    this.m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                }
                // ReleaseComObject throws for an object that is not a runtime-callable wrapper, so
                // a managed connection point is only dropped.
                if (Marshal.IsComObject(this.m_ConnectionPoint)) Marshal.ReleaseComObject(this.m_ConnectionPoint);
                // Clearing both fields sends any later call to the early return above.
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
            }
        }
    }
}
