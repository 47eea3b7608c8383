using System.Runtime.InteropServices;
using System.Windows;

namespace NorbeNex
{
    public static class Helper
    {
        [DllImport("user32.dll")]
        private static extern bool SetCursorPos(int x, int y);

        /// <summary>Moves the mouse pointer to the middle of the element (keyboard navigation).</summary>
        public static void SetMousePosition(FrameworkElement element)
        {
            Point p = element.PointToScreen(new Point(element.ActualWidth / 2, element.ActualHeight / 2));
            SetCursorPos((int)p.X, (int)p.Y);
        }
    }
}
