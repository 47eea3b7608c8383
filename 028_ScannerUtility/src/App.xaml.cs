using System.Configuration;
using System.Windows;
using System.Windows.Threading;

namespace ScannerUtility;

/// <summary>
/// Connects to the controller named by the ControllerAddress and ControllerId settings
/// (App.config), wraps it in Instance and shows the main window, whose view model is polled.
/// </summary>
public partial class App : Application
{
    private void Application_Startup(object sender, StartupEventArgs e)
    {
        Controller.Init();
        string address = ConfigurationManager.AppSettings["ControllerAddress"];
        short id = short.Parse(ConfigurationManager.AppSettings["ControllerId"]);
        if (!Controller.Connect(address, id))
        {
            MessageBox.Show("No controller at " + address, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            Shutdown();
            return;
        }
        var window = new MainWindow(new Velbetor.MVVM.Instance(Controller.ActiveController));
        window.Show();
        var poll = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(100) };
        poll.Tick += (s, a) => ((MainViewModel)window.DataContext).Update();
        poll.Start();
    }
}
