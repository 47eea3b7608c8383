/*
 * Builds the main window around a view model made from the given instance, binds it as the
 * DataContext, and lets the view model close the window by raising CloseRequested.
 */
using System.Windows;

namespace ScannerUtility;

public partial class MainWindow : Window
{
    internal MainWindow(Velbetor.MVVM.Instance ctrl)
    {
        InitializeComponent();
        ViewModel = new MainViewModel(ctrl);
        DataContext = ViewModel;
        ViewModel.CloseRequested += Close;
    }

    #region Fields
    private readonly MainViewModel ViewModel;
    #endregion
}
