/*
 * Three rotary table move directions, numbered 0 to 2: positive, negative or shortest.
 */
namespace BribeDor
{
    public enum RotaryTableMoveTypes
    {
        RotaryTableMovePosType = 0,
        RotaryTableMoveNegType = 1,
        RotaryTableMoveShortestType = 2
    }
}
