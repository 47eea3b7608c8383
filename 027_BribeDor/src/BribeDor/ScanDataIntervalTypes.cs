/*
 * Selects a time-based (0) or position-based (1) interval for scan data.
 */
namespace BribeDor
{
    public enum ScanDataIntervalTypes
    {
        ScanDataTimeBaseIntervalType = 0,
        ScanDataPositionBaseIntervalType = 1
    }
}
