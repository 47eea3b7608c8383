using System.Windows;
using System;
using Velbetor;
using Velbetor.MVVM;

namespace RotaryTableUtility
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : System.Windows.Application
    {
        private Instance Ctrl;

	    private void Application_Startup(object sender, StartupEventArgs e)
		{
            try
            {
                // The controller's COM class (here through the COM runtime stand-in).
                BribeDor.ClassController controller = new BribeDor.ClassControllerClass();
                controller.Initialise();
                Ctrl = new Instance(controller);
			}
			catch(Exception err)
			{
				MessageBox.Show(err.Message,"Error", MessageBoxButton.OK, MessageBoxImage.Error);
                // Rethrowing out of Startup ends the application before any window opens; only the
                // message is carried over.
                throw new Exception(err.Message);
            }


            // Reached only once the controller exists.
            MainViewModel viewModel = new MainViewModel(Ctrl);
            MainWindow mainWindow = new MainWindow(viewModel);
			mainWindow.Show();
            // The controller is polled while the window is open.
            var poll = new System.Windows.Threading.DispatcherTimer { Interval = TimeSpan.FromMilliseconds(100) };
            poll.Tick += (s, a) => viewModel.Update();
            poll.Start();						
		}
	}
}
