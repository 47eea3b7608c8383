using System;
using System.Runtime.InteropServices;

namespace BrasaVik
{
    /// <summary>Windows loader calls used to load the lighting library by name at run time.</summary>
    internal static class NativeMethods
    {
        [DllImport("kernel32.dll")] public static extern IntPtr LoadLibrary(string dllToLoad);
        [DllImport("kernel32.dll")] public static extern IntPtr GetProcAddress(IntPtr hModule, string procedureName);
        [DllImport("kernel32.dll")] public static extern bool FreeLibrary(IntPtr hModule);
    }
}
