/*
 * Two rotary table error states: zero for none, and one for an axis in error.
 */
namespace BribeDor
{
    public enum RotaryTableErrorCodes
    {
        NoRotaryTableError = 0,
        RotaryTableAxisInError = 1,
    }
}
