/*
 * Scans an unknown contour in two legs. The contact is made at _point1 along _normal. An
 * unknown-path scan then heads to _point2 and a second one on to _point3. Both legs end on a plane
 * with the same direction, _plane. Controller failures return text and success returns null; Scan2
 * is unsupported and InterpretResult gives null.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class UnkChain : IInterface
    {
        public Vector3 _normal { get; set; }
        public Vector3 _point1 { get; set; }
        public Vector3 _point2 { get; set; }
        public Vector3 _point3 { get; set; }
        /// <summary>
        /// This direction vector is passed as the end plane of both scan legs.
        /// </summary>
        public Vector3 _plane { get; set; }

        public UnkChain(Vector3 normal, Vector3 point1, Vector3 point2, Vector3 point3, Vector3 plane) 
        {
            _normal = normal;
            _point1 = point1;
            _point2 = point2;
            _point3 = point3;
            _plane = plane;
        }

        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The contact type stops at load rather than at a target point, and the caller's
            // moveComplete is passed through.
            ret = ctrl.Scanner.MakeContactVector(handle,
                ScanContactTypes.StopAtLoadScanContactType,
                    _point1.X, _point1.Y, _point1.Z, _normal.X, _normal.Y, _normal.Z,
                    moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }

        public string Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // In the first leg, _point2 is both the heading point and the end-plane point, and
            // diameter is 0 for a plane end. It passes false, so only the second leg carries the
            // caller's moveComplete.
            ret = ctrl.Scanner.ScanUnknownPlane(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                interval, _point2.X, _point2.Y, _point2.Z,
                ScanUnknownEndTypes.ScanUnknownEndPlaneType, n, 0,
                 _point2.X, _point2.Y, _point2.Z, _plane.X, _plane.Y, _plane.Z,    false);


            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);

            // The second leg continues from where the first ended, so the order of the two calls
            // sets the path: it goes through _point2 to the end plane at _point3.
            ret = ctrl.Scanner.ScanUnknownPlane(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
               interval, _point3.X, _point3.Y, _point3.Z,
               ScanUnknownEndTypes.ScanUnknownEndPlaneType, n, 0,
                _point3.X, _point3.Y, _point3.Z, _plane.X, _plane.Y, _plane.Z, moveComplete);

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
