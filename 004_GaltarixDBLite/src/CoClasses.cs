/*
 * Declares the managed side of the DBLite COM type library. It has coclass interfaces that bind
 * each default interface to its implementing class, an IDispatch-only Process interface, and the
 * event interface for the runtime session's BatchAvailable event. RuntimeSession joins
 * _RuntimeSession with __RuntimeSession_Event, so one session reference carries both the session's
 * members and the event. RuntimeSessionClass declares the matching add and remove methods.
 */
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    // The coclass interfaces of the type library: each is the default interface of its coclass
    // under the coclass's name, so that "new Batch()" makes a BatchClass.
    [ComImport, Guid("2999C544-B4AC-491B-B2E5-20ED5E601501"), CoClass(typeof(BatchClass))]
    public interface Batch : _Batch
    {
    }

    [ComImport, Guid("C49DF777-F12D-11D3-A41D-009027253C28"), CoClass(typeof(BatchCollectionClass))]
    public interface BatchCollection : _BatchCollection
    {
    }

    [ComImport, Guid("33FC4548-3160-49D9-A92E-9A7687B98427"), CoClass(typeof(BatchFieldNamesCollectionClass))]
    public interface BatchFieldNamesCollection : _BatchFieldNamesCollection
    {
    }

    [ComImport, Guid("F82FCD13-2639-4489-9F14-AD2D4397EBD6"), CoClass(typeof(BatchFieldValuesCollectionClass))]
    public interface BatchFieldValuesCollection : _BatchFieldValuesCollection
    {
    }

    [ComImport, Guid("1436CAA4-EA03-4DEC-BF75-490B7271147C"), CoClass(typeof(LoginClass))]
    public interface Login : _Login
    {
    }

    [ComImport, Guid("C8BFB34F-022A-478E-8E08-D6D575517969"), CoClass(typeof(Login2Class))]
    public interface Login2 : _Login2
    {
    }

    /// <summary>
    /// This is the only coclass interface here that also takes an event interface, so
    /// BatchAvailable handlers can be added through a session reference.
    /// </summary>
    [ComImport, Guid("12B03468-AD0F-423A-AA7B-59C7D7A13D46"), CoClass(typeof(RuntimeSessionClass))]
    public interface RuntimeSession : _RuntimeSession, __RuntimeSession_Event
    {
    }

    [ComImport, Guid("C49DF783-F12D-11D3-A41D-009027253C28"), CoClass(typeof(ProcessCollectionClass))]
    public interface ProcessCollection : _ProcessCollection
    {
    }

    [ComImport, Guid("C49DF77D-F12D-11D3-A41D-009027253C28"), CoClass(typeof(PublishedBatchClassClass))]
    public interface PublishedBatchClass : _PublishedBatchClass
    {
    }

    [ComImport, Guid("C49DF77F-F12D-11D3-A41D-009027253C28"), CoClass(typeof(PublishedBatchClassCollectionClass))]
    public interface PublishedBatchClassCollection : _PublishedBatchClassCollection
    {
    }

    /// <summary>A process of the installation as a process collection takes it.</summary>
    [ComImport, Guid("0F5C3E2A-6B1D-4C8E-9A47-3D2B1E6F8C51"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Process
    {
    }

    /// <summary>The BatchAvailable event of a runtime session: its handlers are joined and left through the event provider.</summary>
    [ComEventInterface(typeof(__RuntimeSession), typeof(__RuntimeSession_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __RuntimeSession_Event
    {
        /// <summary>
        /// Because of the ComEventInterface attribute, calls on this interface are served by
        /// __RuntimeSession_EventProvider, which connects the handler to the __RuntimeSession
        /// source interface.
        /// </summary>
        void add_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler NewDelegate);
        void remove_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler OldDelegate);
    }

    public partial class RuntimeSessionClass
    {
        /// <summary>
        /// These are declared extern, so the class gives no managed body for joining or leaving
        /// BatchAvailable. Their signatures must stay the same as the event interface's.
        /// </summary>
        public virtual extern void add_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler NewDelegate);
        public virtual extern void remove_BatchAvailable(__RuntimeSession_BatchAvailableEventHandler OldDelegate);
    }
}
