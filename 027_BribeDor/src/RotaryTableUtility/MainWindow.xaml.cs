/*
 * Main WPF window: the view model passed to the constructor becomes the DataContext for bindings,
 * and Window_Closing disposes that same view model.
 */
using System.ComponentModel;
using System.Windows;

namespace RotaryTableUtility
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow(MainViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }

        private void Window_Closing(object sender, CancelEventArgs e)
        {
            ((MainViewModel)DataContext).Dispose();
        }
    }
}
