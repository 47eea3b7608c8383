// Stands in for the COM connection point of the controller's event interface __ClassController:
// the program's event providers (023's __ClassController_EventProvider) find it through
// IConnectionPointContainer and advise their sink helpers on it; Fire calls every sink.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using BribeDor;

namespace BribeDorServer
{
    public class ConnectionPoint : IConnectionPoint
    {
        readonly IConnectionPointContainer container;
        readonly Dictionary<int, __ClassController> sinks = new Dictionary<int, __ClassController>();
        int nextCookie = 1;

        public ConnectionPoint(IConnectionPointContainer container) { this.container = container; }

        public int SinkCount => sinks.Count;

        public void Fire(Action<__ClassController> call)
        {
            foreach (__ClassController sink in sinks.Values.ToList())
                call(sink);
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = nextCookie++;
            sinks[pdwCookie] = (__ClassController)pUnkSink;
        }

        public void Unadvise(int dwCookie) => sinks.Remove(dwCookie);

        public void GetConnectionInterface(out Guid pIID) => pIID = typeof(__ClassController).GUID;

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => ppCPC = container;

        public void EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();
    }
}
