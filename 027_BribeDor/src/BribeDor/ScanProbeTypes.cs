/*
 * Scan probe kinds: none (0), then touch trigger, surface contact and non-contact (3).
 */
namespace BribeDor
{
    public enum ScanProbeTypes
    {
        NoScanProbeType = 0,
        ScanProbeTouchTriggerType = 1,
        ScanProbeSurfaceContactType = 2,
        ScanProbeNonContactType = 3
    }
}
