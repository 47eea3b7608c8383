// Stands in for the registry entries of the controller's COM server: stubs/ole32 (the COM
// runtime stand-in) calls Create with the CLSID that a program asks CoCreateInstance for, and
// gets the IUnknown of a new object of the class here that carries that CLSID as its [Guid]
// (one class per coclass: Controller, Point, Vector, VersionInfo …).
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace BribeDorServer
{
    public static class Registry
    {
        /// <summary>The controllers created so far, newest last (tests look at their machine).</summary>
        public static readonly System.Collections.Generic.List<Controller> Controllers = new System.Collections.Generic.List<Controller>();

        public static IntPtr Create(string clsid)
        {
            var guid = new Guid(clsid);
            var type = typeof(Registry).Assembly.GetTypes().FirstOrDefault(t =>
                t.IsClass && t.IsDefined(typeof(ComVisibleAttribute), false) && t.GUID == guid);
            if (type == null)
                return IntPtr.Zero;
            object obj = Activator.CreateInstance(type);
            if (obj is Controller c)
                Controllers.Add(c);
            return Marshal.GetIUnknownForObject(obj);
        }
    }
}
