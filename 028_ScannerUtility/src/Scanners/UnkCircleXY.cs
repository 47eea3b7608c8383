/*
 * Declares an empty internal class with no members or behaviour.
 */
namespace ScannerUtility.Scanners;

internal class UnkCircleXY
{
}
