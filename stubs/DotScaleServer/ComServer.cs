// Stand-in for the registry's class table of the DotScale OCX: stubs/ole32's CoCreateInstance
// calls ComServer.Create with the CLSID asked for.
using System;
using System.Linq;
using System.Runtime.InteropServices;

public static class ComServer
{
    public static IntPtr Create(string clsid)
    {
        Guid id = new Guid(clsid);
        Type t = typeof(ComServer).Assembly.GetTypes().FirstOrDefault(x => x.IsClass && x.IsDefined(typeof(GuidAttribute), false) && x.GUID == id);
        return t == null ? IntPtr.Zero : Marshal.GetIUnknownForObject(Activator.CreateInstance(t));
    }
}
