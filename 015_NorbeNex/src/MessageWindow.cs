/*
 * Shows a modal message with either an OK button or Cancel and Confirm buttons, and records in
 * Result which button closed it. ShowDialog builds the text and the buttons on each call, then
 * blocks until a button click sets Result and closes the window.
 */
using System.Windows;
using System.Windows.Controls;

namespace NorbeNex
{
    public enum MessageWindowButtonType { Ok, CancelConfirm }

    public enum MessageWindowResultType { None, Ok, Cancel, Confirm }

    /// <summary>A modal question: the text, and the buttons of the type; Result is the one pressed.</summary>
    public class MessageWindow : Window
    {
        /// <summary>
        /// Stays None, the enum's first value, if the window is closed without pressing a button,
        /// for example from the title bar.
        /// </summary>
        public MessageWindowResultType Result { get; private set; }

        public MessageWindow()
        {
            SizeToContent = SizeToContent.WidthAndHeight;
            ResizeMode = ResizeMode.NoResize;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
        }

        public bool? ShowDialog(string text, string title, MessageWindowButtonType type)
        {
            Title = title;
            StackPanel buttons = new StackPanel { Orientation = Orientation.Horizontal, HorizontalAlignment = HorizontalAlignment.Right };
            // Any type other than CancelConfirm falls through to a single OK button.
            if (type == MessageWindowButtonType.CancelConfirm)
            {
                buttons.Children.Add(Button("Cancel", MessageWindowResultType.Cancel));
                buttons.Children.Add(Button("Confirm", MessageWindowResultType.Confirm));
            }
            else
                buttons.Children.Add(Button("OK", MessageWindowResultType.Ok));
            StackPanel content = new StackPanel { Margin = new Thickness(10) };
            content.Children.Add(new TextBlock { Text = text, Margin = new Thickness(0, 0, 0, 10), TextWrapping = TextWrapping.Wrap, MaxWidth = 400 });
            content.Children.Add(buttons);
            Content = content;
            return ShowDialog();
        }

        private Button Button(string text, MessageWindowResultType result)
        {
            Button b = new Button { Content = text, MinWidth = 80, Margin = new Thickness(5, 0, 0, 0) };
            // Result is set before Close, so it already holds the choice when the blocking
            // ShowDialog call returns.
            b.Click += (s, e) => { Result = result; Close(); };
            return b;
        }
    }
}
