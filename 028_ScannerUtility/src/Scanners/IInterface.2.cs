/*
 * Common contract for the scan shapes: make contact, scan, then turn the scan items into text; the
 * motion methods return error text, or null on success.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal interface IInterface
    {
        string MakeContact(ClassController ctrl, short handle, bool moveComplete);
        string Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete);
        string Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete);
        string InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset);

        bool IsComplete();

    }
}
