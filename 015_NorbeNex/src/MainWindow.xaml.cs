/*
 * A WPF main window that drives a machine controller from the BribeDor library. On load it builds
 * one Port view per rack port, fills a list of tools from their '+'-separated component strings,
 * and shows position, power, tool and component state. Datum, select, store and add each send one
 * controller command tagged with a handle constant and disable the buttons, and OnMotionEvent
 * switches on that handle to finish the operation. Adding a tool is a loop: ProcessAddToolHandle
 * loads the next missing components from a matching port or asks for a manual load, and each
 * completed load comes back through the AddToolHandle case until the tool's component count is
 * reached. Controller callbacks are marshalled onto the UI thread with Dispatcher.Invoke, and
 * failures are reported in a message box and appended to the shared log list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Input;
using System.Windows.Documents;
using System.CodeDom.Compiler;
using BribeDor;
using System.ComponentModel;
using Microsoft.Win32;

namespace NorbeNex
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window, IDisposable
    {
        /// <summary>
        /// These brushes are read once, when the class is first used, so Application.Current and
        /// these resource keys must already exist by then.
        /// </summary>
        private static readonly SolidColorBrush SubTextColor = (SolidColorBrush)Application.Current.Resources["SubTextColor"];
        private static readonly SolidColorBrush MainTextColor = (SolidColorBrush)Application.Current.Resources["MainTextColor"];
        private static readonly SolidColorBrush BrightTextColor = (SolidColorBrush)Application.Current.Resources["BrightTextColor"];
        private static readonly SolidColorBrush DefaultGreen = (SolidColorBrush)Application.Current.Resources["DefaultGreen"];
        private static readonly SolidColorBrush DefaultRed = (SolidColorBrush)Application.Current.Resources["DefaultRed"];
        private static readonly SolidColorBrush ControlColor = (SolidColorBrush)Application.Current.Resources["ControlColor"];
        private static readonly SolidColorBrush ControlHoverColor = (SolidColorBrush)Application.Current.Resources["ControlHoverColor"];
        
        /// <summary>
        /// Each tool definition becomes one list box item, in the same order, so index i here
        /// matches lstBoxTools.Items[i], as UpdateUI assumes. BtnSelectClicked and IsToolPresent
        /// use the same index into _controller.Tools, so the two collections are taken to be in the
        /// same order.
        /// </summary>
        private readonly ToolElement[] _toolElements;

        private static readonly string AddToolToolTip = "Add an external tool on to the machine connector";
        private static readonly string SelectToolToolTip = "Select this tool by collecting components stored in the rack(s)";
        private static readonly string StoreToolTip = "Store the selected components in the rack(s)";
        private static readonly string ClearToolTip = "Clear the machine connector of its contents";
        private static readonly string DatumToolTip = "Datum/Home the machine";
        
        /// <summary>
        /// Each controller command carries one of these handles, and OnMotionEvent reads
        /// item.Handle to decide which operation has just finished, so the values must stay
        /// distinct.
        /// </summary>
        public const short DatumHandle = 1;
        public const short SelectToolHandle = 2;
        public const short StoreHandle = 3;
        public const short AddToolHandle = 4;
        
        /// <summary>
        /// False from the moment a command is accepted until its completion is handled.
        /// OnErrorEvent shows a message box only while it is false.
        /// </summary>
        private bool _isIdle;
        private ClassController _controller;
        /// <summary>
        /// One array of Port views per controller rack, built in Window_Loaded in rack and port
        /// order, so _racks[i][j] shows _controller.Racks[i][j].
        /// </summary>
        private List<Port[]> _racks;
        private List<Log> _logs;

        private LogWindow _logWindow;
        private System.Windows.Threading.DispatcherTimer _timer;
        
        /// <summary>
        /// The keyboard cursor is one of three kinds of element: stkPanelConnector, a ListBoxItem
        /// in lstBoxTools, or a port StackPanel in stackPanelPorts.
        /// </summary>
        private FrameworkElement _selectedElement;

        /// <summary>
        /// The _toolElements index of the tool being assembled. BtnAddClicked sets it, and every
        /// pass of ProcessAddToolHandle reads it while the add is running.
        /// </summary>
        private int _addingToolIndex;

        public event OnLogEventHandler OnLog;
        public delegate void OnLogEventHandler(Log log);

        public event PropertyChangedEventHandler IsIdleChanged;
        public bool IsIdle
        {
            get => _isIdle;
            set
            {
                // The event is raised only when the value actually changes, so setting the same
                // value twice notifies once.
                if (_isIdle != value)
                {
                    _isIdle = value;
                    IsIdleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsIdle)));
                }
            }
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Freezes the first laid-out size as the minimum, so the window can only grow.
            // Window_SizeChanged then widens the panels by the size difference.
            MinHeight = ActualHeight;
            MinWidth = ActualWidth;

            // Keyboard navigation starts at the machine connector.
            _selectedElement = stkPanelConnector;

            Title = "NorbeNex - " + App.GetVersionString();
            txtBoxVersionNumber.Text = " - " + "NorbeNex " + App.GetVersionString();

            txtBoxPowerStatus.Text = "Power Status - " + GetPowerStatus();
            txtBoxMachineType.Text = "Machine Type - " + GetMachineType();

            if (_controller.Tools.CurrentTool() != null && _controller.Tools.CurrentTool().FriendlyName != null)
                txtBoxPHCTool.Text = _controller.Tools.CurrentTool().FriendlyName;
            else txtBoxPHCTool.Text = "None";
            
            // When the list is null, the text box keeps whatever text it already had.
            if (_controller.Tools.CurrentComponentList != null)
                txtBoxPHCComponents.Text = _controller.Tools.CurrentComponentList;

            txtBoxX.Text = _controller.PositionActual.x.ToString("0.0000");
            txtBoxY.Text = _controller.PositionActual.y.ToString("0.0000");
            txtBoxZ.Text = _controller.PositionActual.z.ToString("0.0000");
            txtBoxA.Text = _controller.ProbeHeadController.AAngle.ToString("0.0000");
            txtBoxB.Text = _controller.ProbeHeadController.BAngle.ToString("0.0000");

            // This child is removed so that stackPanelPorts holds only the generated port panels,
            // which keyboard navigation reaches by position.
            stackPanelPorts.Children.Remove(stackPanelPortTest);

            // Each port view gets BtnClearAll_Click as a callback, and its Cleared event triggers
            // UpdateUI.
            for (int i = 0; i < _controller.Racks.RackCount; i++)
            {
                Port[] ports = new Port[_controller.Racks[i].NumPorts];

                for (int j = 0; j < _controller.Racks[i].NumPorts; j++)
                {
                    ports[j] = new Port(this, borderPorts, stackPanelPorts, scaleTransformPorts, _controller.Racks[i], j, BtnClearAll_Click);
                    ports[j].Cleared += PortCleared;
                }

                _racks.Add(ports);
            }

            // First() and Last() throw on an empty sequence, so this step needs at least one rack,
            // and the first and last racks must each have at least one port.
            _racks.First().First().SetAsStart();
            _racks.Last().Last().SetAsEnd();

            _timer.Tick += TimerTick;
            // Only the power status text is polled, every 100 ms. Other values are updated by
            // controller callbacks.
            _timer.Interval = new TimeSpan(0, 0, 0, 0, 100);
            _timer.Start();
            
            // Builds the item text as Runs: for a tool "Probe" with components "A+B", the Runs are
            // "Probe", " - ", "A", " + ", "B". The name is always the first Run, and the
            // components sit at the even indices from 2, which UpdateUI and
            // GetToolNameFromListBoxItem rely on.
            foreach (ToolElement component in _toolElements)
            {
                List<Run> list = new List<Run> { new Run(component.Name), new Run(" - ") };

                foreach (string str in component.Components.Split(new[] { '+' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    list.Add(new Run(str));
                    list.Add(new Run(" + "));
                }

                // Removes the trailing " + ". When a tool has no components, the " - " is removed
                // instead.
                list.Remove(list.Last());
                
                TextBlock textBlock = new TextBlock { Style = (Style)FindResource("DefaultSubTextBlockStyle") };
                textBlock.Inlines.AddRange(list);

                ListBoxItem item = new ListBoxItem { Style = (Style)FindResource("DefaultListBoxItemStyle"), Content = textBlock };
                // Add is menu item 0 and Select is item 1. ToolContextMenu_Loaded finds them by
                // those positions.
                item.ContextMenu = new ContextMenu { Style = (Style)FindResource("DefaultContextMenuStyle") };
                item.ContextMenu.Loaded += ToolContextMenu_Loaded;
                item.Focusable = false;

                MenuItem add = new MenuItem { Header = "Add" };
                add.Click += BtnAddClicked;
                // Shows tooltips on disabled items, so the reason set in ToolContextMenu_Loaded is
                // visible.
                ToolTipService.SetShowOnDisabled(add, true);
                ToolTipService.SetInitialShowDelay(add, 300);
                
                MenuItem select = new MenuItem { Header = "Select" };
                select.Click += BtnSelectClicked;
                ToolTipService.SetShowOnDisabled(select, true);
                ToolTipService.SetInitialShowDelay(select, 300);
                
                item.ContextMenu.Items.Add(add);
                item.ContextMenu.Items.Add(select);
                
                lstBoxTools.Items.Add(item);
            }

            // Enables everything first, then disables it all again if the axes are not homed.
            // Because the second argument is false, the datum button stays usable.
            EnableButtons();

            if (!_controller.AxesHomed) DisableButtons("Machine not datumed", false);

            UpdateUI();
        }

        private void TimerTick(object sender, EventArgs e)
        {
            txtBoxPowerStatus.Text = "Power Status - " + GetPowerStatus();
        }

        private void Window_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // The first size change comes with a zero previous width. It is skipped so the whole
            // initial width is not added as a delta. For example, resizing from 800 to 900 wide
            // adds 100 to both the ports viewer and the tool list.
            if (e.PreviousSize.Width <= 0) return;
            
            _scrollViewerPorts.Width += e.NewSize.Width - e.PreviousSize.Width;
            lstBoxTools.Width += e.NewSize.Width - e.PreviousSize.Width;
            lstBoxTools.Height += e.NewSize.Height - e.PreviousSize.Height;
        }

        /// <summary>
        /// Arrow keys move _selectedElement among three areas: the connector, the tool list and the
        /// port row. Each move also places the mouse pointer on the new element through
        /// Helper.SetMousePosition. Return opens the selected element's context menu.
        /// </summary>
        private void Window_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Left:
                    if (_selectedElement is ListBoxItem)
                    {
                        _selectedElement = stkPanelConnector;

                        Helper.SetMousePosition(stkPanelConnector);
                        
                        e.Handled = true;
                    }
                    else if (_selectedElement != stkPanelConnector)
                    {
                        // On the first port nothing moves, but the key is still marked handled.
                        int i = stackPanelPorts.Children.IndexOf(_selectedElement);

                        if (i != 0)
                        {
                            // Port children are cast to StackPanel, and each port is scrolled into
                            // view by its index.
                            _selectedElement = stackPanelPorts.Children[i - 1] as StackPanel;

                            CenterElementInScrollViewerHorizontally(_scrollViewerPorts, _selectedElement, i - 1);

                            Helper.SetMousePosition(_selectedElement as StackPanel);
                        }

                        e.Handled = true;
                    }
                    break;
                case Key.Right:
                    if (_selectedElement == stkPanelConnector)
                    {
                        // Right from the connector jumps to the first tool in the list.
                        _selectedElement = lstBoxTools.Items[0] as ListBoxItem;
                            
                        CenterElementInScrollViewerVertically(GetListBoxScrollViewer(lstBoxTools), _selectedElement, 0, lstBoxTools.Items.Count);

                        Helper.SetMousePosition(lstBoxTools.Items[0] as ListBoxItem);
                        
                        e.Handled = true;
                    }
                    else if (_selectedElement is ListBoxItem)
                    {
                        
                    }
                    else
                    {
                        int i = stackPanelPorts.Children.IndexOf(_selectedElement);

                        // On the last port the key is left unhandled.
                        if (i != stackPanelPorts.Children.Count - 1)
                        {
                            _selectedElement = stackPanelPorts.Children[i + 1] as StackPanel;
                                                    
                            CenterElementInScrollViewerHorizontally(_scrollViewerPorts, _selectedElement, i + 1);

                            Helper.SetMousePosition(_selectedElement as StackPanel);
                            
                            e.Handled = true;
                        }
                    }
                    break;
                case Key.Down:
                    if (_selectedElement is ListBoxItem)
                    {
                        int i = lstBoxTools.Items.IndexOf(_selectedElement);

                        // Down on the last tool moves to the first port of the first rack.
                        if (i == lstBoxTools.Items.Count - 1)
                        {
                            _selectedElement = _racks[0][0].StackPanel;

                            CenterElementInScrollViewerHorizontally(_scrollViewerPorts, _selectedElement, 0);
                            
                            Helper.SetMousePosition(_racks[0][0].StackPanel);
                            
                            e.Handled = true;
                        }
                        else
                        {
                            _selectedElement = lstBoxTools.Items[i + 1] as ListBoxItem;
                                                    
                            CenterElementInScrollViewerVertically(GetListBoxScrollViewer(lstBoxTools), _selectedElement, i + 1, lstBoxTools.Items.Count);

                            Helper.SetMousePosition(lstBoxTools.Items[i + 1] as ListBoxItem);
                            
                            e.Handled = true;
                        }
                    }
                    else if (_selectedElement == stkPanelConnector)
                    {
                        _selectedElement = _racks[0][0].StackPanel;

                        CenterElementInScrollViewerHorizontally(_scrollViewerPorts, _selectedElement, 0);
                        
                        Helper.SetMousePosition(_racks[0][0].StackPanel);
                        
                        e.Handled = true;
                    }
                    break;
                case Key.Up:
                    if (_selectedElement is ListBoxItem)
                    {
                        int i = lstBoxTools.Items.IndexOf(_selectedElement);

                        // Up on the first tool is left unhandled.
                        if (i != 0)
                        {
                            _selectedElement = lstBoxTools.Items[i - 1] as ListBoxItem;

                            CenterElementInScrollViewerVertically(GetListBoxScrollViewer(lstBoxTools), _selectedElement, i - 1, lstBoxTools.Items.Count);

                            Helper.SetMousePosition(lstBoxTools.Items[i - 1] as ListBoxItem);
                            
                            e.Handled = true;
                        }
                    }
                    else if (_selectedElement != stkPanelConnector)
                    {
                        _selectedElement = stkPanelConnector;

                        Helper.SetMousePosition(stkPanelConnector);
                        
                        e.Handled = true;
                    }
                    break;
                case Key.Return:
                    // Disabled elements open no menu. Setting PlacementTarget lets
                    // ToolContextMenu_Loaded find the tool through the menu, just as it does with
                    // a right-click.
                    if (_selectedElement != null && _selectedElement.IsEnabled)
                    {
                        _selectedElement.ContextMenu.PlacementTarget = _selectedElement;
                        _selectedElement.ContextMenu.IsOpen = true;
                        e.Handled = true;
                    }
                    break;
            }
        }

        /// <summary>
        /// Sets both menu items each time the menu loads. If the tool's components are all present,
        /// Add is disabled, and Select is disabled only when the tool is already the current tool.
        /// If any component is missing, Add is enabled and Select is disabled.
        /// </summary>
        private void ToolContextMenu_Loaded(object sender, RoutedEventArgs e)
        {
            ContextMenu menu = sender as ContextMenu;
            
            string tool = GetToolNameFromContextMenu(menu);

            if (IsToolPresent(tool))
            {
                DisableControl(menu.Items[0] as MenuItem);
                (menu.Items[0] as MenuItem).ToolTip = "Tool is already present";
                
                if (IsToolSelected(tool))
                {
                    DisableControl(menu.Items[1] as MenuItem);
                    (menu.Items[1] as MenuItem).ToolTip = "Tool is already selected";
                }
                else
                {
                    EnableControl(menu.Items[1] as MenuItem);
                    (menu.Items[1] as MenuItem).ToolTip = SelectToolToolTip;
                }
            }
            else
            {
                EnableControl(menu.Items[0] as MenuItem);
                (menu.Items[0] as MenuItem).ToolTip = AddToolToolTip;

                DisableControl(menu.Items[1] as MenuItem);
                (menu.Items[1] as MenuItem).ToolTip = "Tool is not present";
            }
        }
        
        private void BtnLog_Click(object sender, RoutedEventArgs e)
        {
            // Only one log window is open at a time, and each new one is given the shared _logs
            // list.
            _logWindow?.Close();

            _logWindow = new LogWindow(this, _logs) { Owner = this };
            _logWindow.Show();
        }
        
        /// <summary>
        /// Asks for confirmation, and any result other than Confirm leaves all ports untouched.
        /// This handler is also passed to every Port as its clear-all callback.
        /// </summary>
        private void BtnClearAll_Click(object sender, RoutedEventArgs e)
        {
            MessageWindow confirm = new MessageWindow { Owner = this};
            confirm.ShowDialog("Are you sure you want to clear all ports?", "Confirmation", MessageWindowButtonType.CancelConfirm);

            if (confirm.Result != MessageWindowResultType.Confirm)
                return;

            foreach (Port[] rack in _racks)
                foreach (Port port in rack)
                    port.Clear();

            UpdateUI();
        }

        private void BtnDatum_Click(object sender, RoutedEventArgs e)
        {
            // A success here only means the command was accepted. Completion arrives in
            // OnMotionEvent under DatumHandle.
            ControllerErrorCodes result = _controller.Motion.Datum(DatumHandle, ProbeModeTypes.ProbeOffType, true);

            if (result != ControllerErrorCodes.ControllerNoError)
            {
                MessageBox.Show("Failed to datum: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                AddToLog(new Log(GetTime() + "[Failed to datum: " + _controller.ErrorText(result) + "]", LogType.Error));
            }
            else
            {
                // True also disables the datum button while the datum runs.
                DisableButtons("Datum in progress", true);
                
                txtBoxState.Text = "Datum in progress";
                
                IsIdle = false;
            }
        }

        private void BtnReset_Click(object sender, RoutedEventArgs e)
        {
            bool success = true;
            ControllerErrorCodes result;
            
            // The probe head reset is tried even if this reset fails. The window returns to idle
            // only when both resets succeed.
            result = _controller.Reset();

            if (result != ControllerErrorCodes.ControllerNoError)
            {
                MessageBox.Show("Failed to reset controller: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                AddToLog(new Log(GetTime() + "[Failed to reset controller: " + _controller.ErrorText(result) + "]", LogType.Error));

                success = false;
            }

            ProbeHeadControllerErrorCodes probeResult = _controller.ProbeHeadController.Reset();

            if (probeResult != ProbeHeadControllerErrorCodes.NoProbeHeadControllerError)
            {
                MessageBox.Show("Failed to reset probe: " + _controller.ProbeHeadController.ErrorText(probeResult), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                AddToLog(new Log(GetTime() + "[Failed to reset probe: " + _controller.ProbeHeadController.ErrorText(probeResult) + "]", LogType.Error));
                
                success = false;
            }

            if (success)
            {
                IsIdle = true;
                
                EnableButtons();
            }

            // The state text is cleared whether or not the resets succeeded.
            txtBoxState.Text = "";

            // Not homed after a reset leaves every button disabled except datum.
            if (!_controller.AxesHomed) DisableButtons("Machine not datumed", false);
        }

        private void BtnSelectClicked(object sender, RoutedEventArgs e)
        {
            int index = GetToolIndexFromMenuItem(sender as MenuItem);
            
            // Looks up the controller tool by the list index, then sends its FriendlyName.
            // Completion is handled under SelectToolHandle.
            ControllerErrorCodes result = _controller.Tools.ChangeTool(_controller.Tools[index].FriendlyName, SelectToolHandle);

            if (result != ControllerErrorCodes.ControllerNoError)
            {
                MessageBox.Show("Failed to change tool: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                AddToLog(new Log(GetTime() + "[Failed to change tool: " + _controller.ErrorText(result) + "]", LogType.Error));
            }
            else
            {
                DisableButtons("Change tool in progress", true);

                txtBoxState.Text = "Selecting tool: " + _controller.Tools[index].FriendlyName;
                
                IsIdle = false;
            }
        }
        
        private void BtnAddClicked(object sender, RoutedEventArgs e)
        {
            string tool = GetToolNameFromMenuItem(sender as MenuItem);
            int index = GetToolIndexFromName(tool);

            _addingToolIndex = index;

            // If the connector already holds components, they are stored first. The add loop then
            // continues from OnMotionEvent's AddToolHandle case after the store completes. With an
            // empty connector, the first step runs at once.
            if (_controller.Tools.CurrentComponentList != null && _controller.Tools.CurrentComponentList != "")
            {
                ControllerErrorCodes result = _controller.Tools.StoreCurrentInPorts(AddToolHandle);

                if (result != ControllerErrorCodes.ControllerNoError)
                {
                    MessageBox.Show("Failed to store current: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                    AddToLog(new Log(GetTime() + "[Failed to store current: " + _controller.ErrorText(result) + "]", LogType.Error));
                }
                else
                {
                    DisableButtons("Add tool in progress", true);

                    txtBoxState.Text = "Adding tool: " + tool;
                    
                    IsIdle = false;
                }
            }
            else
            {
                DisableButtons("Add tool in progress", true);

                txtBoxState.Text = "Adding tool: " + tool;
                
                IsIdle = false;
                
                ProcessAddToolHandle();
            }
        }

        private void ScrollViewerPorts_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            // Any wheel movement scrolls 50 px horizontally, whatever its size: forward moves
            // right and back moves left. Marking the event handled stops the viewer's default
            // wheel scrolling.
            if (e.Delta > 0)
                _scrollViewerPorts.ScrollToHorizontalOffset(_scrollViewerPorts.HorizontalOffset + 50);
            else if (e.Delta < 0)
                _scrollViewerPorts.ScrollToHorizontalOffset(_scrollViewerPorts.HorizontalOffset - 50);

            e.Handled = true;
        }

        private void BtnClearConnector_Click(object sender, RoutedEventArgs e)
        {
            // This changes only the controller's recorded component list. No motion command is
            // sent.
            _controller.Tools.CurrentComponentList = "";
            
            UpdateUI();
        }

        private void BtnStore_Click(object sender, RoutedEventArgs e)
        {
            // With no current tool, Store does nothing.
            if (_controller.Tools.CurrentTool() == null) return;

            ControllerErrorCodes result = _controller.Tools.CurrentTool().Store(StoreHandle);
            
            if (result != ControllerErrorCodes.ControllerNoError)
            {
                MessageBox.Show("Failed to store tool: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                AddToLog(new Log(GetTime() + "[Failed to store tool: " + _controller.ErrorText(result) + "]", LogType.Error));
            }
            else
            {
                DisableButtons("Store tool in progress", true);
                
                // The current tool is read again after Store returned, to name it in the state
                // text.
                txtBoxState.Text = "Storing tool: " + _controller.Tools.CurrentTool().FriendlyName;
                
                IsIdle = false;
            }
        }
        
        private void MachineConnector_MouseEnter(object sender, MouseEventArgs e)
        {
            borderConnectorComponents.BorderBrush = ControlHoverColor;
            borderConnectorTool.BorderBrush = ControlHoverColor;
            borderConnectorTitle.BorderBrush = ControlHoverColor;
        }

        private void MachineConnector_MouseLeave(object sender, MouseEventArgs e)
        {
            borderConnectorComponents.BorderBrush = ControlColor;
            borderConnectorTool.BorderBrush = ControlColor;
            borderConnectorTitle.BorderBrush = ControlColor;
        }
        
        private void PortCleared(object sender, EventArgs e)
        {
            UpdateUI();
        }
        
        private void OnErrorEvent(ClassErrorItem item)
        {
            // Runs on the UI thread. An emergency error is logged, and it also shows a message box
            // while an operation is running. It disables every button, datum included, with reset
            // as the way out. Other error types are only logged as warnings.
            Dispatcher.Invoke(() =>
            {
                if (item.ErrType == ControllerErrorTypes.motionAxisEmergency)
                {
                    if (!IsIdle) MessageBox.Show(item.ErrStr, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                    
                    AddToLog(new Log(GetTime() + "[" + item.ErrStr + "]", LogType.Error));

                    DisableButtons("Error occurred, reset machine", true);
                }
                else
                {
                    AddToLog(new Log(GetTime() + "[" + item.ErrStr + "]", LogType.Warning));
                }
            });
        }

        private void OnUpdatePosition(ClassPoint point)
        {
            Dispatcher.Invoke(() =>
            {
                // X, Y and Z come from the event's point. A and B are read from the probe head
                // controller at that moment.
                txtBoxX.Text = point.x.ToString("0.0000");
                txtBoxY.Text = point.y.ToString("0.0000");
                txtBoxZ.Text = point.z.ToString("0.0000");
                txtBoxA.Text = _controller.ProbeHeadController.AAngle.ToString("0.0000");
                txtBoxB.Text = _controller.ProbeHeadController.BAngle.ToString("0.0000");
            });
        }

        private void OnProbeHeadControllerEvent(ClassProbeHeadControllerItem item)
        {
            Dispatcher.Invoke(() =>
            {
                // Only move-complete and error events are acted on. An error is reported and
                // logged but does not disable any buttons.
                if (item.EventType == ProbeHeadControllerEventTypes.ProbeHeadControllerMoveCompleteType)
                {
                    txtBoxA.Text = _controller.ProbeHeadController.AAngle.ToString("0.0000");
                    txtBoxB.Text = _controller.ProbeHeadController.BAngle.ToString("0.0000");
                }
                else if (item.EventType == ProbeHeadControllerEventTypes.ProbeHeadControllerErrorType)
                {
                    MessageBox.Show(item.ErrorItem.ErrStr, "Error", MessageBoxButton.OK);
                    
                    AddToLog(new Log(GetTime() + "[" + item.ErrorItem.ErrStr + "]", LogType.Error));
                }
            });
        }
        
        private void OnMotionEvent(ClassMotionItem item)
        {
            Dispatcher.Invoke(() => {
                // A failure skips the handle switch below, so the buttons disabled here stay
                // disabled until a reset.
                if (item.EventType == MotionEventTypes.MotionFailureType)
                {
                    MessageBox.Show("Motion failure", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                    
                    AddToLog(new Log(GetTime() + "[Motion failure]", LogType.Error));

                    DisableButtons("Motion Failure, reset controller", true);

                    // Marks idle even though the buttons stay disabled, so later emergency errors
                    // are logged without a message box.
                    IsIdle = true;

                    UpdateUI();

                    return;
                }
                
                // Handle values not listed below are ignored.
                switch (item.Handle)
                {
                    case DatumHandle:
                        IsIdle = true;
                        EnableButtons();
                        new NotificationWindow("Datum Complete") { Owner = this }.Show();

                        txtBoxState.Text = "";
                        
                        AddToLog(new Log(GetTime() + "[Motion Complete Datum Handle]", LogType.Message));
                        break;
                    case SelectToolHandle:
                        IsIdle = true;
                        EnableButtons();
                        UpdateUI();

                        new NotificationWindow("Select Tool Complete") { Owner = this }.Show();

                        txtBoxState.Text = "";
                        
                        AddToLog(new Log(GetTime() + "[Motion Complete Select Tool Handle]", LogType.Message));
                        break;
                    case StoreHandle:
                        IsIdle = true;
                        EnableButtons();
                        UpdateUI();
                        new NotificationWindow("Store Complete") { Owner = this }.Show();
                        
                        txtBoxState.Text = "";
                        
                        AddToLog(new Log(GetTime() + "[Motion Complete Store Handle]", LogType.Message));
                        break;
                    // The add case does not return to idle here. ProcessAddToolHandle either
                    // finishes the add or starts the next load.
                    case AddToolHandle:
                        // Refreshes the port views first, so they show the load that just finished
                        // before the next step is chosen.
                        UpdateUI();

                        ProcessAddToolHandle();
                        
                        AddToLog(new Log(GetTime() + "[Motion Complete Add Tool Handle]", LogType.Message));

                        break;
                }
            });
        }

        /// <summary>
        /// This handler runs without Dispatcher.Invoke and touches only the controller: a
        /// probe-not-reset event turns the probe off.
        /// </summary>
        private void OnProbeEvent(ClassProbeItem Item)
        {
            if (Item.EventType == ProbeEventTypes.ProbeNotResetType)
                _controller.Probe.Enable = false;
        }

        private void AddToLog(Log log)
        {
            // Appends to the shared list first, then notifies any OnLog subscribers with the same
            // entry.
            _logs.Add(log);

            OnLog?.Invoke(log);
        }
        
        /// <summary>
        /// Refreshes the connector texts and the port views, then recolours the tool list. When
        /// every component of a tool is present, all of its Runs use the main colour. Otherwise
        /// everything is dimmed and only the components found on the connector or in any port are
        /// brightened. For example, for "T - A + B" with A in a port and B nowhere, only "A" is
        /// bright.
        /// </summary>
        private void UpdateUI()
        {
            if (_controller.Tools.CurrentTool() != null && _controller.Tools.CurrentTool().FriendlyName != null)
                txtBoxPHCTool.Text = _controller.Tools.CurrentTool().FriendlyName;
            else txtBoxPHCTool.Text = "No Tool";

            if (_controller.Tools.CurrentComponentList != null)
                txtBoxPHCComponents.Text = _controller.Tools.CurrentComponentList;
            else txtBoxPHCComponents.Text = "";
            
            // Uses the controller's counts, so _racks must have been built with the same
            // dimensions.
            for (int i = 0; i < _controller.Racks.RackCount; i++)
                for (int j = 0; j < _controller.Racks[i].NumPorts; j++)
                    _racks[i][j].UpdateContents();

            for (int i = 0; i < _toolElements.Length; i++)
            {
                TextBlock textBlock = ((ListBoxItem)lstBoxTools.Items[i]).Content as TextBlock;

                string name = ((Run)textBlock.Inlines.First()).Text;

                if (IsToolPresent(name))
                {
                    for (int j = 0; j < textBlock.Inlines.Count; j++)
                        textBlock.Inlines.ElementAt(j).Foreground = MainTextColor;
                }
                else
                {
                    for (int j = 0; j < textBlock.Inlines.Count; j++)
                        textBlock.Inlines.ElementAt(j).Foreground = SubTextColor;
                    
                    // Indices 2, 4, 6 and so on are the component Runs. This skips the name and
                    // the separators.
                    for (int j = 2; j < textBlock.Inlines.Count; j += 2)
                    {
                        string component = ((Run)textBlock.Inlines.ElementAt(j)).Text.Trim();

                        if (IsComponentPresent(component)) textBlock.Inlines.ElementAt(j).Foreground = MainTextColor;
                    }
                }
            }
        }

        /// <summary>
        /// One step of the add loop. With target components [A,B,C] and connector [A], the next
        /// needed component is B. The ports whose first component is B are candidates, and the
        /// first one whose whole contents equal the next target components in order is loaded: "B"
        /// or "B + C" qualifies, "B + D" does not. If no port matches, the user is asked to load
        /// the components by hand.
        /// </summary>
        private void ProcessAddToolHandle()
        {
            string[] currentComponents = (_controller.Tools.CurrentComponentList ?? "")
                .Split(new [] { '+' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(c => c.Trim())
                .ToArray();

            string[] targetComponents = _toolElements[_addingToolIndex].Components
                .Split(new [] { '+' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(c => c.Trim())
                .ToArray();

            // The add is judged complete by count alone: once the connector holds at least as many
            // components as the tool, it ends.
            if (targetComponents.Length <= currentComponents.Length)
            {
                IsIdle = true;
                EnableButtons();
                UpdateUI();
                new NotificationWindow("Add Complete") { Owner = this }.Show();
                
                txtBoxState.Text = "";

                // When no current tool is recognised, a null component list is set to "".
                if (_controller.Tools.CurrentTool() == null || _controller.Tools.CurrentTool().FriendlyName == null)
                    _controller.Tools.CurrentComponentList = _controller.Tools.CurrentComponentList ?? "";
            
                return;
            }

            // The next needed component is chosen by position: the target entry just past the
            // number already on the connector.
            string target = targetComponents[currentComponents.Length];
            var locations = GetComponentLocations(target);

            if (locations.Count == 0) ProcessManualAdd(currentComponents, targetComponents);
            else
            {
                // These are the target components still missing, starting with the one at that
                // position.
                string[] currentTargetComponents = targetComponents.Skip(currentComponents.Length).ToArray();

                bool first = true;
                int index = 0;

                for (int i = 0; i < locations.Count; i++)
                {
                    var location = locations[i];

                    string[] currentPortComponents = currentTargetComponents.Take(location.Components.Length).ToArray();

                    // A port qualifies only if its entire contents match the start of the
                    // remaining components, in order.
                    if (currentTargetComponents.Length >= location.Components.Length && currentPortComponents.SequenceEqual(location.Components))
                    {
                        // The first qualifying port is kept and any later ones are ignored.
                        if (first)
                        {
                            first = false;
                            index = i;
                        }
                    }
                }

                if (first)
                {
                    ProcessManualAdd(currentComponents, targetComponents);

                    return;
                }

                // On success, the next step arrives through OnMotionEvent under AddToolHandle.
                ControllerErrorCodes result = _controller.Tools.LoadPortOnToCurrent(locations[index].Rack, locations[index].Port, AddToolHandle);
                
                if (result != ControllerErrorCodes.ControllerNoError)
                {
                    MessageBox.Show("Failed to load from port: " + _controller.ErrorText(result), "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                    
                    AddToLog(new Log(GetTime() + "[Failed to load from port: " + _controller.ErrorText(result) + "]", LogType.Error));
                }
            }
        }

        /// <summary>
        /// Groups the missing component with the following ones that no port offers, stopping at
        /// the first one a port does offer. With target [A,B,C,D], connector [A], B and C in no
        /// port and D in a port, the prompt is "Load B + C on to the machine".
        /// </summary>
        private void ProcessManualAdd(string[] currentComponents, string[] targetComponents)
        {
            string target = targetComponents[currentComponents.Length];
            
            for (int i = currentComponents.Length + 1; i < targetComponents.Length; i++)
            {
                // GetComponentLocations matches only a port's first component, so a component held
                // later in a port's contents counts as not offered.
                if (GetComponentLocations(targetComponents[i]).Count != 0) break;

                target += " + " + targetComponents[i];
            }
                    
            MessageWindow confirm = new MessageWindow { Owner = this };
            confirm.ShowDialog("Load " + target + " on to the machine", "Manual Load", MessageWindowButtonType.CancelConfirm);

            // Cancelling ends the whole add and returns the window to idle.
            if (confirm.Result != MessageWindowResultType.Confirm)
            {
                IsIdle = true;
                EnableButtons();
                UpdateUI();
                new NotificationWindow("Add Cancelled") { Owner = this }.Show();
                
                txtBoxState.Text = "";

                return;
            }
                    
            // Confirming only records the components on the controller, adding a " + " separator
            // when the list is not empty. The recursive call then sees the higher count, and no
            // motion takes place.
            if (_controller.Tools.CurrentComponentList == null || _controller.Tools.CurrentComponentList == "")
                _controller.Tools.CurrentComponentList = target;
            else 
                _controller.Tools.CurrentComponentList += " + " + target;

            ProcessAddToolHandle();
        }
        
        private bool IsToolSelected(string tool)
        {
            GetToolIndexFromName(tool);

            // True only when the controller's current tool has exactly this FriendlyName.
            return _controller.Tools.CurrentTool() != null && _controller.Tools.CurrentTool().FriendlyName == tool;
        }
       
        private bool IsToolPresent(string tool)
        {
            // An unknown name maps to index 0. Each component of the controller tool's
            // ComponentList must be found on the connector or in any port, and an empty list
            // counts as present.
            int index = GetToolIndexFromName(tool);

            return _controller.Tools[index].ComponentList
                .Split(new []{'+'}, StringSplitOptions.RemoveEmptyEntries)
                .All(c => IsComponentPresent(c.Trim()));
        }
        
        /// <summary>
        /// Throws if a port's Contents is null; the callers do not check it.
        /// </summary>
        private bool IsComponentPresent(string component)
        {
            // Checks the connector first and then each port in rack order, comparing trimmed names
            // exactly, so "A " and "A" match.
            if ((_controller.Tools.CurrentComponentList ?? "")
                .Split(new[] { '+' }, StringSplitOptions.RemoveEmptyEntries)
                .Any(c => c.Trim() == component)) return true;

            for (int i = 0; i < _controller.Racks.RackCount; i++)
                for (int j = 0; j < _controller.Racks[i].NumPorts; j++)
                    if (_controller.Racks[i][j].Contents
                            .Split(new[] { '+' }, StringSplitOptions.RemoveEmptyEntries)
                            .Any(c => c.Trim() == component)) return true;

            return false;
        }

        /// <summary>
        /// Returns the rack, port and full trimmed contents of every port whose first component
        /// equals the name, in rack-then-port order. Ports with empty contents are skipped.
        /// </summary>
        private List<(int Rack, int Port, string[] Components)> GetComponentLocations(string component)
        {
            List<(int Rack, int Port, string[] Components)> locations = new List<(int Rack, int Port, string[] Components)>();
            
            for (int i = 0; i < _controller.Racks.RackCount; i++)
            {
                for (int j = 0; j < _controller.Racks[i].NumPorts; j++)
                {
                    string[] components = GetComponentsOfPort(i, j);
                    
                    if (components.Length != 0 && components[0] == component) locations.Add((i, j, components));
                }
            }
            
            return locations;
        }
        
        private string[] GetComponentsOfPort(int rack, int port)
        {
            // Splits on '+', drops empty entries and trims, so "A + B" becomes ["A", "B"].
            return _controller.Racks[rack][port].Contents
                .Split(new [] { '+' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(c => c.Trim())
                .ToArray();
        }
        
        private string GetToolNameFromListBoxItem(ListBoxItem item)
        {
            // The tool name is the first Run, as built in Window_Loaded.
            return ((Run)((TextBlock)item.Content).Inlines.First()).Text;
        }

        private string GetToolNameFromContextMenu(ContextMenu menu)
        {
            // The menu's PlacementTarget is the tool item, set either by a right-click or by the
            // Return key handler.
            ListBoxItem item = menu.PlacementTarget as ListBoxItem;

            return GetToolNameFromListBoxItem(item);
        }
        
        private string GetToolNameFromMenuItem(MenuItem item)
        {
            // The Add and Select items were added directly to the context menu, so their Parent is
            // that menu.
            ContextMenu menu = item.Parent as ContextMenu;

            return GetToolNameFromContextMenu(menu);
        }
        
        private int GetToolIndexFromMenuItem(MenuItem item)
        {
            string tool = GetToolNameFromMenuItem(item);

            return GetToolIndexFromName(tool);
        }

        /// <summary>
        /// A linear search by exact name. When no tool matches, it returns 0, so any unknown name
        /// resolves to the first tool.
        /// </summary>
        private int GetToolIndexFromName(string name)
        {
            for (int i = 0; i < _toolElements.Length; i++)
            {
                if (_toolElements[i].Name == name) return i;
            }

            return 0;
        }
        
        private void EnableButtons()
        {
            // Enables the datum, store and clear buttons and every tool item, and clears the tool
            // items' tooltips.
            EnableControl(btnDatum);
            btnDatum.ToolTip = DatumToolTip;
            
            EnableControl(btnStore);
            btnStore.ToolTip = StoreToolTip;
            
            EnableControl(btnClearConnector);
            btnClearConnector.ToolTip = ClearToolTip;
            
            foreach (var item in lstBoxTools.Items)
            {
                ((ListBoxItem)item).ToolTip = null;
                
                EnableControl((ListBoxItem)item);
            }
        }
        
        private void DisableButtons(string tooltip, bool disableDatum)
        {
            // When disableDatum is false, the datum button is left exactly as it was.
            if (disableDatum) DisableControl(btnDatum);
            if (disableDatum) btnDatum.ToolTip = tooltip;
            
            DisableControl(btnStore);
            btnStore.ToolTip = tooltip;
            
            DisableControl(btnClearConnector);
            btnClearConnector.ToolTip = tooltip;

            // Clears the list selection so no tool item stays highlighted while disabled.
            lstBoxTools.SelectedItem = null;
            
            foreach (var item in lstBoxTools.Items)
            {
                ((ListBoxItem)item).ToolTip = tooltip;
                
                DisableControl((ListBoxItem)item);
                
                // The reason tooltip shows on the disabled tool items after a 300 ms delay.
                ToolTipService.SetShowOnDisabled((ListBoxItem)item, true);
                ToolTipService.SetInitialShowDelay((ListBoxItem)item, 300);
            }
        }
        
        private void EnableControl(Control control)
        {
            control.IsEnabled = true;
            control.Opacity = 1;
        }

        private void DisableControl(Control control)
        {
            // Besides blocking input, the control is dimmed to 40% opacity. EnableControl restores
            // full opacity.
            control.IsEnabled = false;
            control.Opacity = 0.4;
        }

        private void CenterElementInScrollViewerHorizontally(ScrollViewer scrollViewer, FrameworkElement element, int index)
        {
            // Forces layout so ActualWidth and ViewportWidth are current before they are used.
            scrollViewer.UpdateLayout();

            double elementWithMargin = element.ActualWidth + element.Margin.Left + element.Margin.Right;

            // Assumes every port panel has the same width plus margins. This places the element's
            // left edge at the middle of the viewport. For example, 120 px wide with 5 px margins
            // each side, index 4 and a 600 px viewport gives 130 × 4 − 300 = 220.
            scrollViewer.ScrollToHorizontalOffset((elementWithMargin * index) - (scrollViewer.ViewportWidth / 2));
        }
        
        private void CenterElementInScrollViewerVertically(ScrollViewer scrollViewer, FrameworkElement element, int index, int count)
        {
            scrollViewer.UpdateLayout();

            double elementWithMargin = element.ActualHeight + element.Margin.Top + element.Margin.Bottom;

            // Scrolls in proportion to the item's position in the list. With 5 items, index 2 and
            // 200 px scrollable height, the offset is 200 × 2/4 = 100. A single item gives 0,
            // which avoids dividing by zero.
            double offset = (count == 1) ? 0 : (scrollViewer.ScrollableHeight * (index/((double)count - 1)));

            scrollViewer.ScrollToVerticalOffset(offset);
        }
        
        public ScrollViewer GetListBoxScrollViewer(ListBox listBox)
        {
            // A depth-first search of the list box's visual tree that returns the first
            // ScrollViewer found, or null when none exists.
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(listBox); i++)
            {
                var child = VisualTreeHelper.GetChild(listBox, i);

                if (child is ScrollViewer viewer)
                    return viewer;

                var result = FindScrollViewer(child);
                if (result != null)
                    return result;
            }

            return null;
        }

        private ScrollViewer FindScrollViewer(DependencyObject obj)
        {
            // The same depth-first search as GetListBoxScrollViewer, applied recursively to each
            // child.
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(obj); i++)
            {
                var child = VisualTreeHelper.GetChild(obj, i);

                if (child is ScrollViewer viewer)
                    return viewer;

                var result = FindScrollViewer(child);
                if (result != null)
                    return result;
            }

            return null;
        }

        private bool IsWindows7()
        {
            var version = Environment.OSVersion.Version;

            return version.Major == 6 && version.Minor == 1;
        }

        private string GetTime()
        {
            // Builds "[hh:mm:ss]" from the local time of day on a 24-hour clock. For example,
            // 9:05:03 gives "[09:05:03]".
            var time = DateTime.Now.TimeOfDay;

            return string.Format("[{0:00}" + ":" + "{1:00}" + ":" + "{2:00}" + "]", time.Hours, time.Minutes, time.Seconds);
        }

        private string GetMachineType()
        {
            // Turns the controller's machine type into display text. Any unlisted value shows as
            // "Null".
            switch (_controller.MachineType)
            {
                case ControllerMachineTypes.ControllerManualMachineType:
                    return "Manual";
                case ControllerMachineTypes.ControllerCNCMachineType:
                    return "CNC";
                case ControllerMachineTypes.ControllerJoystickMachineType:
                    return "Joystick";
                default:
                    return "Null";
            }
        }

        private string GetPowerStatus()
        {
            // Turns the controller's power status into display text for TimerTick and
            // Window_Loaded. Any unlisted value shows as "Null".
            switch (_controller.PowerStatus)
            {
                case ControllerPowerStatusTypes.ControllerSupplyOffType:
                    return "Supply Off";
                case ControllerPowerStatusTypes.ControllerMachineFaultType:
                    return "Machine Fault";
                case ControllerPowerStatusTypes.ControllerEmergencyStopType:
                    return "Emergency Stop";
                case ControllerPowerStatusTypes.ControllerMachineOffType:
                    return "Machine Off";
                case ControllerPowerStatusTypes.ControllerMachineOnType:
                    return "Machine On";
                default:
                    return "Null";
            }
        }
    }
}
