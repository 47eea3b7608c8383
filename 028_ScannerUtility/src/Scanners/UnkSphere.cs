/*
 * Scans an unknown contour from a contact point until it meets a sphere end condition. MakeContact
 * approaches _point1 along _normal. Scan then heads for _point2 and ends on a sphere of the
 * caller's diameter. Controller failures return error text and success returns null; Scan2 is
 * unsupported and InterpretResult gives null.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class UnkSphere : IInterface
    {
        public Vector3 _normal { get; set; }
        public Vector3 _point1 { get; set; }
        public Vector3 _point2 { get; set; }

        public UnkSphere(Vector3 normal, Vector3 point1, Vector3 point2)
        {
            _normal = normal;
            _point1 = point1;
            _point2 = point2;
        }
        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The final argument is fixed at true, so moveComplete does not change this call.
            ret = ctrl.Scanner.MakeContactVector(handle,
                ScanContactTypes.StopAtLoadScanContactType,
                    _point1.X, _point1.Y, _point1.Z, _normal.X, _normal.Y, _normal.Z,
                    true);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }

        public string Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The point passed after the diameter is _point1, the contact point, with a zero
            // vector (0,0,0) after it. The final argument is fixed at true, whatever the caller
            // passes.
            ret = ctrl.Scanner.ScanUnknownPlane(handle,
                ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                      interval, _point2.X, _point2.Y, _point2.Z, ScanUnknownEndTypes.ScanUnknownEndSphereType, n,
                                    diameter,
                                    _point1.X,
                                    _point1.Y,
                                    _point1.Z, 0, 0, 0, true);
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
