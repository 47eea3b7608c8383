// Stand-in for the VB6 functions of Microsoft.VisualBasic.Compatibility (VB6 compatibility
// library, not to be had here): Format and the twip/pixel conversions that 021, 029 and 031 call.
using System;
using System.Drawing;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [StandardModule]
    public static class Support
    {
        static double dpiX, dpiY;

        static void ReadDpi()
        {
            if (dpiX != 0) return;
            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero)) { dpiX = g.DpiX; dpiY = g.DpiY; }
        }

        public static double TwipsPerPixelX() { ReadDpi(); return 1440 / dpiX; }
        public static double TwipsPerPixelY() { ReadDpi(); return 1440 / dpiY; }
        public static double TwipsToPixelsX(double X) { return X / TwipsPerPixelX(); }
        public static double TwipsToPixelsY(double Y) { return Y / TwipsPerPixelY(); }
        public static double PixelsToTwipsX(double X) { return X * TwipsPerPixelX(); }
        public static double PixelsToTwipsY(double Y) { return Y * TwipsPerPixelY(); }

        /// <summary>VB6 Format: a numeric string is formatted as the number it holds.</summary>
        public static string Format(object Expression, string Style = "")
        {
            if (Expression is string s && Information.IsNumeric(s)) Expression = Conversions.ToDouble(s);
            return Strings.Format(Expression, Style);
        }
    }
}
