// Stand-in for the registry's class table of the DotScale OCX: stubs/ole32's CoCreateInstance
// calls Registry.Create with the CLSID asked for.
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace DotScaleServer
{
    public static class Registry
    {
        public static IntPtr Create(string clsid)
        {
            Guid id = new Guid(clsid);
            Type t = typeof(Registry).Assembly.GetTypes().FirstOrDefault(x => x.IsClass && x.IsDefined(typeof(GuidAttribute), false) && x.GUID == id);
            return t == null ? IntPtr.Zero : Marshal.GetIUnknownForObject(Activator.CreateInstance(t));
        }
    }
}
