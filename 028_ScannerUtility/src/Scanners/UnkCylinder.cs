/*
 * Scans an unknown contour from a contact point until a cylinder end condition is met. MakeContact
 * approaches _point1 along _normal and must run first. Scan then heads for _point2 and ends on a
 * cylinder of the caller's diameter, with _point2 as its point and _cylinder as its direction.
 * Failures return controller error text and success returns null; Scan2 is unsupported and
 * InterpretResult gives null.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class UnkCylinder : IInterface
    {
        public Vector3 _normal { get; set; }
        public Vector3 _point1 { get; set; }
        public Vector3 _point2 { get; set; }
        /// <summary>
        /// This direction vector is handed to the controller for the cylinder end condition.
        /// </summary>
        public Vector3 _cylinder { get; set; }

        public UnkCylinder(Vector3 normal, Vector3 point1, Vector3 point2, Vector3 cylinder) 
        {
            _normal = normal;
            _point1 = point1;
            _point2 = point2;
            _cylinder = cylinder;
        }

        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The contact stops at load, and the caller's moveComplete is passed through
            // unchanged.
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

            // Unlike the plane shapes, the end type is cylinder and the caller's diameter is
            // passed; n goes through as given.
            ret = ctrl.Scanner.ScanUnknownPlane(handle,
                                            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType, interval,
                                            _point2.X, _point2.Y, _point2.Z, ScanUnknownEndTypes.ScanUnknownEndCylinderType,
                                            n, diameter, _point2.X, _point2.Y, _point2.Z,
                                            _cylinder.X,
                                            _cylinder.Y,
                                            _cylinder.Z,
                                            moveComplete);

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
