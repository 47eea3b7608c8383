/*
 * Exposes the motion subsystem for binding. Move commands go straight to the controller and return
 * its error codes. Speed, blend parameter and blend mode are read live and notify only when a set
 * changes the controller's value. Blend modes also appear as display strings, which are mapped
 * both ways through one fixed table.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using BribeDor;
using System.Collections.Generic;
using System.Linq;

namespace Velbetor.MVVM
{
    public class Motion : ObservableObject
    {
        private BribeDor.ClassMotion Inst;
        public Motion(BribeDor.ClassMotion inst)
        {
            Inst = inst;
        }
        /// <summary>
        /// The third controller argument is always true here; callers choose only the handle and
        /// the probe mode.
        /// </summary>
        public BribeDor.ControllerErrorCodes Datum(short handle, BribeDor.ProbeModeTypes probeMode)
        {
            return Inst.Datum(handle, probeMode, true);
        }
        public BribeDor.ControllerErrorCodes ProbeVector(short handle,double x, double y, double z, double i, double j, double k,bool MoveComplete)
        {
            return Inst.ProbeVector(handle, x, y, z, i, j, k, MoveComplete);
        }
        public BribeDor.ControllerErrorCodes RotaryTableMove(short handle, BribeDor.RotaryTableMoveTypes moveType, BribeDor.ProbeModeTypes probeType, double target, int NumTurns ,bool MoveComplete)
        {
            return Inst.RotaryTableMove(handle, moveType, probeType, target, NumTurns, MoveComplete);
        }
        public BribeDor.ControllerErrorCodes CloseProfile()
        {
            return Inst.CloseProfile();
        }
        public double Speed
        {
            get => Inst.Speed;
            set
            {
                if (Inst.Speed != value)
                {
                    Inst.Speed = value;
                    OnPropertyChanged("Speed");
                }
            }
        }
        public double BlendParameter
        {
            get => Inst.BlendParameter;
            set
            {
                if (Inst.BlendParameter != value)
                {
                    Inst.BlendParameter = value;
                    OnPropertyChanged("BlendParameter");
                }
            }
        }
        /// <summary>
        /// A fresh array is built on each read.
        /// </summary>
        public string[] BlendModeTypeStrings => _blendModeTypeDict.Values.ToArray<string>();
        public BribeDor.BlendModeTypes BlendMode
        {
            get => Inst.BlendMode;
            set
            {
                if (Inst.BlendMode != value)
                {
                    Inst.BlendMode = value;
                    // Both names are raised because BlendModeTypeString is derived from BlendMode
                    // and has no notification of its own.
                    OnPropertyChanged("BlendMode");
                    OnPropertyChanged("BlendModeTypeString");
                }
            }
        }
        public string BlendModeTypeString
        {
            // Throws KeyNotFoundException if the controller reports a mode that is not in the
            // table.
            get => _blendModeTypeDict[Inst.BlendMode];
            set
            {
                // First throws InvalidOperationException when no display string matches exactly,
                // for example "fly radius" in lower case. A match such as "Fly Radius" goes
                // through BlendMode, so the change check and both notifications apply.
                var dictEntry = _blendModeTypeDict.First(e => e.Value == value);
                BlendMode = dictEntry.Key;
            }
        }
        private readonly Dictionary<BribeDor.BlendModeTypes, string> _blendModeTypeDict = new()
        {
            { BribeDor.BlendModeTypes.NoBlendModeType, "None" },
            { BribeDor.BlendModeTypes.AddMaxRadiusType, "Add Max Radius" },
            { BribeDor.BlendModeTypes.FlyRadiusType, "Fly Radius" },
            { BribeDor.BlendModeTypes.MaxDistanceFromTargetType, "Max Distance From Target" }
        };
    }
}
