/*
 * Gives the program's unsafe code raw native memory and the driver entry points as static members,
 * so native buffers come from @new, each is paired with delete, and the driver is reached through
 * the imports below.
 */
using System.Runtime.InteropServices;

// The C++/CLI module's global functions: the C++ new/delete operators and the Jalsalia driver
// calls (jalsalia.dll; here stubs/jalsalia).
internal static unsafe class Module1
{
    internal static void* @new(uint size) => (void*)Marshal.AllocHGlobal((int)size);

    internal static void delete(void* p) => Marshal.FreeHGlobal((System.IntPtr)p);

    [DllImport("jalsalia.dll")] internal static extern bool JalsaliaIsDriverOpen();
    [DllImport("jalsalia.dll")] internal static extern bool JalsaliaOpenDriver();
    [DllImport("jalsalia.dll")] internal static extern void JalsaliaCloseDriver();
    [DllImport("jalsalia.dll")] internal static extern int JalsaliaGetDeviceCount();
    [DllImport("jalsalia.dll")] internal static extern bool JalsaliaTestAxis(int axis, int milliAmps, int durationMs, int algorithm);
    [DllImport("jalsalia.dll")] internal static extern int Velbetor_Total_Sample_Count();
    [DllImport("jalsalia.dll")] internal static extern int Velbetor_Read_045_Test_Data(int axis, double* buffer, int size, int start);
}
