/*
 * Scan data collection choice: none (0, the default), integrated (1) or external (2).
 */
namespace BribeDor
{
    public enum ScanDataCollectionTypes
    {
        NoScanDataCollectionType = 0,
        ScanDataIntegratedDataCollectionType = 1,
        ScanDataExternalDataCollectionType = 2
    }
}
