/*
 * Contract for shape scanners. Contact, the two scan variants and result interpretation each take
 * a controller and a handle and return a string, with null meaning no error.
 */
using BribeDor;
using System.Collections.Generic;

namespace ScannerUtility.Scanners;

internal interface IInterface
{
    string? MakeContact(ClassController ctrl, short handle, bool moveComplete);

    string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete);

    string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete);

    string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset);

    bool IsComplete();
}
