/*
 * Shows a text notice centred on its owner without taking focus, and closes it two seconds after
 * it loads.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;

namespace NorbeNex
{
    /// <summary>A short notice that closes itself after two seconds.</summary>
    public class NotificationWindow : Window
    {
        public NotificationWindow(string text)
        {
            SizeToContent = SizeToContent.WidthAndHeight;
            WindowStyle = WindowStyle.ToolWindow;
            ShowActivated = false;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            Content = new TextBlock { Text = text, Margin = new Thickness(20), FontSize = 16 };
            DispatcherTimer timer = new DispatcherTimer { Interval = TimeSpan.FromSeconds(2) };
            timer.Tick += (s, e) => { timer.Stop(); Close(); };
            // The timer starts on Loaded, not in the constructor, so the two seconds count from
            // when the window appears.
            Loaded += (s, e) => timer.Start();
        }
    }
}
