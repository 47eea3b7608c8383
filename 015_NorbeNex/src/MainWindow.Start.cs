using System.Collections.Generic;
using System.Windows.Threading;
using BribeDor;

namespace NorbeNex
{
    public partial class MainWindow
    {
        /// <summary>
        /// Creates and initialises the controller (its COM class, here through the COM runtime
        /// stand-in), the lists, the timer and the tool elements that Window_Loaded reads, and
        /// attaches the controller's events.
        /// </summary>
        public MainWindow()
        {
            _controller = new ClassControllerClass();
            _controller.Initialise();
            _racks = new List<Port[]>();
            _logs = new List<Log>();
            _timer = new DispatcherTimer();
            _toolElements = ToolElement.FromController(_controller.Tools);
            _isIdle = true;

            _controller.ErrorEvent += OnErrorEvent;
            _controller.UpdatePosition += OnUpdatePosition;
            _controller.ProbeHeadControllerEvent += OnProbeHeadControllerEvent;
            _controller.MotionEvent += OnMotionEvent;
            _controller.ProbeEvent += OnProbeEvent;

            InitializeComponent();
            Closed += (s, e) => Dispose();
        }

        /// <summary>Stops the timer, detaches the events and terminates the controller.</summary>
        public void Dispose()
        {
            _timer.Stop();
            _logWindow?.Close();
            _controller.ErrorEvent -= OnErrorEvent;
            _controller.UpdatePosition -= OnUpdatePosition;
            _controller.ProbeHeadControllerEvent -= OnProbeHeadControllerEvent;
            _controller.MotionEvent -= OnMotionEvent;
            _controller.ProbeEvent -= OnProbeEvent;
            _controller.Terminate();
        }
    }
}
