using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using BribeDor;

namespace NorbeNex
{
    /// <summary>
    /// One port of a rack in the port strip: its number and the components it holds, with a
    /// context menu to clear it or clear all ports.
    /// </summary>
    public class Port
    {
        private readonly PortSlot _slot;
        private readonly TextBlock _contents;
        private readonly ScaleTransform _scale;

        public event EventHandler Cleared;

        public StackPanel StackPanel { get; }

        public Port(MainWindow window, Border border, StackPanel panel, ScaleTransform scale, ClassRack rack, int index, RoutedEventHandler clearAll)
        {
            _slot = new PortSlot(rack, index);
            _scale = scale;
            StackPanel = new StackPanel { Margin = new Thickness(5), Width = 110 };
            StackPanel.Children.Add(new TextBlock { Text = _slot.Label, Style = (Style)window.FindResource("DefaultSubTextBlockStyle") });
            _contents = new TextBlock { TextWrapping = TextWrapping.Wrap };
            StackPanel.Children.Add(_contents);

            MenuItem clear = new MenuItem { Header = "Clear" };
            clear.Click += (s, e) => Clear();
            MenuItem all = new MenuItem { Header = "Clear All" };
            all.Click += clearAll;
            StackPanel.ContextMenu = new ContextMenu { Style = (Style)window.FindResource("DefaultContextMenuStyle") };
            StackPanel.ContextMenu.Items.Add(clear);
            StackPanel.ContextMenu.Items.Add(all);

            // The port strip's border shows which area the pointer is over.
            StackPanel.MouseEnter += (s, e) => border.BorderBrush = (Brush)window.FindResource("ControlHoverColor");
            StackPanel.MouseLeave += (s, e) => border.BorderBrush = (Brush)window.FindResource("ControlColor");

            panel.Children.Add(StackPanel);
            UpdateContents();
        }

        /// <summary>The first port of the strip keeps a wider gap on its left.</summary>
        public void SetAsStart() => StackPanel.Margin = new Thickness(15, 5, 5, 5);

        /// <summary>The last port of the strip keeps a wider gap on its right.</summary>
        public void SetAsEnd() => StackPanel.Margin = new Thickness(StackPanel.Margin.Left, 5, 15, 5);

        /// <summary>Records the port as empty (the operator has taken its components out).</summary>
        public void Clear()
        {
            _slot.Clear();
            UpdateContents();
            Cleared?.Invoke(this, EventArgs.Empty);
        }

        public void UpdateContents()
        {
            _contents.Text = _slot.IsEmpty ? "Empty" : _slot.Contents;
            StackPanel.Opacity = _slot.IsEmpty ? 0.6 : 1;
        }
    }

    /// <summary>What a port holds, as the controller's rack records it.</summary>
    public class PortSlot
    {
        private readonly ClassRack _rack;
        private readonly int _index;

        public PortSlot(ClassRack rack, int index)
        {
            _rack = rack;
            _index = index;
        }

        public string Label => "Port " + (_index + 1);
        public string Contents => _rack[_index].Contents ?? "";
        public bool IsEmpty => Contents.Split(new[] { '+' }, StringSplitOptions.RemoveEmptyEntries).Length == 0;
        public void Clear() => _rack[_index].Contents = "";
    }
}
