/*
 * Wraps a ClassScanner so a data-bound UI can drive scans and calibration and watch their state.
 * Most methods pass their arguments straight to the wrapped instance and return its
 * ControllerErrorCodes unchanged. The view-model's own work is raising property-change events and
 * translating between enum values and display labels. Three dictionaries hold those labels: string
 * getters look up the label for the instance's current enum, and string setters search the
 * dictionary in reverse. Calibration state is always read from the instance, and IsCalibrated is
 * derived from the selected file name, so every path that changes the selection raises events for
 * both properties.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using BribeDor;

namespace Velbetor.MVVM;
public class Scanner(ClassScanner inst) : ObservableObject
{
    /// <summary>
    /// Cached copy of the instance's selected file, taken at construction. Only the private
    /// SelectedCalibrationFile setter reads it, to decide whether anything changed. The getter
    /// ignores it and reads the instance directly.
    /// </summary>
    private string _selectedCalibrationFile = inst.SelectedCalibrationFile;

    private ClassScanner Inst { get; } = inst;

    /// <summary>
    /// Labels for collection types. The values feed ScanDataCollectionTypeStrings and are the only
    /// strings the ScanDataCollectionTypeString setter accepts. The getter indexes by the current
    /// enum, so an enum value missing here throws KeyNotFoundException.
    /// </summary>
    private readonly Dictionary<ScanDataCollectionTypes, string> _scanDataCollectionTypeDict = new (){
        {ScanDataCollectionTypes.NoScanDataCollectionType, "None" },
        {ScanDataCollectionTypes.ScanDataIntegratedDataCollectionType, "Integrated" },
        {ScanDataCollectionTypes.ScanDataExternalDataCollectionType, "External" },
    };

    /// <summary>
    /// Probe type labels, used the same way as the collection type labels by ScanProbeTypeStrings
    /// and ScanProbeTypeString.
    /// </summary>
    private readonly Dictionary<ScanProbeTypes, string> _scanProbeTypesDict = new (){
        {ScanProbeTypes.NoScanProbeType, "None" },
        {ScanProbeTypes.ScanProbeNonContactType, "Non Contact" },
        {ScanProbeTypes.ScanProbeTouchTriggerType, "Touch Trigger" },
        {ScanProbeTypes.ScanProbeSurfaceContactType, "Surface Contact" },
    };

    /// <summary>
    /// Contact type labels. Unlike the other two tables, no property tracks a current contact type;
    /// these only feed ScanContactTypeStrings and ToScanContactType.
    /// </summary>
    private readonly Dictionary<ScanContactTypes, string> _scanContactTypesDict = new (){
        {ScanContactTypes.StopAtTargetScanContactType, "Stop at target" },
        {ScanContactTypes.StopAtTargetNoApproachScanContactType, "Stop at target, no approach" },
        {ScanContactTypes.StopAtLoadScanContactType, "Stop at load" },
        {ScanContactTypes.StopAtLoadNoApproachScanContactType, "Stop at load, no approach" },
        {ScanContactTypes.StopAtCentreScanContactType, "Stop at centre" },
        {ScanContactTypes.StopAtCentreNoApproachScanContactType, "Stop at centre, no approach" },
        {ScanContactTypes.StopAtLoadLockedScanContactType, "Stop at load, locked" },
        {ScanContactTypes.StopAtLoadLockedNoApproachScanContactType, "Stop at load, locked, no approach" },
    };
    
    /// <summary>
    /// Pulls the instance's current file through the private setter, which compares it with the
    /// cache. Example: the cache holds "a.cal" and the instance now reports "b.cal", so the cache
    /// becomes "b.cal" and both events fire. If the names are equal, nothing is raised.
    /// </summary>
    public void Update()
    {
        SelectedCalibrationFile = Inst.SelectedCalibrationFile;
    }
    
    public ControllerErrorCodes ScanCalibrate(
                    short handle, string filepath, string filename,
                    double probeTipDiam, double calibrationTipDiam,
                    double approachI, double approachJ, double approachK,
                    double stemI, double stemJ,
                    double stemK, double stemDiam)
    {
        // No property-change events are raised here. Bound views therefore learn of a changed
        // selection only through Update or SelectCalibration.
        var ec = Inst.ScanCalibrate(
            handle, filepath, filename,
            probeTipDiam, calibrationTipDiam,
            approachI, approachJ, approachK,
            stemI, stemJ, stemK, stemDiam);

        return ec;
    }

    public ControllerErrorCodes SelectCalibration(
                string filepath, string filename)
    {
        var ec = Inst.SelectCalibration(filepath, filename);
        // Both events fire whatever error code came back. The cache is not updated here, so a
        // later Update that sees the new name raises the events a second time.
        OnPropertyChanged(nameof(SelectedCalibrationFile));
        OnPropertyChanged(nameof(IsCalibrated));
        return ec;
    }

    public void ClearCalibration()
    {
        // The error code from the instance is discarded. Both events are raised so bindings
        // re-read the instance's state.
        Inst.SelectCalibration("", "");
        OnPropertyChanged(nameof(SelectedCalibrationFile));
        OnPropertyChanged(nameof(IsCalibrated));
    }

    public ControllerErrorCodes MakeContactVector(
                        short handle, ScanContactTypes contactType,
                        double x, double y, double z,
                        double i, double j, double k, bool MoveComplete)
    {
        return Inst.MakeContactVector(handle, contactType,
                                                x, y, z, i, j, k, MoveComplete);
    }

    public ControllerErrorCodes MakeContactVectorEx(
                        short handle, ScanContactTypes contactType,
                        double x, double y, double z,
                        double iv, double jv, double kv,
                        double ip, double jp, double kp,
                        bool takePoint, bool MoveComplete)
    {
        return Inst.MakeContactVectorEx(handle, contactType,
                                x, y, z, iv, jv, kv, ip, jp, kp, takePoint, MoveComplete);
    }

    public ControllerErrorCodes BreakContactVector(short handle, bool MoveComplete)
    {
        // The three middle arguments are always passed as zero. Callers can only choose the handle
        // and MoveComplete.
        return Inst.BreakContactVector(
                                    handle, 0, 0, 0, MoveComplete);
    }

    public ControllerErrorCodes ScanLinear(
                                    short handle,
                                    ScanDataIntervalTypes intervalType, double interval,
                                    double x, double y, double z,bool MoveComplete)
    {
        return Inst.ScanLinear(
                        handle, intervalType, interval, x, y, z,  MoveComplete);
    }

    public ControllerErrorCodes ScanOnCurve(short handle,
                                    ScanDataIntervalTypes intervalType,
                                    double interval,
                                    double x, double y, double z,
                                    double speed,
                                    double endI, double endJ, double endK, bool MoveComplete)
    {
        return Inst.ScanOnCurve(handle, intervalType, interval, x, y, z,
                                            speed, endI, endJ, endK, MoveComplete);
    }

    public ControllerErrorCodes ScanOnCurveRotaryTable(short handle,
                                    ScanDataIntervalTypes intervalType,
                                    double interval,
                                    double x, double y, double z, double r,
                                    double speed, 
                                    double endI, double endJ, double endK, bool MoveComplete)
    {
        return Inst.ScanOnCurveRotaryTable(handle, intervalType, interval, x, y, z, r,
                                            speed, endI, endJ, endK,MoveComplete);
    }

    public ControllerErrorCodes ScanCircularPlane(short handle,
                                ScanDataIntervalTypes intervalType, double interval,
                                double angle, double pitch,
                                double x, double y, double z,
                                double i, double j, double k, bool MoveComplete)
    {
        return Inst.ScanCircularPlane(handle,
                                    intervalType, interval, angle, pitch,
                                    x, y, z, i, j, k, MoveComplete);
    }

    public ControllerErrorCodes ScanUnknownPlane(
                                    short handle,
                                    ScanDataIntervalTypes intervalType, double interval,
                                    double x, double y, double z,
                                    ScanUnknownEndTypes endType, short n,
                                    double diameter,
                                    double endX, double endY, double endZ,
                                    double endI, double endJ, double endK, bool MoveComplete)
    {
        return Inst.ScanUnknownPlane(handle,
                                        intervalType, interval, x, y, z,
                                        endType, n, diameter,
                                        endX, endY, endZ, endI, endJ, endK, MoveComplete);
    }

    /// <summary>
    /// Read from the instance on every access; nothing is cached and no change event exists for it.
    /// </summary>
    public ClassScanItem QueueItem => Inst.QueueItem;

    /// <summary>
    /// Calls the instance's QueueItemArray method on every read of this property.
    /// </summary>
    public ClassScanItemArray QueueItemArray => Inst.QueueItemArray();

    /// <summary>
    /// Builds a new array from the dictionary values on each read.
    /// </summary>
    public string[] ScanDataCollectionTypeStrings => [.. _scanDataCollectionTypeDict.Values];

    public ScanDataCollectionTypes ScanDataCollectionType
    {
        get => Inst.ScanDataCollectionType;
        // Writes only when the value differs. It then raises events for both the enum and its
        // label, so controls bound to either one refresh.
        set
        {
            if (Inst.ScanDataCollectionType != value)
            {
                Inst.ScanDataCollectionType = value;
                OnPropertyChanged(nameof(ScanDataCollectionType));
                OnPropertyChanged(nameof(ScanDataCollectionTypeString));
            }
        }        
    }

    public string ScanDataCollectionTypeString
    {
        get => _scanDataCollectionTypeDict[Inst.ScanDataCollectionType];
        set
        {
            // Reverse lookup by exact label. Example: "External" yields
            // ScanDataExternalDataCollectionType. An unknown label makes First throw
            // InvalidOperationException. The result goes through the enum setter, so events fire
            // only on a real change.
            var v = _scanDataCollectionTypeDict.First(
                e => e.Value == value).Key;
            ScanDataCollectionType = v;
        }
    }

    public string[] ScanProbeTypeStrings => [.. _scanProbeTypesDict.Values];

    public ScanProbeTypes ScanProbeType
    {
        get => Inst.ScanProbeType;
        set
        {
            if (Inst.ScanProbeType != value)
            {
                Inst.ScanProbeType = value;
                // Raises the label property too, because ScanProbeTypeString is computed from this
                // value.
                OnPropertyChanged(nameof(ScanProbeType));
                OnPropertyChanged(nameof(ScanProbeTypeString));
            }
        }
    }

    public string ScanProbeTypeString
    {
        get => _scanProbeTypesDict[Inst.ScanProbeType];
        set
        {
            // Same reverse lookup as the collection type. "Touch Trigger" maps to
            // ScanProbeTouchTriggerType, and an unmatched string throws InvalidOperationException.
            var v = _scanProbeTypesDict.First(
                e => e.Value == value).Key;
            ScanProbeType = v;
        }
    }

    /// <summary>
    /// Write-only property, so bindings can push a value but never read one back. Unlike the other
    /// setters, it writes and raises the event even when the value is unchanged.
    /// </summary>
    public ScanTimeIntervalUnitTypes ScanTimeIntervalUnitType
    {
        set
        {
            Inst.ScanTimeIntervalUnits = value;
            OnPropertyChanged(nameof(ScanTimeIntervalUnitType));
        }
    }

    public bool ScanManual
    {
        get => Inst.ScanManual;
        set
        {
            if (Inst.ScanManual != value)
            {
                // Assigned only on a change, so repeated writes of the same value raise no event.
                Inst.ScanManual = value;
                OnPropertyChanged(nameof(ScanManual));
            }
        }        
    }

    public string SelectedCalibrationFile
    {
        get => Inst.SelectedCalibrationFile;
        // Updates only the cache, never the instance, so it cannot change the selection. Its one
        // job is to raise events when Update finds a new name.
        private set
        {
            if (_selectedCalibrationFile != value)
            {
                _selectedCalibrationFile = value;
                OnPropertyChanged(nameof(SelectedCalibrationFile));
                OnPropertyChanged(nameof(IsCalibrated));
            }
        }
    }

    public bool IsCalibrated
    {
        // Recomputed from the instance on each read. Anything that changes the selection must
        // therefore raise this property's event for bindings to notice.
        get => Inst.SelectedCalibrationFile != "";
    }

    /// <summary>
    /// Contact labels for a picker. Pass the chosen one to ToScanContactType to get the enum back.
    /// </summary>
    public string[] ScanContactTypeStrings => [.. _scanContactTypesDict.Values];    

    /// <summary>
    /// Tests the string against each label in table order using case-sensitive ordinal equality and
    /// returns the first matching enum. Example: "Stop at load, locked" matches
    /// StopAtLoadLockedScanContactType, not "Stop at load", because the whole string must match.
    /// </summary>
    public ScanContactTypes ToScanContactType(string str)
    {
        if (str == _scanContactTypesDict[ScanContactTypes.StopAtTargetScanContactType])
        {
            return ScanContactTypes.StopAtTargetScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtTargetNoApproachScanContactType])
        {
            return ScanContactTypes.StopAtTargetNoApproachScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtLoadScanContactType])
        {
            return ScanContactTypes.StopAtLoadScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtLoadNoApproachScanContactType])
        {
            return ScanContactTypes.StopAtLoadNoApproachScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtCentreScanContactType])
        {
            return ScanContactTypes.StopAtCentreScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtCentreNoApproachScanContactType])
        {
            return ScanContactTypes.StopAtCentreNoApproachScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtLoadLockedScanContactType])
        {
            return ScanContactTypes.StopAtLoadLockedScanContactType;
        }
        else if (str == _scanContactTypesDict[ScanContactTypes.StopAtLoadLockedNoApproachScanContactType])
        {
            return ScanContactTypes.StopAtLoadLockedNoApproachScanContactType;
        }
        // Reached only when the string equals none of the eight labels, including differences of
        // case or spacing.
        throw new InvalidOperationException();
    }
}
