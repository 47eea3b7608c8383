/*
 * Exposes the probe subsystem for binding. Enable, search speed and scan speed read the controller
 * live. A set writes through and notifies only when it differs from the controller's current
 * value. Probe modes have display strings, which are listed for selection and turned back into
 * mode values by an exact string match against the same table.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using BribeDor;
using System.Collections.Generic;
using System.Linq;

namespace Velbetor.MVVM
{
    public class Probe : ObservableObject
    {
        private BribeDor.ClassProbe Inst { get; }
        public Probe(BribeDor.ClassProbe inst) 
        {
            Inst = inst;
        }
        public bool Enable
        {
            get => Inst.Enable;
            set
            {
                if (Inst.Enable != value)
                {
                    Inst.Enable = value;
                    OnPropertyChanged("Enable");
                }
            }
        }
        public double SpeedSearch
        {
            get => Inst.SpeedSearch;
            set
            {
                if (Inst.SpeedSearch != value)
                {
                    Inst.SpeedSearch = value;
                    OnPropertyChanged("SpeedSearch");
                }
            }
        }
        public double SpeedScan
        {
            get => Inst.SpeedScan;
            set
            {
                if (Inst.SpeedScan != value)
                {
                    Inst.SpeedScan = value;
                    OnPropertyChanged("SpeedScan");
                }
            }
        }
        /// <summary>
        /// A new array is built from the table below on each read.
        /// </summary>
        public string[] ProbeModeTypeStrings => _probeModeTypesDict.Values.ToArray<string>();
        /// <summary>
        /// Compares the string with each display name in turn using ordinal, case-sensitive
        /// equality. For example, "Point Scan" returns ProbePointScanType, while "Point scan" or
        /// null matches nothing and throws InvalidOperationException.
        /// </summary>
        public BribeDor.ProbeModeTypes ToProbeModeTypes(string str)
        {
            // Each check indexes the dictionary, so every mode tested here must stay in the table,
            // or the lookup throws KeyNotFoundException.
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbeOffType])
                return BribeDor.ProbeModeTypes.ProbeOffType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbePointRetractType])
                return BribeDor.ProbeModeTypes.ProbePointRetractType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbePointScanBackoffType])
                return BribeDor.ProbeModeTypes.ProbePointScanBackoffType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbePointScanType])
                return BribeDor.ProbeModeTypes.ProbePointScanType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbePointType])
                return BribeDor.ProbeModeTypes.ProbePointType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbeProtectNoReseatCheckType])
                return BribeDor.ProbeModeTypes.ProbeProtectNoReseatCheckType;
            if (str == _probeModeTypesDict[BribeDor.ProbeModeTypes.ProbeProtectType])
                return BribeDor.ProbeModeTypes.ProbeProtectType;
            // A mode added to the table but not to these checks also ends up here.
            throw new System.InvalidOperationException();
        }
        /// <summary>
        /// Each mode needs a distinct name, since the reverse lookup returns the first match in
        /// check order.
        /// </summary>
        private readonly Dictionary<BribeDor.ProbeModeTypes, string> _probeModeTypesDict = new()
        {
            { BribeDor.ProbeModeTypes.ProbeOffType, "Off" },
            { BribeDor.ProbeModeTypes.ProbePointRetractType, "Point Retract" },
            { BribeDor.ProbeModeTypes.ProbePointScanBackoffType, "Point Scan Backoff" },
            { BribeDor.ProbeModeTypes.ProbePointScanType, "Point Scan" },
            { BribeDor.ProbeModeTypes.ProbePointType, "Point" },
            { BribeDor.ProbeModeTypes.ProbeProtectNoReseatCheckType, "Protect No Reseat Check" },
            { BribeDor.ProbeModeTypes.ProbeProtectType, "Protect" }
        };
    }
}
