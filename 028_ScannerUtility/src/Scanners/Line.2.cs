/*
 * Scans a straight line. MakeContact goes to _point1 along _normal, then Scan runs a linear scan
 * to _point2. Controller failures come back as error text and success as null. Scan2 is not
 * supported, and InterpretResult yields no text.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class Line : IInterface
    {
        public Vector3 _normal { get; set; }
        public Vector3 _point1 { get; set; }
        public Vector3 _point2 { get; set; }
        public Line(Vector3 normal, Vector3 point1, Vector3 point2) 
        { 
            _normal = normal;
            _point1 = point1;
            _point2 = point2;
        }

        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // This uses the StopAtTarget contact type, while the Unk shapes use StopAtLoad.
            ret = ctrl.Scanner.MakeContactVector(handle,
                ScanContactTypes.StopAtTargetScanContactType,
                    _point1.X, _point1.Y, _point1.Z, _normal.X, _normal.Y, _normal.Z,
                    moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }

        public string Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // Only the end point _point2 is passed, so the scan starts wherever MakeContact left
            // the probe and must come after it.
            ret = ctrl.Scanner.ScanLinear(handle,
                    ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                interval, _point2.X, _point2.Y, _point2.Z, moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }
        public string InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
        {
            return null;
        }

        public bool IsComplete()
        {
            return true;
        }

        public string Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            throw new NotSupportedException();
        }
    }
}
