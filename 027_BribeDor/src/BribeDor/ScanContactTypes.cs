/*
 * Four scan contact modes: odd values stop at load, and adding 2 selects the no-approach form.
 */
namespace BribeDor
{
    public enum ScanContactTypes
    {
        StopAtTargetScanContactType = 0,
        StopAtLoadScanContactType = 1,
        StopAtTargetNoApproachScanContactType = 2,
        StopAtLoadNoApproachScanContactType = 3
    }
}
