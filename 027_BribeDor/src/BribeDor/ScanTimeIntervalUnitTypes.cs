/*
 * Units for a scan time interval: ticks (0), milliseconds (1) or seconds (2).
 */
namespace BribeDor
{
    public enum ScanTimeIntervalUnitTypes
    {
        ScanTimeIntervalTicks = 0,
        ScanTimeIntervalMilliseconds = 1,
        ScanTimeIntervalSeconds = 2
    }
}
