/*
 * Three consecutive bytes in blue, green, red order; Pack = 1 keeps padding out of the marshalled
 * layout.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX;

[Guid("7566AF6C-56A8-4BEB-9615-A0833B53B52F")]
[StructLayout(LayoutKind.Sequential, Pack = 1)]
public struct RGBByte
{
	public byte Blue;

	public byte Green;

	public byte Red;
}
