/*
 * Colour with double channels in blue, green, red order; Pack = 4 caps field alignment at four
 * bytes when marshalled.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX;

[StructLayout(LayoutKind.Sequential, Pack = 4)]
[Guid("0D5DD175-FAF2-465C-9B81-47C1FC91700D")]
public struct RGBDouble
{
	public double Blue;

	public double Green;

	public double Red;
}
