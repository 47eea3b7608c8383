using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Velbetor
{
    /// <summary>
    /// cntrl32.dll functions that 019 and 007 call and Cntrl.Functions.cs does not declare, and the
    /// attribute enums of their API generation. Each returns 0 on failure, with the reason
    /// from motion_result().
    /// </summary>
    public partial class Cntrl
    {
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 load_axis_config(string filename);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 load_system_config(string filename);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_motion_control(ushort MotionId, ref MOTION_CONTROL control);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 read_axis_config(ushort axisid, ref REAL_AXIS_CONFIG config);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_axis_control_by_id(ushort axisid, ref REAL_AXIS_CONTROL control);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern MOTION_STATUS get_motion_status(ushort MotionId);

        /// <summary>
        /// `blocks` is the first of a list of blocks ended by one whose id is 0.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 execute_move(ushort MotionId, ref MOVE_PARAMETER param, ref MOVE_SETTINGS settings, ref MOVE_BLOCK blocks);

        /// <summary>
        /// Takes the oldest event of the motion; 0 when there is none.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_motion_event(ushort MotionId, ref EVENT_ITEM item);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_joystick_event(ref EVENT_ITEM item);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern REAL_AXIS_STATUS get_axis_status_by_id(ushort axisid);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern JOYSTICK_STATUS joystick_status();

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_probe_control(ushort id, ref PROBE_CONTROL control);

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 configure_joystick(ref JOYSTICK_CONFIG config);

        /// <summary>
        /// Bits of PROBE_POINT_PARAMETER.attrib under their older names.
        /// </summary>
        public enum POINT_ATTRIB_TYPES
        {
            POINT_ATTRIB_INHIBIT_RESEAT_CHECK = 8,
            POINT_ATTRIB_INHIBIT_NO_PROBE_ERR = 4,
            POINT_ATTRIB_STOP = 2,
            POINT_ATTRIB_RETRACT = 1,
        };

        /// <summary>
        /// Bits of PROBE_PROTECT_PARAMETER.attrib under their older names.
        /// </summary>
        public enum PROTECT_ATTRIB_TYPES
        {
            PROTECT_ATTRIB_EMERGENCY_PARAMS = 2,
            PROTECT_ATTRIB_RETRACT_UNTIL_SEATED = 1,
        };
    }

    /// <summary>
    /// The native entry points behind Cntrl's wrappers, and the C runtime's malloc/free.
    /// </summary>
    internal static unsafe class NativeMethods
    {
        [DllImport("cntrl32.dll")] internal static extern short control_compatibility(ushort app_interface, ushort app_library);
        [DllImport("cntrl32.dll")] internal static extern sbyte* control_version();
        [DllImport("cntrl32.dll")] internal static extern short open_control(Cntrl.SYSTEM_STATUS* status, Cntrl.SYSTEM_CONTROL* control);
        [DllImport("cntrl32.dll")] internal static extern short register_axis(ushort channel, Cntrl.REAL_AXIS_STATUS* status, Cntrl.REAL_AXIS_CONTROL* control);
        [DllImport("cntrl32.dll")] internal static extern short read_fifo_buffer(void* buffer, ushort num);
        [DllImport("cntrl32.dll")] internal static extern uint get_event_item_data_buffer(ushort id, nativeCntrl.EVENT_ITEM_DATA* buffer, uint num);
        [DllImport("cntrl32.dll")] internal static extern short create_multi_axis_connection(ushort connect_type, ushort option, ushort* sourceid, ushort* destid, double* data);
        [DllImport("cntrl32.dll")] internal static extern short calculate_multi_axis_connection(ushort connect_type, ushort option, double* sourcepos, double* destpos, double* data);
        [DllImport("msvcrt.dll")] internal static extern void* malloc(uint size);
        [DllImport("msvcrt.dll")] internal static extern void free(void* p);
    }

    /// <summary>
    /// Native record layouts that the wrappers read through pointers.
    /// </summary>
    internal static class nativeCntrl
    {
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        internal unsafe struct EVENT_ITEM_DATA
        {
            public uint count;
            public uint pad1;
            public double timestamp;
            public fixed double event_data[16];
        }
    }
}
