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
	    private void Application_Startup(object sender, StartupEventArgs e)
		{
            try
            {
                Ctrl = new Instance();
			}
			catch(Exception err)
			{
				MessageBox.Show(err.Message,"Error", MessageBoxButton.OK, MessageBoxImage.Error);
                // Rethrowing out of Startup ends the application before any window opens; only the
                // message is carried over.
                throw new Exception(err.Message);
            }


            // Reached only once the controller exists.
            MainWindow mainWindow = new MainWindow(new MainViewModel(Ctrl));
			mainWindow.Show();						
		}
	}
}
