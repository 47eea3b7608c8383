using BribeDor;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using System.Globalization;
using System.IO;
using Velbetor.MVVM;

namespace ScannerUtility;

/// <summary>
/// The scanner utility's workflow: a teacher (chosen in the teacher combo) collects the probe
/// points the operator takes; when it has them it makes a scanner, whose contact and scan Measure
/// runs (the scan data is fitted when the motion completes); Move + Save runs the scanner's curve
/// scan and records each contact position and probe normal, Save writes the record, Load reads one
/// back. The results text blocks show the teacher's and the fit's lines.
/// </summary>
public class MainViewModel : ObservableObject
{
    /// <summary>The motion handle of the contact and scan moves.</summary>
    public const short ScanHandle = 3;
    /// <summary>Spacing of the scan data (mm).</summary>
    public const double ScanInterval = 0.5;
    const double MillimetresPerInch = 25.4;

    private readonly Instance _ctrl;
    private Teachers.Base? _teacher;
    private Scanners.IInterface? _scanner;
    private readonly List<ClassScanItem> _scanItems = [];
    private bool _measuring, _recording;
    // The motion of the scan handle has ended (its scan data comes with the next poll); null: not ended.
    private MotionEventTypes? _scanEnded;
    private int _teacherIndex = -1;
    private int _shaftLength = 100;
    private string _status = "Aquire Sphere";
    private string[] _results = new string[12];

    internal MainViewModel(Instance ctrl)
    {
        _ctrl = ctrl;
        _ctrl.ProbeEvent += OnProbeEvent;
        _ctrl.MotionEvent += OnMotionEvent;
        _ctrl.ScanEvent += OnScanEvent;
        // The utility scans with a contact scanning probe, collecting the data in the controller.
        _ctrl.Scanner.ScanProbeType = ScanProbeTypes.ScanProbeSurfaceContactType;
        _ctrl.Scanner.ScanDataCollectionType = ScanDataCollectionTypes.ScanDataIntegratedDataCollectionType;
        MeasureCommand = new RelayCommand(Measure);
        MoveSaveCommand = new RelayCommand(MoveSave);
        SaveCommand = new RelayCommand(Save);
        LoadCommand = new RelayCommand(Load);
        AbortCommand = new RelayCommand(Abort);
        ResetCommand = new RelayCommand(Reset);
        CloseCommand = new RelayCommand(() => { _ctrl.Dispose(); CloseRequested?.Invoke(); });
    }

    public IRelayCommand MeasureCommand { get; }
    public IRelayCommand MoveSaveCommand { get; }
    public IRelayCommand SaveCommand { get; }
    public IRelayCommand LoadCommand { get; }
    public IRelayCommand AbortCommand { get; }
    public IRelayCommand ResetCommand { get; }
    public IRelayCommand CloseCommand { get; }

    /// <summary>Raised by Close: the window closes.</summary>
    public event Action? CloseRequested;

    public int ShaftLength { get => _shaftLength; set => SetProperty(ref _shaftLength, value); }
    public string Status { get => _status; private set => SetProperty(ref _status, value); }
    /// <summary>The twelve result lines, newest last.</summary>
    public string[] Results { get => _results; private set => SetProperty(ref _results, value); }
    public bool LoadMetric { get; set; }
    /// <summary>The radius of the stylus sphere whose centre positions a loaded file holds (file units).</summary>
    public string LoadLinearRadius { get; set; } = "0.375";
    /// <summary>The file Save writes and Load reads: one "x y z i j k" line per recorded position (mm).</summary>
    public string DataFile { get; set; } = Path.Combine(Environment.CurrentDirectory, "ScannerUtilityData.txt");
    /// <summary>Contact positions and probe normals of the last Move + Save (or Load).</summary>
    public List<(Vector3 position, Vector3 normal)> Recorded { get; } = [];

    /// <summary>
    /// The teacher combo: Circle XY, Circle YZ, Line, Manual Reorientation (the first point the
    /// sphere centre, the second a direction to follow), or none. Choosing one starts teaching.
    /// </summary>
    public int TeacherIndex
    {
        get => _teacherIndex;
        set
        {
            SetProperty(ref _teacherIndex, value);
            _teacher = value switch
            {
                0 => new Teachers.CircleXY(),
                1 => new Teachers.CircleYZ(),
                2 => new Teachers.Line(),
                3 => new Teachers.UnkSphere(),
                _ => null,
            };
            _scanner = null;
            Status = _teacher == null ? "Aquire Sphere" : $"Take point 1 of {_teacher.PointsRequired}";
        }
    }

    /// <summary>
    /// Polls the controller (the window's timer): queued scan data arrives through ScanEvent; once
    /// the scan's motion has ended, its data is fitted or recorded.
    /// </summary>
    public void Update()
    {
        _ctrl.Update();
        if (_scanEnded is MotionEventTypes ended)
        {
            _scanEnded = null;
            ScanEnded(ended);
        }
    }

    /// <summary>Adds lines after the ones shown, keeping the last twelve.</summary>
    private void ShowResults(IEnumerable<string?> lines)
    {
        List<string> all = [.. Results.Concat(lines).Where(l => l != null)];
        Results = [.. all.Skip(Math.Max(0, all.Count - 12)).Concat(Enumerable.Repeat<string>(null, 12)).Take(12)];
    }

    private void SetResults(IEnumerable<string> lines)
    {
        Results = new string[12];
        ShowResults(lines);
    }

