// Stands in for the vendor's network-controller factory (VelbetorController,
// VelbetorCreateControllerEvent and its args), which connects to a controller on the network at an
// address, port and id and hands out its ClassController. Here the only controller there is is the
// simulated one of this machine: an address that names this machine gets a new controller of the
// COM class (created through the COM runtime stand-in, stubs/ole32, from stubs/BribeDorServer);
// any other address finds no controller.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;

namespace BribeDor
{
    public class VelbetorCreateControllerEventArgs : EventArgs
    {
        public bool flagAbortCreate;
        public ControllerErrorCodes errorCode;
        public object controller;
    }

    public delegate void VelbetorCreateControllerEventHandler(object sender, VelbetorCreateControllerEventArgs args);

    public static class VelbetorController
    {
        /// <summary>The controllers created since InitRecord, by "address:port:id".</summary>
        public static readonly Dictionary<string, ClassController> Record = new Dictionary<string, ClassController>();

        public static event VelbetorCreateControllerEventHandler VelbetorCreateControllerEvent;

        /// <summary>Starts a new record of created controllers.</summary>
        public static void InitRecord() => Record.Clear();

        /// <summary>
        /// The controller at ip:port with this id (the same one again for the same address), or null
        /// when none answers there. Each creation is also reported through VelbetorCreateControllerEvent.
        /// </summary>
        public static ClassController VelbetorCreateController(int port, string ip, short id)
        {
            var args = new VelbetorCreateControllerEventArgs { errorCode = ControllerErrorCodes.motionOk };
            string key = ip + ":" + port + ":" + id;
            if (!Record.TryGetValue(key, out ClassController controller))
            {
                if (IsThisMachine(ip))
                    Record[key] = controller = new ClassControllerClass();
                else
                    args.errorCode = ControllerErrorCodes.motionErrorOpeningDeviceDriver;
            }
            args.controller = controller;
            VelbetorCreateControllerEvent?.Invoke(null, args);
            return controller;
        }

        static bool IsThisMachine(string ip)
        {
            try
            {
                IPAddress[] local = NetworkInterface.GetAllNetworkInterfaces()
                    .SelectMany(n => n.GetIPProperties().UnicastAddresses).Select(u => u.Address).ToArray();
                return Dns.GetHostAddresses(ip).Any(a => IPAddress.IsLoopback(a) || local.Contains(a));
            }
            catch (System.Net.Sockets.SocketException)
            {
                return false;
            }
        }
    }
}
