/*
 * Scans an unknown contour from a contact point until it meets an end plane. MakeContact
 * approaches _point1 along _normal. Scan then heads for _point2 and stops on the plane given by
 * _point2 and the direction _plane. Controller failures are returned as text and success as null;
 * Scan2 is unsupported and InterpretResult gives null.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class UnkPlane : IInterface
    {
        public Vector3 _normal { get; set; }
        public Vector3 _point1 { get; set; }
        public Vector3 _point2 { get; set; }
        public Vector3 _plane { get; set; }

        public UnkPlane(Vector3 normal, Vector3 point1, Vector3 point2, Vector3 plane) 
        {
            _normal = normal;
            _point1 = point1;
            _point2 = point2;
            _plane = plane;
        }

        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The final argument is fixed at true, so the caller's moveComplete has no effect on
            // this contact.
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

            // This is a single unknown-path leg with the same form as each UnkChain leg: plane end
            // type, diameter 0, and the caller's n and moveComplete.
            ret = ctrl.Scanner.ScanUnknownPlane(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                interval, _point2.X, _point2.Y, _point2.Z,
                ScanUnknownEndTypes.ScanUnknownEndPlaneType, n, 0,
                 _point2.X, _point2.Y, _point2.Z, _plane.X, _plane.Y, _plane.Z, moveComplete);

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
