/*
 * Receives the BatchAvailable callback of the runtime session event interface and forwards it to
 * one stored delegate.
 */
using System.Runtime.InteropServices;

namespace Galtarix.DBLite
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __RuntimeSession_SinkHelper : __RuntimeSession
    {
        public __RuntimeSession_BatchAvailableEventHandler m_BatchAvailableDelegate;
       
        public int m_dwCookie;

        public void BatchAvailable()
        {
            // With no delegate set, the callback returns without doing anything, so an event
            // raised before a handler is attached is dropped.
            if (this.m_BatchAvailableDelegate != null)
            {
                this.m_BatchAvailableDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the sink; both fields start empty.
        /// </summary>
        internal __RuntimeSession_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_BatchAvailableDelegate = null;
        }
    }
}
