using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;


namespace NorbeNex
{
  public partial class LogWindow : Window
  {
    private MainWindow _mainWindow;
    private List<Log> _logs;

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="mainWindow">リソース効率化のためメインウィンドウの参照をもらう</param>
    /// <param name="logs">メインウィンドウのログリスト</param>
    public LogWindow(MainWindow mainWindow, List<Log> logs)
    {
      InitializeComponent();

      _mainWindow = mainWindow;
      _logs = logs;

      // This subscription keeps the window referenced by the main window, so it must be removed in
      // Window_Closing.
      _mainWindow.OnLog += OnNewLog;
    }


    /// <summary>
    /// ウィンドウの読み込み完了時
    /// ウィンドウサイズ限界値の設定
    /// テキストボックスの更新
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Window_Loaded(object sender, RoutedEventArgs e)
    {
      // SizeToContent has sized the window to its content, so the starting size becomes the
      // minimum and the text box never ends up narrower than 600.
      MinWidth = ActualWidth;
      MinHeight = ActualHeight;

      SetTextBox();
    }

    /// <summary>
    ///  終了時
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
    {
      _mainWindow.OnLog -= OnNewLog;
    }

    /// <summary>
    /// ウィンドウサイズ変更時
    /// テキストボックスの横幅を変更
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Window_SizeChanged(object sender, SizeChangedEventArgs e)
    {
      // 前のサイズが0のときはスルー
      if (e.PreviousSize.Width <= 0)
      {
        // The first layout pass reports a previous width of 0, so adding the full new width here
        // would roughly double the text box width.
        return;
      }

      // テキストボックスの表示領域の横幅変更
      txtBox.Width += e.NewSize.Width - e.PreviousSize.Width;
    }

    private void BtnWarning_Checked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }

    private void BtnWarning_Unchecked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }

    private void BtnError_Checked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }

    private void BtnError_Unchecked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }

    private void BtnMessage_Checked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }

    private void BtnMessage_Unchecked(object sender, RoutedEventArgs e)
    {
      SetTextBox();
    }





    /// <summary>
    /// TextBoxの文字列変更
    /// </summary>
    private void SetTextBox()
    {
      // ログリストがないとき何もしない
      if (_logs == null)
      {
        // The toggle buttons fire Checked inside InitializeComponent, before _logs is assigned, so
        // this path runs with a null list.
        return;
      }

      txtBox.Text = "";
      // The initial capacity assumes about 30 characters per entry, so 100 logs reserve 3000
      // characters. The builder still grows if entries are longer.
      StringBuilder builder = new StringBuilder(_logs.Count * 30);

      for (int i = 0; i < _logs.Count; i++)
      {
        if (_logs[i].Type == LogType.Error)
        {
          if (btnError.IsChecked == true)
          {
            builder.Append("[Error]" + _logs[i].Str + System.Environment.NewLine);
          }
        }
        else if (_logs[i].Type == LogType.Warning)
        {
          if (btnWarning.IsChecked == true)
          {
            builder.Append("[Warning]" + _logs[i].Str + System.Environment.NewLine);
          }
        }
        else if (_logs[i].Type == LogType.Message)
        {
          if (btnMessage.IsChecked == true)
          {
            builder.Append("[Message]" + _logs[i].Str + System.Environment.NewLine);
          }
        }
      }

      txtBox.Text = builder.ToString();
    }

    /// <summary>
    /// ログが変更されたときのイベント
    /// </summary>
    /// <param name="log">追加されたログ</param>
    private void OnNewLog(Log log)
    {
      // The main window has already added the entry to the list this window shares.
      // The whole text is rebuilt on every new entry, so each append costs time in proportion to
      // the list length.
      SetTextBox();
    }
  }
}
