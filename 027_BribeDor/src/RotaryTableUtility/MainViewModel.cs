/*
 * Window model for a rotary table: the constructor fills Model with default choices and binds each
 * job to a command whose result code is turned into text in Status. Commands read Model when
 * clicked, so edits apply to the next click, and convert the combo strings back to enum values
 * through the controller. RotaryMove and RotaryScan chain several Motion and Scanner calls and
 * stop at the first code other than motionOk. Controller error and scan events also write Status
 * and ScanItems; Update forwards the window timer's poll and Dispose releases the controller.
 */
using BribeDor;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Velbetor.MVVM;

namespace RotaryTableUtility
{
    /// <summary>
    /// The rotary table utility's window: the settings of Model, each job a command that ends in
    /// 006's RotaryTable, Motion or Scanner call, and the outcome in Status.
    /// </summary>
    public class MainViewModel : ObservableObject, IDisposable
    {
        // Motion handles of the rotary move and of the rotary scan.
        const short MoveHandle = 1, ScanHandle = 2;

        /// <summary>
        /// The controller wrapper passed in; Dispose disposes it, so this view model owns it.
        /// </summary>
        private readonly Instance _ctrl;
        private string _status = string.Empty;
        private string _errorText = string.Empty;
        /// <summary>
        /// Running total of scan items, zeroed when a rotary scan starts.
        /// </summary>
        private int _scanItems;

        public MainViewModel(Instance ctrl)
        {
            _ctrl = ctrl;
            // Defaults are taken by position: the first probe mode string and the third move type
            // string, so those lists need at least one and three entries.
            string probeOff = ctrl.Probe.ProbeModeTypeStrings[0];
            string shortest = ctrl.RotaryTable.RotaryTableMoveTypesStrings[2];
            // Point counts and speeds start at 10 and 5; every other Model value keeps its type's
            // default.
            Model = new Model
            {
                MoveJogPosProbeModeType = probeOff,
                MoveJogNegProbeModeType = probeOff,
                MoveDatumProbeModeType = probeOff,
                MoveTargetProbeModeType = probeOff,
                MoveTargetRotaryTableMoveType = shortest,
                RotaryMoveProbeModeType = probeOff,
                RotaryMoveRotaryTableMoveType = shortest,
                ErrorTextRotaryTableErrorCode = ctrl.RotaryTable.RotaryTableErrorCodeStrings[0],
                ScanPointCount = 10,
                ScanSpeed = 5,
            };
            // Each move command converts its combo text at click time, calls the table and shows
            // the returned code's text.
            JogPosCommand = new RelayCommand(() => Show(RotaryTable.MoveJogPos(_ctrl.Probe.ToProbeModeTypes(Model.MoveJogPosProbeModeType))));
            JogNegCommand = new RelayCommand(() => Show(RotaryTable.MoveJogNeg(_ctrl.Probe.ToProbeModeTypes(Model.MoveJogNegProbeModeType))));
            StopCommand = new RelayCommand(() => Show(RotaryTable.MoveStop()));
            DatumCommand = new RelayCommand(() => Show(RotaryTable.MoveDatum(_ctrl.Probe.ToProbeModeTypes(Model.MoveDatumProbeModeType))));
            MoveTargetCommand = new RelayCommand(() => Show(RotaryTable.MoveTarget(
                RotaryTable.ToRotaryTableMoveTypes(Model.MoveTargetRotaryTableMoveType),
                _ctrl.Probe.ToProbeModeTypes(Model.MoveTargetProbeModeType),
                Model.MoveTargetTarget, (short)Model.MoveTargetNumTurns)));
            // Only looks up the text of the chosen error code, into ErrorText rather than Status.
            ErrorTextCommand = new RelayCommand(() =>
                ErrorText = RotaryTable.ErrorText(RotaryTable.ToRotaryTableErrorCodes(Model.ErrorTextRotaryTableErrorCode)));
            // The table is reset before the controller; Status shows just the table reset's
            // result.
            ResetCommand = new RelayCommand(() => { Show(RotaryTable.Reset()); _ctrl.Reset(); });
            RotaryMoveCommand = new RelayCommand(RotaryMove);
            RotaryScanCommand = new RelayCommand(RotaryScan);
            // Events overwrite Status, so a later error replaces the outcome a command showed.
            _ctrl.ErrorEvent += item => Status = _ctrl.ErrorText(item.ErrCode);
            // Scan batches add their NumItems, e.g. batches of 4 and 6 give 10.
            _ctrl.ScanEvent += items => ScanItems += items.NumItems;
            RotaryTable.RotaryTableErrorEvent += item => Status = RotaryTable.ErrorText(item.ErrCode);
        }

        public Model Model { get; }
        public Velbetor.MVVM.RotaryTable RotaryTable => _ctrl.RotaryTable;
        public string[] ProbeModeTypeStrings => _ctrl.Probe.ProbeModeTypeStrings;
        public string[] RotaryTableMoveTypesStrings => RotaryTable.RotaryTableMoveTypesStrings;
        public string[] RotaryTableErrorCodeStrings => RotaryTable.RotaryTableErrorCodeStrings;

        public IRelayCommand JogPosCommand { get; }
        public IRelayCommand JogNegCommand { get; }
        public IRelayCommand StopCommand { get; }
        public IRelayCommand DatumCommand { get; }
        public IRelayCommand MoveTargetCommand { get; }
        public IRelayCommand ErrorTextCommand { get; }
        public IRelayCommand ResetCommand { get; }
        public IRelayCommand RotaryMoveCommand { get; }
        public IRelayCommand RotaryScanCommand { get; }

