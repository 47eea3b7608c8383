/*
 * Managed handler signature matching the probe event's three by-reference positions, hidden from
 * COM.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX;

[ComVisible(false)]
public delegate void __DotScaleControl_ProbeOccuredEventHandler([In] [Out] ref double XPosition, [In] [Out] ref double YPosition, [In] [Out] ref double APosition);