    private void OnProbeEvent(ClassProbeItem item)
    {
        if (_teacher == null || _teacher.IsFinished || item.EventType != ProbeEventTypes.ProbeTriggeredType)
            return;
        int n = _teacher.AddProbePoint(item);
        if (!_teacher.IsFinished)
        {
            Status = $"Take point {n + 1} of {_teacher.PointsRequired}";
            return;
        }
        (Scanners.IInterface scanner, IEnumerable<string> lines) = _teacher.GenerateScanner();
        _scanner = scanner;
        SetResults(lines);
        Status = _scanner != null ? "Ready to measure" : "Retake points";
        if (_scanner == null)
            TeacherIndex = _teacherIndex;
    }

    /// <summary>Makes contact and scans with the taught scanner; the fit follows when the scan completes.</summary>
    private void Measure()
    {
        if (_scanner == null)
        {
            Status = "Teach the feature first";
            return;
        }
        _scanItems.Clear();
        string? err = _scanner.MakeContact(_ctrl.Inst, ScanHandle, false)
            ?? _scanner.Scan(_ctrl.Inst, ScanHandle, ScanInterval, 1, 2.0 * ShaftLength, true);
        _measuring = err == null;
        Status = err ?? "Measuring";
    }

    /// <summary>Makes contact and runs the scanner's curve scan, recording each contact position and normal.</summary>
    private void MoveSave()
    {
        if (_scanner == null)
        {
            Status = "Teach the feature first";
            return;
        }
        _scanItems.Clear();
        string? err;
        try
        {
            err = _scanner.MakeContact(_ctrl.Inst, ScanHandle, false)
                ?? _scanner.Scan2(_ctrl.Inst, ScanHandle, ScanInterval, 1, 2.0 * ShaftLength, true);
        }
        catch (NotSupportedException)
        {
            err = "Move + Save needs a circle";
        }
        _recording = err == null;
        Status = err ?? "Moving";
    }

    private void OnScanEvent(ClassScanItemArray items)
    {
        for (int i = 0; i < items.NumItems; i++)
            _scanItems.Add(items[i]);
    }

    private void OnMotionEvent(ClassMotionItem item)
    {
        if (item.Handle == ScanHandle && (_measuring || _recording))
            _scanEnded = item.EventType;
    }

    private void ScanEnded(MotionEventTypes ended)
    {
        if (ended != MotionEventTypes.MotionCompleteType)
        {
            Status = "Scan failed";
        }
        else if (_measuring)
        {
            ShowResults([_scanner!.InterpretResult(_scanItems, _ctrl.Inst.Probe.Offset)]);
            Status = "Measured";
        }
        else
        {
            ClassPoint offset = _ctrl.Inst.Probe.Offset;
            Recorded.Clear();
            foreach (ClassScanItem s in _scanItems)
                Recorded.Add((new Vector3(s.FilteredActualPosition.x + s.FilteredProbeDeflection.x + offset.x,
                                          s.FilteredActualPosition.y + s.FilteredProbeDeflection.y + offset.y,
                                          s.FilteredActualPosition.z + s.FilteredProbeDeflection.z + offset.z),
                              new Vector3(s.Normal.x, s.Normal.y, s.Normal.z)));
            Save();
        }
        _measuring = _recording = false;
    }

    /// <summary>Writes the recorded positions to DataFile.</summary>
    private void Save()
    {
        File.WriteAllLines(DataFile, Recorded.Select(r => string.Join(" ",
            new[] { r.position.X, r.position.Y, r.position.Z, r.normal.X, r.normal.Y, r.normal.Z }.Select(v => v.ToString("R", CultureInfo.InvariantCulture)))));
        Status = $"Saved {Recorded.Count} positions";
    }

    /// <summary>
    /// Reads positions from DataFile (inches when Load is set to imperial) and fits the circle the
    /// stylus sphere's centre ran on; the bore it ran in is larger by the sphere's radius.
    /// </summary>
    private void Load()
    {
        double scale = LoadMetric ? 1 : MillimetresPerInch;
        if (!File.Exists(DataFile))
        {
            Status = "No file " + DataFile;
            return;
        }
        Recorded.Clear();
        foreach (string line in File.ReadAllLines(DataFile).Where(l => l.Trim().Length > 0))
        {
            double[] v = line.Split((char[])null, StringSplitOptions.RemoveEmptyEntries).Select(t => double.Parse(t, CultureInfo.InvariantCulture)).ToArray();
            Recorded.Add((new Vector3(v[0] * scale, v[1] * scale, v[2] * scale), new Vector3(v[3], v[4], v[5])));
        }
        if (Recorded.Count < 3)
        {
            Status = $"Loaded {Recorded.Count} positions: too few for a circle";
            return;
        }
        Circle path = Circle.Fit([.. Recorded.Select(r => (r.position.X, r.position.Y))]);
        double sphere = double.Parse(LoadLinearRadius, CultureInfo.InvariantCulture) * scale;
        SetResults([$"Loaded {Recorded.Count} positions", $"Sphere centre path radius {path.Radius:F3}, centre ({path.Center.X:F3}, {path.Center.Y:F3})",
                    $"Bore radius {path.Radius + sphere:F3}"]);
        Status = "Loaded";
    }

    /// <summary>Stops the machine: the controller is reset, which ends the scan.</summary>
    private void Abort()
    {
        _measuring = _recording = false;
        _scanEnded = null;
        Status = "Aborted: " + _ctrl.ErrorText(_ctrl.Reset());
    }

    /// <summary>Back to the start: no teacher, no scanner, no results.</summary>
    private void Reset()
    {
        _measuring = _recording = false;
        _scanEnded = null;
        _scanItems.Clear();
        Recorded.Clear();
        Results = new string[12];
        TeacherIndex = -1;
    }
}