        /// <summary>The outcome of the last job, or the last error the controller reported.</summary>
        public string Status { get => _status; private set => SetProperty(ref _status, value); }
        /// <summary>
        /// Text of the code last looked up by ErrorTextCommand.
        /// </summary>
        public string ErrorText { get => _errorText; private set => SetProperty(ref _errorText, value); }
        /// <summary>Scan data items received since the last rotary scan started.</summary>
        public int ScanItems { get => _scanItems; private set => SetProperty(ref _scanItems, value); }

        /// <summary>Polls the controller (the window's timer).</summary>
        public void Update() => _ctrl.Update();

        public void Dispose() => _ctrl.Dispose();

        /// <summary>
        /// One overload per error code type, each looked up by its own owner: the table or the
        /// controller.
        /// </summary>
        private void Show(RotaryTableErrorCodes code) => Status = RotaryTable.ErrorText(code);
        private void Show(ControllerErrorCodes code) => Status = _ctrl.ErrorText(code);

        /// <summary>Turns the table to target A, then to target B, as one motion of the move handle.</summary>
        private void RotaryMove()
        {
            // Both moves share the move type and probe mode converted here.
            RotaryTableMoveTypes moveType = RotaryTable.ToRotaryTableMoveTypes(Model.RotaryMoveRotaryTableMoveType);
            ProbeModeTypes probeMode = _ctrl.Probe.ToProbeModeTypes(Model.RotaryMoveProbeModeType);
            // The move to B runs only if the move to A returned motionOk; only that second call
            // passes true as its last argument.
            ControllerErrorCodes err = _ctrl.Motion.RotaryTableMove(MoveHandle, moveType, probeMode, Model.RotaryMoveTargetA, Model.RotaryMoveNumTurns, false);
            if (err == ControllerErrorCodes.motionOk)
                err = _ctrl.Motion.RotaryTableMove(MoveHandle, moveType, probeMode, Model.RotaryMoveTargetB, Model.RotaryMoveNumTurns, true);
            // Shows the first failing code, or the second move's result.
            Show(err);
        }

        /// <summary>
        /// Makes contact at point A along its vector, then scans ScanPointCount steps on the curve
        /// to point B (the vector turning from A's to B's); with ScanRotary each step also turns
        /// the table, from ScanStart by ScanIncrementR. The profile is closed and contact broken.
        /// </summary>
        private void RotaryScan()
        {
            // Zeroed before contact so the count covers this scan only.
            ScanItems = 0;
            Model m = Model;
            // At least one step: a point count of 0 or below scans straight to B in one step, and
            // n is never zero as a divisor.
            int n = Math.Max(1, (int)m.ScanPointCount);
            ControllerErrorCodes err = _ctrl.Scanner.MakeContactVector(ScanHandle, ScanContactTypes.StopAtTargetScanContactType,
                m.ScanPointAX, m.ScanPointAY, m.ScanPointAZ, m.ScanPointAI, m.ScanPointAJ, m.ScanPointAK, false);
            for (int k = 1; k <= n && err == ControllerErrorCodes.motionOk; k++)
            {
                // k starts at 1, so point A is not scanned again; with n = 10, k = 1 gives t = 0.1
                // and k = 10 reaches B exactly.
                double t = (double)k / n;
                double x = m.ScanPointAX + (m.ScanPointBX - m.ScanPointAX) * t;
                double y = m.ScanPointAY + (m.ScanPointBY - m.ScanPointAY) * t;
                double z = m.ScanPointAZ + (m.ScanPointBZ - m.ScanPointAZ) * t;
                double i = m.ScanPointAI + (m.ScanPointBI - m.ScanPointAI) * t;
                double j = m.ScanPointAJ + (m.ScanPointBJ - m.ScanPointAJ) * t;
                // The vector is blended component by component and not rescaled: A (1,0,0) and B
                // (0,1,0) at t = 0.5 give (0.5,0.5,0), length about 0.707.
                double kk = m.ScanPointAK + (m.ScanPointBK - m.ScanPointAK) * t;
                // The same every step: the straight A to B distance over n, e.g. (0,0,0) to
                // (30,40,0) with n = 10 gives 50 / 10 = 5.
                double step = Math.Sqrt(Math.Pow(m.ScanPointBX - m.ScanPointAX, 2) + Math.Pow(m.ScanPointBY - m.ScanPointAY, 2) + Math.Pow(m.ScanPointBZ - m.ScanPointAZ, 2)) / n;
                // With ScanRotary the table position grows by ScanIncrementR per step: start 0 and
                // increment 9 give 9, 18 and so on up to 90 at k = 10.
                err = m.ScanRotary
                    ? _ctrl.Scanner.ScanOnCurveRotaryTable(ScanHandle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType, step,
                        x, y, z, m.ScanStart + m.ScanIncrementR * k, m.ScanSpeed, i, j, kk, false)
                    : _ctrl.Scanner.ScanOnCurve(ScanHandle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType, step,
                        x, y, z, m.ScanSpeed, i, j, kk, false);
            }
            // The profile is closed only when contact and every scan step succeeded.
            if (err == ControllerErrorCodes.motionOk)
                err = _ctrl.Motion.CloseProfile();
            // Contact is broken last, only after the profile closed without error.
            if (err == ControllerErrorCodes.motionOk)
                err = _ctrl.Scanner.BreakContactVector(ScanHandle, true);
            // Status shows the first failing code or the break-contact result.
            Show(err);
        }
    }
}
