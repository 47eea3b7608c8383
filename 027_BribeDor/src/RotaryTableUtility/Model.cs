/*
 * Holds the settings for rotary table jog, datum, target and rotary moves, for error text lookup,
 * and for a scan between two points. The class has no logic, so values are not validated and stay
 * null, zero or false until they are set.
 */
namespace RotaryTableUtility
{
    public class Model
    {
        /// <summary>
        /// The mode and move-type values are plain strings rather than BribeDor enums, and this
        /// class neither parses nor checks them.
        /// </summary>
        public string MoveJogPosProbeModeType { get; set; }
        public string MoveJogNegProbeModeType { get; set; }
        public string MoveDatumProbeModeType { get; set; }
        public string MoveTargetRotaryTableMoveType { get; set; }
  
        public string MoveTargetProbeModeType { get; set; }
        public double MoveTargetTarget { get; set; }
        public int MoveTargetNumTurns { get; set; }
        public string ErrorTextRotaryTableErrorCode { get; set; }
        public string RotaryMoveRotaryTableMoveType { get; set; }
        public string RotaryMoveProbeModeType { get; set; }
        public int RotaryMoveNumTurns { get; set; }
        public double RotaryMoveTargetA { get; set; }
        public double RotaryMoveTargetB { get; set; }

        public bool ScanRotary { get; set; }
        public double ScanPointCount { get; set; }
        /// <summary>
        /// Points A and B each get X, Y, Z and I, J, K values, twelve doubles in all.
        /// </summary>
        public double ScanPointAX { get; set; }
        public double ScanPointAY { get; set; }
        public double ScanPointAZ { get; set; }
        public double ScanPointBX { get; set; }
        public double ScanPointBY { get; set; }
        public double ScanPointBZ { get; set; }
        public double ScanPointAI { get; set; }
        public double ScanPointAJ { get; set; }
        public double ScanPointAK { get; set; }
        public double ScanPointBI { get; set; }
        public double ScanPointBJ { get; set; }
        public double ScanPointBK { get; set; }
        public double ScanIncrementR { get; set; }
        public double ScanSpeed { get; set; }
        public double ScanStart { get; set; }
    }
}
