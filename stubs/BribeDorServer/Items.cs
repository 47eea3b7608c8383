// Stands in for the controller's points, vectors and queue items (ClassPointClass,
// ClassVectorClass and the items of the motion, probe, error, joystick, probe-head and IO queues).
using System;
using System.Runtime.InteropServices;
using BribeDor;

namespace BribeDorServer
{
    /// <summary>ClassPointClass: up to 16 axis values; x, y, z and s are values 0 to 3.</summary>
    [ComVisible(true), Guid("455111FC-A9D1-4EFE-91D4-9D6EA868C57B"), ClassInterface(ClassInterfaceType.None)]
    public class Point : ClassPoint
    {
        readonly double[] values = new double[16];
        public Point() { }
        public Point(Vec v) { values[0] = v.X; values[1] = v.Y; values[2] = v.Z; }
        public double x { get => values[0]; set => values[0] = value; }
        public double y { get => values[1]; set => values[1] = value; }
        public double z { get => values[2]; set => values[2] = value; }
        public double s { get => values[3]; set => values[3] = value; }
        public double get_Value(short Index) => values[Index];
        public void set_Value(short Index, double pVal) => values[Index] = pVal;
        public static Vec Of(ClassPoint p) => new Vec(p.x, p.y, p.z);
    }

    /// <summary>ClassVectorClass: i, j, k are x, y, z.</summary>
    [ComVisible(true), Guid("2A2E8EA3-C6BB-4AEF-AA6D-62F039BAC8CF"), ClassInterface(ClassInterfaceType.None)]
    public class Vector : ClassVector
    {
        Vec v;
        public double x { get => v.X; set => v.X = value; }
        public double y { get => v.Y; set => v.Y = value; }
        public double z { get => v.Z; set => v.Z = value; }
        public double i { get => v.X; set => v.X = value; }
        public double j { get => v.Y; set => v.Y = value; }
        public double k { get => v.Z; set => v.Z = value; }
        public double Length => v.Length;
        public void Normalise() => v = v.Unit;
        public void Invert() => v = v * -1;
    }

    /// <summary>ClassVersionInfoClass: the lowest controller version a program accepts.</summary>
    [ComVisible(true), Guid("85831A82-09D8-42F8-BBA6-566985EB068F"), ClassInterface(ClassInterfaceType.None)]
    public class VersionInfo : ClassVersionInfo
    {
        public VelbetorVersionCheckTypes MinimumVersion { get; set; }
    }

    public class MotionItem : ClassMotionItem
    {
        public MotionItem(MotionEventTypes type, short handle) { EventType = type; Handle = handle; }
        public MotionEventTypes EventType { get; }
        public short Handle { get; }
    }

    public class ProbeItem : ClassProbeItem
    {
        public ProbeItem(ProbeEventTypes type, short handle, ClassPoint point, ClassPoint vector)
        { EventType = type; Handle = handle; Point = point; Vector = vector; }
        public ProbeEventTypes EventType { get; }
        public short Handle { get; }
        public ClassPoint Point { get; }
        public ClassPoint Vector { get; }
    }

    public class ErrorItem : ClassErrorItem
    {
        public ErrorItem(ControllerErrorCodes code, ControllerErrorTypes type, short handle, short axis)
        { ErrCode = code; ErrType = type; Handle = handle; AxisIndex = axis; ErrStr = Controller.Text(code); }
        public ControllerErrorCodes ErrCode { get; }
        public string ErrStr { get; }
        public ControllerErrorTypes ErrType { get; }
        public short Handle { get; }
        public short AxisIndex { get; }
    }

    public class JoystickItem : ClassJoystickItem
    {
        public JoystickEventTypes EventType { get; set; }
        public short Value { get; set; }
    }

    public class ProbeHeadControllerItem : ClassProbeHeadControllerItem, ClassProbeHeadControllerErrorItem
    {
        public ProbeHeadControllerItem(ProbeHeadControllerEventTypes type, ProbeHeadControllerMoveTypes move, ProbeHeadControllerErrorCodes code)
        { EventType = type; MoveType = move; ErrCode = code; ErrStr = ProbeHeadController.Text(code); }
        public ProbeHeadControllerEventTypes EventType { get; }
        public ProbeHeadControllerMoveTypes MoveType { get; }
        public ClassProbeHeadControllerErrorItem ErrorItem => this;
        public ProbeHeadControllerErrorCodes ErrCode { get; }
        public string ErrStr { get; }
    }

    public class IOItem : ClassIOItem
    {
        public short InputNum { get; set; }
        public bool InputState { get; set; }
    }
}
