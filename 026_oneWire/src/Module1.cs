/*
 * Declares native bindings for WinUSB pipe and control transfers, SetupAPI device enumeration,
 * file handles, tick counts, sleeping and C heap allocation, and adds small 1-Wire helpers on top
 * of the touch routines. The write helpers report success only when the byte read back during the
 * touch equals the byte sent. DoAllTempConverts chains a bus reset, a skip-ROM write, a powered
 * convert write, a one-second wait and a final level call, and returns 1 or 0.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
	/// <summary>
	/// Each import returns the raw native result, and handles travel as void*; for the
	/// int-returning WinUsb and SetupDi calls zero means failure, and SetLastError lets
	/// Marshal.GetLastWin32Error read the cause afterwards.
	/// </summary>
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int WinUsb_ReadPipe(void* param_0, byte param_1, byte* param_2, uint param_3, uint* param_4, _OVERLAPPED* param_5);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int WinUsb_ControlTransfer(void* param_0, _WINUSB_SETUP_PACKET param_1, byte* param_2, uint param_3, uint* param_4, _OVERLAPPED* param_5);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int WinUsb_WritePipe(void* param_0, byte param_1, byte* param_2, uint param_3, uint* param_4, _OVERLAPPED* param_5);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int WinUsb_QueryInterfaceSettings(void* param_0, byte param_1, _USB_INTERFACE_DESCRIPTOR* param_2);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int WinUsb_QueryPipe(void* param_0, byte param_1, byte param_2, _WINUSB_PIPE_INFORMATION* param_3);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal static extern ulong GetTickCount64();

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal static extern void Sleep(uint param_0);

	/// <summary>
	/// Blocks from malloc live outside the garbage collector and must be released through the
	/// imported free.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern void* malloc(ulong param_0);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int SetupDiGetDeviceInterfaceDetailW(void* param_0, _SP_DEVICE_INTERFACE_DATA* param_1, _SP_DEVICE_INTERFACE_DETAIL_DATA_W* param_2, uint param_3, uint* param_4, _SP_DEVINFO_DATA* param_5);

	/// <summary>
	/// The device information set returned here stays allocated until it is passed to
	/// SetupDiDestroyDeviceInfoList.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern void* SetupDiGetClassDevsW(_GUID* param_0, char* param_1, HWND__* param_2, uint param_3);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int WinUsb_Free(void* param_0);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern void free(void* param_0);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int CloseHandle(void* param_0);

	/// <summary>
	/// Takes the file handle opened by CreateFileW and writes the WinUSB interface handle through
	/// param_1; that handle is released with WinUsb_Free before the file handle is closed.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int WinUsb_Initialize(void* param_0, void** param_1);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern void* CreateFileW(char* param_0, uint param_1, uint param_2, _SECURITY_ATTRIBUTES* param_3, uint param_4, uint param_5, void* param_6);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int WinUsb_SetPipePolicy(void* param_0, byte param_1, uint param_2, uint param_3, void* param_4);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int WinUsb_GetPipePolicy(void* param_0, byte param_1, uint param_2, uint* param_3, void* param_4);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	internal unsafe static extern int SetupDiEnumDeviceInterfaces(void* param_0, _SP_DEVINFO_DATA* param_1, _GUID* param_2, uint param_3, _SP_DEVICE_INTERFACE_DATA* param_4);

	[DllImport("*", ExactSpelling = false, SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal unsafe static extern int SetupDiDestroyDeviceInfoList(void* param_0);

     internal static int DoAllTempConverts(int portnum)
    {
        // The reset's result is ignored; only the two writes and the final level call decide the
        // return value.
        owTouchReset(portnum);
        // Skip-ROM addresses every device on the bus at once, so the single convert command that
        // follows starts a conversion in all sensors.
        if (owWriteByte(portnum, 204) == 0) // SKIP_ROM
            return 0;
        // The convert command goes through owWriteBytePower rather than owWriteByte, and the bus
        // is then left untouched for the whole delay.
        if (owWriteBytePower(portnum, 68) == 0) // CONVERT_T
            return 0;

        // Blocks the calling thread for a full second; nothing polls for early completion.
        msDelay(1000);
        // Returns 1 only when owLevel reports 0, and 0 for any other result.
        if (owLevel(portnum, 0) == 0)
            return 1;
        else
            return 0;
    }

    internal static int owWriteByte(int portnum, int sendbyte)
    {
        // Success is judged by the echo: sending 204 and reading back 204 gives 1, while any other
        // read-back value gives 0.
        return owTouchByte(portnum, sendbyte)== sendbyte ? 1 : 0;
    }

    internal static void msDelay(int len)
    {
        // A negative len wraps when cast to uint, so -1 becomes 4294967295 milliseconds.
        Sleep((uint)len);  // NOTE millisec...
    }

    internal static UInt64 msGettick()
    {
        // The unchecked cast to long and back leaves the bits unchanged, so the result equals the
        // native tick count.
        long result = (long)(GetTickCount64());
        return (UInt64)result;
    }

    internal static int owWriteBytePower(int portnum, int sendbyte)
    {
        // Uses the same echo check as owWriteByte, but through the power variant of the touch.
        return owTouchBytePower(portnum, sendbyte)== sendbyte ? 1 : 0;
    }
}
