// Stand-in for the native processors' connection points: keeps the advised event sinks of each event interface.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace Galtarix.Ascent
{
    public class ConnectionPointContainer : IConnectionPointContainer
    {
        private readonly Dictionary<Guid, ConnectionPoint> m_points = new Dictionary<Guid, ConnectionPoint>();

        public ConnectionPointContainer(params Type[] eventInterfaces)
        {
            foreach (Type t in eventInterfaces)
                m_points[t.GUID] = new ConnectionPoint(this, t.GUID);
        }

        /// <summary>The sinks advised for the event interface T, in advise order.</summary>
        public List<T> Sinks<T>() => m_points[typeof(T).GUID].Sinks.Values.OfType<T>().ToList();

        /// <summary>
        /// Throws in this stub, while a COM connection point container returns an enumerator over
        /// its connection points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (!m_points.TryGetValue(riid, out ConnectionPoint cp))
                throw new COMException("No connection point for " + riid, unchecked((int)0x80040200));
            ppCP = cp;
        }

        private class ConnectionPoint : IConnectionPoint
        {
            private readonly IConnectionPointContainer m_container;
            private readonly Guid m_iid;
            private int m_nextCookie = 1;
            internal readonly SortedDictionary<int, object> Sinks = new SortedDictionary<int, object>();

            internal ConnectionPoint(IConnectionPointContainer container, Guid iid)
            {
                m_container = container;
                m_iid = iid;
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                lock (Sinks)
                {
                    pdwCookie = m_nextCookie++;
                    Sinks[pdwCookie] = pUnkSink;
                }
            }

            public void Unadvise(int dwCookie)
            {
                lock (Sinks)
                    Sinks.Remove(dwCookie);
            }

            public void GetConnectionInterface(out Guid pIID) => pIID = m_iid;
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => ppCPC = m_container;
            /// <summary>
            /// Throws in this stub, while a COM connection point returns an enumerator over its
            /// current connections.
            /// </summary>
            public void EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();
        }
    }
}
