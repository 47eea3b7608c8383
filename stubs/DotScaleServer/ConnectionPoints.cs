// Stand-in for the COM connection points of the OCX's event interfaces: the sinks clients advise
// (the interop's sink helpers, or 001's multicasters) are kept and called by the server.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;

namespace DotScaleServer
{
    public class ConnectionPoint : IConnectionPoint
    {
        readonly Guid iid;
        readonly IConnectionPointContainer container;
        readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        int next = 1;

        public ConnectionPoint(IConnectionPointContainer container, Guid iid) { this.container = container; this.iid = iid; }

        /// <summary>The advised sinks, in order.</summary>
        public T[] Sinks<T>() { lock (sinks) return sinks.Values.OfType<T>().ToArray(); }

        public void GetConnectionInterface(out Guid pIID) { pIID = iid; }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = container; }
        /// <summary>
        /// Any sink is kept without checking it for the event interface, where COM refuses such a
        /// sink with CONNECT_E_CANNOTCONNECT.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie) { lock (sinks) { pdwCookie = next++; sinks[pdwCookie] = pUnkSink; } }
        public void Unadvise(int dwCookie) { lock (sinks) sinks.Remove(dwCookie); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
    }

    public abstract class ConnectionPointContainer : IConnectionPointContainer
    {
        protected readonly ConnectionPoint Events;

        protected ConnectionPointContainer(Guid iid) { Events = new ConnectionPoint(this, iid); }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            Events.GetConnectionInterface(out Guid iid);
            // COM callers get E_INVALIDARG from this ArgumentException, not
            // CONNECT_E_NOCONNECTION.
            if (riid != iid) throw new ArgumentException("CONNECT_E_NOCONNECTION");
            ppCP = Events;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
    }
}
