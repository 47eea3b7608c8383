using System.Runtime.InteropServices;
using System.Security;

// The part of Module1 missing from the first commit: the 1-Wire link layer it calls (outside
// code, linked into the same image, hence "*"), the ROM search on top of it, and the Windows
// types the WinUsb/SetupApi declarations name.
internal partial class Module1
{
	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owAcquireEx(string port_zstr);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern void owRelease(int portnum);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owTouchReset(int portnum);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owTouchBit(int portnum, int sendbit);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owTouchByte(int portnum, int sendbyte);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owTouchBytePower(int portnum, int sendbyte);

	[SuppressUnmanagedCodeSecurity]
	[DllImport("*", CallingConvention = CallingConvention.Cdecl)]
	internal static extern int owLevel(int portnum, int new_level);

	// ROM search state (the 1-Wire search algorithm): the last ROM found and its last discrepancy.
	static byte[] _rom = new byte[8];
	static int _lastDiscrepancy;
	static bool _lastDevice;

	/// <summary>Finds the first device on the bus; its ROM id goes to rom. False when none answers.</summary>
	internal static bool owFirst(int portnum, byte[] rom)
	{
		_lastDiscrepancy = 0;
		_lastDevice = false;
		return owNext(portnum, rom);
	}

	/// <summary>Finds the next device after the one found last; false when the search is done.</summary>
	internal static bool owNext(int portnum, byte[] rom)
	{
		if (_lastDevice || owTouchReset(portnum) == 0)
			return false;
		owWriteByte(portnum, 0xF0); // SEARCH_ROM
		int lastZero = 0;
		for (int bit = 1; bit <= 64; bit++)
		{
			int idBit = owTouchBit(portnum, 1), cmpBit = owTouchBit(portnum, 1);
			if (idBit == 1 && cmpBit == 1)
				return false; // no device took part
			int i = (bit - 1) / 8, mask = 1 << ((bit - 1) % 8);
			int dir;
			if (idBit != cmpBit)
				dir = idBit;
			else
			{
				dir = bit < _lastDiscrepancy ? ((_rom[i] & mask) != 0 ? 1 : 0) : (bit == _lastDiscrepancy ? 1 : 0);
				if (dir == 0)
					lastZero = bit;
			}
			_rom[i] = (byte)(dir == 1 ? _rom[i] | mask : _rom[i] & ~mask);
			owTouchBit(portnum, dir);
		}
		if (docrc8(_rom, 8) != 0)
			return false;
		_lastDiscrepancy = lastZero;
		_lastDevice = lastZero == 0;
		System.Array.Copy(_rom, rom, 8);
		return true;
	}

	/// <summary>Dallas/Maxim CRC8 (x^8 + x^5 + x^4 + 1) of the first n bytes; 0 over data and its CRC.</summary>
	internal static int docrc8(byte[] data, int n)
	{
		int crc = 0;
		for (int i = 0; i < n; i++)
		{
			int b = data[i];
			for (int j = 0; j < 8; j++, b >>= 1)
			{
				int mix = (crc ^ b) & 1;
				crc >>= 1;
				if (mix != 0)
					crc ^= 0x8C;
			}
		}
		return crc;
	}
}

internal struct _OVERLAPPED { }
internal struct _WINUSB_SETUP_PACKET { }
internal struct _USB_INTERFACE_DESCRIPTOR { }
internal struct _WINUSB_PIPE_INFORMATION { }
internal struct _SP_DEVICE_INTERFACE_DATA { }
internal struct _SP_DEVICE_INTERFACE_DETAIL_DATA_W { }
internal struct _SP_DEVINFO_DATA { }
internal struct HWND__ { }
internal struct _SECURITY_ATTRIBUTES { }
internal struct _GUID { }
