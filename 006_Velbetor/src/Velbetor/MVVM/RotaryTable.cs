/*
 * Mirrors the rotary table subsystem for binding. Every property getter reads the controller live,
 * while a private field per property caches the last value seen and decides when a change
 * notification is raised. The constructor seeds those caches. Each Update call pushes the
 * controller's current values through the setters, so notifications fire only for values that
 * moved, and then drains the controller's error queue into RotaryTableErrorEvent. Move commands,
 * reset and error text pass straight through, and move types and error codes have display strings
 * with reverse lookups.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using BribeDor;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Velbetor.MVVM
{
    public class RotaryTable : ObservableObject
    {
        private BribeDor.ClassRotaryTable Inst { get; }
        /// <summary>
        /// Seeding the caches from the controller means the first Update raises notifications only
        /// for values that changed since construction, not for every property.
        /// </summary>
        public RotaryTable(BribeDor.ClassRotaryTable inst)
        {
            Inst = inst;
            _inUse = Inst.InUse;
            _enable = Inst.Enable;
            _chn = Inst.Chn;
            _name = Inst.Name;
            _active = Inst.Active;
            _speed = Inst.Speed;
            _acceleration = Inst.Acceleration;
            _positionProbe = Inst.PositionProbe;
            _positionActual = Inst.PositionActual;
            _positionModel = Inst.PositionModel;
            _homed = Inst.Homed;
            _feedhold = Inst.Feedhold;
            _positionOffset = Inst.PositionOffset;
            _speedOverride = Inst.SpeedOverride;
        }
        /// <summary>
        /// For the writable properties, a value that differs from the cache is also written back to
        /// the controller, which is the same value just read from it. Read-only properties only
        /// update the cache and notify.
        /// </summary>
        public void Update()
        {
            InUse = Inst.InUse;
            Enable = Inst.Enable;
            Chn = Inst.Chn;
            Name = Inst.Name;
            Active = Inst.Active;
            Speed = Inst.Speed;
            Acceleration = Inst.Acceleration;
            PositionProbe = Inst.PositionProbe;
            PositionActual = Inst.PositionActual;
            PositionModel = Inst.PositionModel;
            Homed = Inst.Homed;
            Feedhold = Inst.Feedhold;
            PositionOffset = Inst.PositionOffset;
            SpeedOverride = Inst.SpeedOverride;
            // The queue is read again after each event. The loop stops at the first item whose
            // code is NoRotaryTableError, so it ends only once the controller reports that code.
            ClassRotaryTableErrorItem item = Inst.ErrorQueueItem;
            while(item.ErrCode != BribeDor.RotaryTableErrorCodes.NoRotaryTableError)
            {
                // Handlers run inside the poll, before Update returns.
                RotaryTableErrorEvent?.Invoke(item);
                item = Inst.ErrorQueueItem;
            }
        }
        /// <summary>
        /// Each command returns the controller's error code unchanged; nothing here checks Active,
        /// Homed or Enable first.
        /// </summary>
        public BribeDor.RotaryTableErrorCodes MoveJogPos(BribeDor.ProbeModeTypes probeMode) => Inst.MoveJogPos(probeMode);
        public BribeDor.RotaryTableErrorCodes MoveJogNeg(BribeDor.ProbeModeTypes probeMode) => Inst.MoveJogNeg(probeMode);
        public BribeDor.RotaryTableErrorCodes MoveStop() => Inst.MoveStop();
        public BribeDor.RotaryTableErrorCodes MoveDatum(BribeDor.ProbeModeTypes probeMode) => Inst.MoveDatum(probeMode);
        /// <summary>
        /// numTurns is a short here, while Motion.RotaryTableMove takes an int.
        /// </summary>
        public BribeDor.RotaryTableErrorCodes MoveTarget(BribeDor.RotaryTableMoveTypes moveMode, BribeDor.ProbeModeTypes probeMode, double target, short numTurns) => Inst.MoveTarget(moveMode, probeMode, target, numTurns);
        public string ErrorText(BribeDor.RotaryTableErrorCodes err) => Inst.ErrorText(err);
        public BribeDor.RotaryTableErrorCodes Reset() => Inst.Reset();
        /// <summary>
        /// Signature of RotaryTableErrorEvent, which Update raises once per queued error item.
        /// </summary>
        public delegate void RotaryTableEventHandler(BribeDor.ClassRotaryTableErrorItem item);

        /// <summary>
        /// Cache fields: each holds the value last passed to its property's setter. The setter
        /// compares against it, but the getter never returns it.
        /// </summary>
        private bool _installed;
        private bool _active;
        private bool _homed;
        private short _chn;
        private string _name = string.Empty;
        private double _positionActual;
        private double _positionModel;
        private double _positionProbe;
        private bool _inUse;
        private bool _enable;
        private bool _feedhold;
        private double _speed;
        private double _acceleration;
        private double _positionOffset;
        private double _speedOverride;
        public event RotaryTableEventHandler? RotaryTableErrorEvent;

        /// <summary>
        /// The getter always reads the controller. The private setter only refreshes the cache and
        /// notifies, so bindings see current values even between notifications.
        /// </summary>
        public bool Installed
        {
            get => Inst.Installed;
            private set
            {
                if (_installed != value)
                {
                    _installed = value;
                    OnPropertyChanged("Installed");
                }
            }
        }
        public bool Active
        {
            get => Inst.Active;
            private set
            {
                if (_active != value)
                {
                    _active = value;
                    OnPropertyChanged("Active");
                }
            }
        }
        public bool Homed
        {
            get => Inst.Homed;
            private set
            {
                if (_homed != value)
                {
                    _homed = value;
                    OnPropertyChanged("Homed");
                }
            }
        }
        public short Chn
        {
            get => Inst.Chn;
            private set
            {
                if (_chn != value)
                {
                    _chn = value;
                    OnPropertyChanged("Chn");
                }
            }
        }
        /// <summary>
        /// Strings compare by value, so an equal name from the controller raises nothing.
        /// </summary>
        public string Name
        {
            get => Inst.Name;
            private set
            {
                if (_name != value)
                {
                    _name = value;
                    OnPropertyChanged("Name");
                }
            }
        }
        /// <summary>
        /// PositionActual, PositionModel and PositionProbe are compared exactly, so any difference
        /// in a double, however small, raises a notification on the next Update.
        /// </summary>
        public double PositionActual
        {
            get => Inst.PositionActual;
            private set
            {
                if (_positionActual != value)
                {
                    _positionActual = value;
                    OnPropertyChanged("PositionActual");
                }
            }
        }
        public double PositionModel
        {
            get => Inst.PositionModel;
            private set
            {
                if (_positionModel != value)
                {
                    _positionModel = value;
                    OnPropertyChanged("PositionModel");
                }
            }
        }
        public double PositionProbe
        {
            get => Inst.PositionProbe;
            private set
            {
                if (_positionProbe != value)
                {
                    _positionProbe = value;
                    OnPropertyChanged("PositionProbe");
                }
            }
        }
        /// <summary>
        /// Unlike the read-only properties above, a change here is written to the controller as
        /// well as cached.
        /// </summary>
        public bool InUse
        {
            get => Inst.InUse;
            set
            {
                if (_inUse != value)
                {
                    _inUse = value;
                    Inst.InUse = value;
                    OnPropertyChanged("InUse");
                }
            }
        }
        public bool Enable
        {
            get => Inst.Enable;
            set
            {
                if (_enable != value)
                {
                    _enable = value;
                    Inst.Enable = value;
                    OnPropertyChanged("Enable");
                }
            }
        }
        public bool Feedhold
        {
            get => Inst.Feedhold;
            set
            {
                if (_feedhold != value)
                {
                    _feedhold = value;
                    Inst.Feedhold = value;
                    OnPropertyChanged("Feedhold");
                }
            }
        }
        /// <summary>
        /// Speed, Acceleration and PositionOffset follow the same write-through pattern. A set from
        /// the UI that matches the cache is ignored, even if the controller has since changed,
        /// until Update refreshes the cache.
        /// </summary>
        public double Speed
        {
            get => Inst.Speed;
            set
            {
                if (_speed != value)
                {
                    _speed = value;
                    Inst.Speed = value;
                    OnPropertyChanged("Speed");
                }
            }
        }
        public double Acceleration
        {
            get => Inst.Acceleration;
            set
            {
                if (_acceleration != value)
                {
                    _acceleration = value;
                    Inst.Acceleration = value;
                    OnPropertyChanged("Acceleration");
                }
            }
        }
        public double PositionOffset
        {
            get => Inst.PositionOffset;
            set
            {
                if (_positionOffset != value)
                {
                    _positionOffset = value;
                    Inst.PositionOffset = value;
                    OnPropertyChanged("PositionOffset");
                }
            }
        }
        /// <summary>
        /// The int value is widened to double for the comparison with the double cache. So 100 and
        /// a cached 100.0 count as equal, and nothing is written.
        /// </summary>
        public int SpeedOverride
        {
            get => Inst.SpeedOverride;
            set
            {
                if (_speedOverride != value)
                {
                    _speedOverride = value;
                    Inst.SpeedOverride = value;
                    OnPropertyChanged("SpeedOverride");
                }
            }
        }
        /// <summary>
        /// A fresh array is built on each read.
        /// </summary>
        public string[] RotaryTableMoveTypesStrings => _rotaryTableMoveTypesDict.Values.ToArray<string>();

        private readonly Dictionary<BribeDor.RotaryTableMoveTypes, string> _rotaryTableMoveTypesDict = new()
        {
            { BribeDor.RotaryTableMoveTypes.RotaryTableMoveNegType, "Move Neg" },
            { BribeDor.RotaryTableMoveTypes.RotaryTableMovePosType, "Move Pos" },
            { BribeDor.RotaryTableMoveTypes.RotaryTableMoveShortestType, "Move Shortest" }
        };
        /// <summary>
        /// Exact, case-sensitive match against the table. "Move Shortest" gives
        /// RotaryTableMoveShortestType, and any other text throws InvalidOperationException.
        /// </summary>
        public BribeDor.RotaryTableMoveTypes ToRotaryTableMoveTypes(string str)
        {
            if (str == _rotaryTableMoveTypesDict[BribeDor.RotaryTableMoveTypes.RotaryTableMoveNegType])
                return BribeDor.RotaryTableMoveTypes.RotaryTableMoveNegType;
            if (str == _rotaryTableMoveTypesDict[BribeDor.RotaryTableMoveTypes.RotaryTableMovePosType])
                return BribeDor.RotaryTableMoveTypes.RotaryTableMovePosType;
            if (str == _rotaryTableMoveTypesDict[BribeDor.RotaryTableMoveTypes.RotaryTableMoveShortestType])
                return BribeDor.RotaryTableMoveTypes.RotaryTableMoveShortestType;
            throw new System.InvalidOperationException();
        }
        /// <summary>
        /// Only two codes have names here; ErrorText asks the controller for a description of any
        /// code.
        /// </summary>
        public string[] RotaryTableErrorCodeStrings => _rotaryTableErrorCodesDict.Values.ToArray<string>();

        private readonly Dictionary<BribeDor.RotaryTableErrorCodes, string> _rotaryTableErrorCodesDict = new()
        {
            { BribeDor.RotaryTableErrorCodes.NoRotaryTableError, "No Error" },
            { BribeDor.RotaryTableErrorCodes.RotaryTableAxisInError, "Axis In Error" }

        };
        /// <summary>
        /// Same exact-match lookup as for move types; a string outside the two names throws
        /// InvalidOperationException.
        /// </summary>
        public BribeDor.RotaryTableErrorCodes ToRotaryTableErrorCodes(string str)
        {
            if (str == _rotaryTableErrorCodesDict[BribeDor.RotaryTableErrorCodes.NoRotaryTableError])
                return BribeDor.RotaryTableErrorCodes.NoRotaryTableError;
            if (str == _rotaryTableErrorCodesDict[BribeDor.RotaryTableErrorCodes.RotaryTableAxisInError])
                return BribeDor.RotaryTableErrorCodes.RotaryTableAxisInError;
            throw new InvalidOperationException();
        }

    }
}
