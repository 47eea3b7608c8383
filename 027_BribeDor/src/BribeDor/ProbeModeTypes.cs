/*
 * Lists the seven probe modes, numbered 0 to 6, with ProbeOffType as the default zero.
 */
namespace BribeDor
{
    public enum ProbeModeTypes
    {
        ProbeOffType = 0,
        ProbePointType = 1,
        ProbeProtectType = 2,
        ProbePointScanType = 3,
        ProbePointRetractType = 4,
        ProbeProtectNoReseatCheckType = 5,
        ProbePointScanBackoffType = 6
    }
}
