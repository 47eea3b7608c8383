/*
 * Makes the native motion-control library cntrl32.dll callable from managed code. Most members are
 * P/Invoke declarations that pass their value-type arguments straight through. The handwritten
 * methods near the end adapt managed arguments for calls made through NativeMethods. open_control
 * and register_axis pin caller-owned status and control structs for the length of one native call.
 * The FIFO, event-data and multi-axis helpers copy between managed arrays and scratch buffers from
 * NativeMethods.malloc, and free those buffers before returning. control_compatibility checks an
 * application's version pair locally before asking the native side, and the static constructor
 * fills the public NULL_ fields with zero-valued structs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Velbetor
{
    public partial class Cntrl
    {
        #region public fields
        /// <summary>
        /// control_compatibility returns an interface mismatch for any app_interface other than
        /// 750, and passes 750 on to the native check.
        /// </summary>
        public const ushort MOTION_CONTROL_INTERFACE_VERSION = 750;
        /// <summary>
        /// control_compatibility compares only the tens of this value: 1000 / 10 = 100, so any
        /// app_library from 0 through 1009 passes the local test and 1010 or higher is a library
        /// mismatch.
        /// </summary>
        public const ushort MOTION_CONTROL_LIBRARY_VERSION = 1000;
        #endregion public fields


        #region public Structure Constants
		/// <summary>
		/// A static constructor runs once, before the first access to any static member of Cntrl.
		/// Each NULL_ field is set to default, which zeroes every field, and then one field is
		/// written as 0 again. The result is an all-zero instance that callers can copy or pass
		/// where an empty value is wanted.
		/// </summary>
		static Cntrl()
		{
			NULL_SYSTEM_CONTROL = default(SYSTEM_CONTROL);
			NULL_SYSTEM_CONTROL.n = 0;
			NULL_SYSTEM_STATUS = default(SYSTEM_STATUS);
			NULL_SYSTEM_STATUS.num_collisions = 0;
			NULL_MOVE_SETTINGS = default(MOVE_SETTINGS);
			NULL_MOVE_SETTINGS.accel = 0;
			NULL_REAL_AXIS_STATUS = default(REAL_AXIS_STATUS);
			NULL_REAL_AXIS_STATUS.actual_posn = 0;
			NULL_REAL_AXIS_CONTROL = default(REAL_AXIS_CONTROL);
			NULL_REAL_AXIS_CONTROL.preset_posn = 0;
			NULL_PATH_OPTIONS = default(PATH_OPTIONS);
			NULL_PATH_OPTIONS.radius = 0;
		}
        #endregion		


        #region public Structures

        /// <summary>
        /// These are public static mutable fields, so a write from any caller changes the value
        /// every later reader sees. Copying one into a local gives an independent struct, because
        /// these are value types.
        /// </summary>
        public static SYSTEM_CONTROL NULL_SYSTEM_CONTROL;
        public static SYSTEM_STATUS NULL_SYSTEM_STATUS;

        /// <summary>
        /// A zero-filled MOVE_SETTINGS: all six acceleration, deceleration and jerk values read 0.
        /// </summary>
        public static MOVE_SETTINGS NULL_MOVE_SETTINGS;

        /// <summary>
        /// A zero-filled pair of the same two types that register_axis pins and hands to the native
        /// library.
        /// </summary>
        public static REAL_AXIS_STATUS NULL_REAL_AXIS_STATUS;
        public static REAL_AXIS_CONTROL NULL_REAL_AXIS_CONTROL;

        /// <summary>
        /// A zero-filled PATH_OPTIONS: radius and distance_from_target are 0.0, and type is 0
        /// (NO_PATH_OPTION).
        /// </summary>
        public static PATH_OPTIONS NULL_PATH_OPTIONS;



        #endregion public Structures

        #region public functions


        /// <summary>
        /// DllImport binds this method to the export of the same name in cntrl32.dll. ushort and
        /// double are blittable, so the arguments cross without conversion. id picks the axis and
        /// param picks the parameter, and the value always returns as a double.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern double get_axis_config_parameter
        (
            ushort id,
            ushort param
        );


        /// <summary>
        /// The write counterpart of get_axis_config_parameter takes the new value as a double. It
        /// returns the library's Int16 result instead of the value.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_axis_config_parameter
        (
            ushort id,
            ushort param,
            double value
        );


        /// <summary>
        /// Takes only a parameter number and no axis id, so its answer depends on the parameter
        /// alone.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_axis_config_type
        (
            ushort param
        );


        /// <summary>
        /// The system-wide counterpart of get_axis_config_parameter: there is no id argument, only
        /// the parameter number.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern double get_system_config_parameter
        (
            ushort param
        );


        /// <summary>
        /// Writes one system parameter as a double and returns the library's Int16 result.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_system_config_parameter
        (
            ushort param,
            double value
        );


        /// <summary>
        /// The system counterpart of get_axis_config_type, keyed by parameter number only.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_system_config_type
        (
            ushort param
        );


        /// <summary>
        /// The Int16 result is signed while the MotionId parameters of later calls are ushort.
        /// Casting a negative result to ushort wraps it: for example, -56 becomes 65480.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 allocate_motion_id
        (
            ushort queue_length
        );


        /// <summary>
        /// Takes three ushorts in the order motion, report index, axis. Because they share one
        /// type, swapping two of them still compiles.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 report_axis
        (
            ushort MotionId,
            ushort ReportIndex,
            ushort axisid
        );


        /// <summary>
        /// Takes just the MotionId and returns an Int16, as reset_motion below does.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 motion_ready
        (
            ushort MotionId
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 reset_motion
        (
            ushort MotionId
        );


        /// <summary>
        /// EntryPoint binds the native export control_version under a different managed name. That
        /// leaves the name control_version free for the public method below, which returns a
        /// String. The raw result is an sbyte pointer, usable only in unsafe code.
        /// </summary>
        [DllImport("cntrl32.dll", EntryPoint = "control_version")]
        [MethodImpl(MethodImplOptions.ForwardRef)]

        private static extern unsafe sbyte* control_version_wrap ();


        /// <summary>
        /// close_control and reset_control take no arguments and return the library's Int16 result.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 close_control();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 reset_control();


        /// <summary>
        /// Bytes is a ushort, so one request can be at most 65535. The reply comes back as a uint,
        /// not as a pointer type.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern uint alloc_control_ptr
        (
            ushort Bytes
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 reset_axis
        (
            ushort axisid
        );


        /// <summary>
        /// AxisPreset is passed as a double, by value, together with the axis id.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 preset_axis
        (
            ushort axisid,
            double AxisPreset
        );


        /// <summary>
        /// motion_result and simulation_library take no arguments, so any state they report is held
        /// inside the native library.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 motion_result();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 simulation_library();


        /// <summary>
        /// The application-watchdog trio of enable, disable and kick takes no arguments and returns
        /// Int16 results.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_application_watchdog();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_application_watchdog();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 kick_application_watchdog();


        /// <summary>
        /// The three count queries each take only the io_system selector.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_num_digital_inputs(ushort io_system);
        

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_num_digital_outputs(ushort io_system);
        

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_num_analog_outputs(ushort io_system);
        

        /// <summary>
        /// Reads one digital input by flat number. The _by_module variant below inserts module_num
        /// between io_system and the number.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_digital_input
        (
            ushort io_system,
            ushort input_num
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_digital_input_by_module
        (
            ushort io_system,
            ushort module_num,
            ushort input_num
        );


        /// <summary>
        /// The output reader uses the same argument shape as get_digital_input, including the
        /// parameter name input_num.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_digital_output
        (
            ushort io_system,
            ushort input_num
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_digital_output_by_module
        (
            ushort io_system,
            ushort module_num,
            ushort input_num
        );

        /// <summary>
        /// Writes one digital output. value is a full ushort, not a bool.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_digital_output
        (
            ushort io_system,
            ushort input_num,
            ushort value
        );


        /// <summary>
        /// Writes one output addressed by io_system, module_num and number, the same addressing as
        /// get_digital_output_by_module.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_digital_output_by_module
        (
            ushort io_system,
            ushort module_num,
            ushort input_num,
            ushort value
        );


        /// <summary>
        /// The analog write has the same signature as set_digital_output, with the value again
        /// carried as a ushort.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_analog_output
        (
            ushort io_system,
            ushort input_num,
            ushort value
        );


        /// <summary>
        /// The word-wide read returns a UInt32, where the single-bit reads return Int16.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern UInt32 get_digital_inputw
        (
            ushort io_system,
            ushort inputw_num
        );

        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern UInt32 get_digital_outputw
        (
            ushort io_system,
            ushort outputw_num
        );


        /// <summary>
        /// Takes the word as int, while the matching reads return UInt32. Writing back a word that
        /// was read needs an explicit (int) cast, which in an unchecked context turns values above
        /// int.MaxValue negative.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_digital_outputw
        (
            ushort io_system,
            ushort outputw_num,
            int value
        );


        /// <summary>
        /// Sets up one log slot, LogIndex, with a type and a parameter. The logged records are
        /// drained through read_fifo_buffer below, 16 doubles per record.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 configure_fifo
        (
            ushort LogIndex,
            ushort LogType,
            ushort LogParam
        );


        /// <summary>
        /// Starts logging with a mode and a Ticks count. disable_fifo and flush_fifo below take no
        /// arguments.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_fifo
        (
            ushort FifoMode,
            ushort Ticks
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_fifo();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 flush_fifo();


        /// <summary>
        /// close_path and path_ready take only the MotionId.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 close_path
        (
            ushort MotionId
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 path_ready
        (
            ushort MotionId
        );


        /// <summary>
        /// path_queue_len is an int here, while allocate_motion_id takes its queue length as a
        /// ushort.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 create_blended_path
        (
            ushort MotionId,
            int path_queue_len
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 delete_blended_path
        (
            ushort MotionId
        );


        /// <summary>
        /// The joystick and joystick-map switches take no arguments. joystick_active reports
        /// through its Int16 return.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_joystick();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_joystick();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 joystick_active();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_joystick_map();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_joystick_map();


        /// <summary>
        /// The get/set/state trio for actions is keyed by a ushort id. The set call takes disable
        /// as a ushort, not a bool.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_action_disable
        (
            ushort id
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 set_action_disable
        (
            ushort id,
            ushort disable
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 get_action_state
        (
            ushort id
        );


        /// <summary>
        /// The signal generator is switched on and off without arguments.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_signal_generator();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_signal_generator();


        /// <summary>
        /// Returns a uint, unlike most calls in this class, which return Int16.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern uint get_event_item_data_records_free
        (
            ushort num_event_data_items
        );


        /// <summary>
        /// allocate_event_item returns the Int16 that the release, reset, enable and disable calls
        /// below take as a ushort id. A negative result wraps when it is cast.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 allocate_event_item();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 release_event_item
        (
            ushort id
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 reset_event_item
        (
            ushort id
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_event_item
        (
            ushort id
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_event_item
        (
            ushort id
        );


        /// <summary>
        /// Removes a virtual axis by id. delete_axis_connection below takes an id in the same way.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 delete_virtual_axis
        (
            ushort id
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 delete_axis_connection
        (
            ushort id
        );


        /// <summary>
        /// open_cam_motion returns an Int16. close_cam_motion below returns void, so its outcome
        /// cannot be checked.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 open_cam_motion();


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern void close_cam_motion();


        /// <summary>
        /// capture is a 32-bit uint, passed with the motion id. disable_motion_capture below needs
        /// only the id.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 enable_motion_capture
        (
            ushort motionid,
            uint capture
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 disable_motion_capture
        (
            ushort motionid
        );

        /// <summary>
        /// Has the same argument order as focus_measure below, plus a trailing threshold double.
        /// Mixing the two signatures up would shift arguments silently.
        /// </summary>
        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 find_focus
        (
            ushort motionid,
            ushort handle,
            ushort axisid,
            double traverse_speed,
            double measure_speed,
            double distance,
            ushort neg_dir,
            double threshold
        );


        [DllImport("cntrl32.dll")]
        [MethodImpl(MethodImplOptions.ForwardRef)]
        public static extern Int16 focus_measure
        (
            ushort motionid,
            ushort handle,
            ushort axisid,
            double traverse_speed,
            double measure_speed,
            double distance,
            ushort neg_dir
        );


        #endregion public functions

        #region protected functions


        /// <summary>
        /// Returns 2 (interface mismatch) if app_interface is not 750. Otherwise it returns 1
        /// (library mismatch) if app_library's tens exceed 100. Only when both local tests pass is
        /// the native library asked, and the native call receives this class's constants, not the
        /// caller's values. For example, (750, 1005) gives 100, which is not above 100, so it
        /// reaches the native check; (750, 1012) gives 101 and returns 1; (749, anything) returns
        /// 2.
        /// </summary>
        public static Int16 control_compatibility(ushort app_interface, ushort app_library)
        {
            Int16 compatibility;

            // The interface test runs first, so a bad interface value hides any library mismatch.
            if (app_interface != MOTION_CONTROL_INTERFACE_VERSION)
                compatibility = (int)MOTION_CONTROL_COMPATIBILITY_TYPES.MOTION_CONTROL_INTERFACE_MISMATCH;
            else if (app_library / 10 > MOTION_CONTROL_LIBRARY_VERSION / 10)
                compatibility = (int)MOTION_CONTROL_COMPATIBILITY_TYPES.MOTION_CONTROL_LIBRARY_MISMATCH;
            else
                compatibility = (Int16)NativeMethods.control_compatibility(MOTION_CONTROL_INTERFACE_VERSION, MOTION_CONTROL_LIBRARY_VERSION);
                
           return compatibility;
        }


        /// <summary>
        /// new String(sbyte*) reads the zero-terminated bytes at the returned address and decodes
        /// them with Encoding.Default. The native memory is not released here.
        /// </summary>
        public unsafe static String control_version()
        {
            String ver = new String(NativeMethods.control_version());
            return ver;
        }

        /// <summary>
        /// fixed pins both caller-owned structs so the garbage collector cannot move them while the
        /// native call runs. The pointers are valid only inside the fixed statement. Because ref
        /// passes the caller's variables themselves, anything the library writes through the
        /// pointers during the call ends up directly in them.
        /// </summary>
        public unsafe static Int16 open_control(ref SYSTEM_STATUS status, ref SYSTEM_CONTROL control)
        {
            Int16 retval;
            fixed (SYSTEM_STATUS* pstatus = &status)
            fixed (SYSTEM_CONTROL* pcontrol = &control)
                retval = NativeMethods.open_control(pstatus, pcontrol);

            return retval;
        }

        /// <summary>
        /// Works the same way as open_control, with the channel passed by value ahead of the two
        /// pinned structs.
        /// </summary>
        public unsafe static Int16 register_axis(ushort channel, ref REAL_AXIS_STATUS status, ref REAL_AXIS_CONTROL control)
        {
            Int16 retval;
            fixed (REAL_AXIS_STATUS* pstatus = &status)
            fixed (REAL_AXIS_CONTROL* pcontrol = &control)
                retval = NativeMethods.register_axis(channel, pstatus, pcontrol);

            return retval;
        }


        /// <summary>
        /// Drains up to num FIFO records into value. The records pass through a temporary native
        /// buffer, and the method returns the Int16 record count from the native call.
        /// </summary>
        public unsafe static Int16 read_fifo_buffer(ref FIFO_DATA[] value, ushort num)
        {
            // Each record is 16 doubles of 8 bytes, so 128 bytes per record; num = 4 asks for 512
            // bytes. Even num = 65535 gives 8388480, which fits in an int before the cast to uint.
            uint num_items = (uint)(num * 16 * sizeof(double));
            void* buf = NativeMethods.malloc(num_items);


            // The copy loop trusts reads: a zero or negative count copies nothing and is returned
            // as is.
            var reads = NativeMethods.read_fifo_buffer(buf, num);


            // value must have at least reads elements, or indexing throws
            // IndexOutOfRangeException.
            for(int i=0; i< reads; i++)
            {
                // default(FIFO_DATA) leaves Data null, so an array of 16 doubles is created on
                // first use. Arrays that already exist are reused.
                if (value[i].Data == null)
                    value[i].Data = new double[16];

                // Record i, value j sits at double index i*16+j; for example, i = 2, j = 5 is
                // index 37, byte offset 296.
                for (int j = 0; j < 16; j++)
                    value[i].Data[j] = *((double*)(buf) + (i * 16) + j);
            }

            // The buffer came from NativeMethods.malloc, not from the managed heap, so it has to
            // be freed explicitly here.
            NativeMethods.free(buf);
            return reads;
        }


        /// <summary>
        /// Copies num event-data records for item id into event_data, field by field, and returns
        /// the native uint result unchanged.
        /// </summary>
        public unsafe static uint get_event_item_data_buffer(ushort id, ref EVENT_ITEM_DATA[] event_data, int num)
        {
            // The per-record byte size comes from the layout of nativeCntrl.EVENT_ITEM_DATA, not
            // from the managed EVENT_ITEM_DATA declared in this class.
            int config_size = (int)(Marshal.SizeOf(typeof(nativeCntrl.EVENT_ITEM_DATA)));
            nativeCntrl.EVENT_ITEM_DATA* pevent_data;

            int len = num;
            // The buffer holds num of those records; num = 10 allocates ten times config_size.
            pevent_data = (nativeCntrl.EVENT_ITEM_DATA*)NativeMethods.malloc((uint)(len * config_size));

            uint retval = NativeMethods.get_event_item_data_buffer(id, pevent_data, (uint)num);

            // event_data must have at least num elements. The loop copies num records.
            for(int i=0; i<num; i++)
            {
                // A null event_data array is replaced by 16 doubles, the length the inner loop
                // writes.
                if (event_data[i].event_data == null)
                    event_data[i].event_data = new double[16];

                // count, pad1 and timestamp are copied as they are, and pad1 is copied along with
                // the rest.
                event_data[i].count = pevent_data[i].count;
                event_data[i].pad1 = pevent_data[i].pad1;
                event_data[i].timestamp = pevent_data[i].timestamp;

                for (int j = 0; j < 16; j++)
                    event_data[i].event_data[j] = pevent_data[i].event_data[j];

            }
            // Freed after the copy loop, so nothing in event_data still refers to native memory.
            NativeMethods.free(pevent_data);

            return retval;
        }


        /// <summary>
        /// Sizes three native arrays from connect_type and option, copies the caller's ids and data
        /// into them, calls the native library, and then frees all three. Nothing is copied back to
        /// the caller.
        /// </summary>
        public unsafe static Int16 create_multi_axis_connection(ushort connect_type, ushort option, ushort[] sourceid,  ushort[] destid,  double[] data)
        {
            ushort* psource = null;
            ushort* pdest = null;
            double* pdata = null;
            int i;
            int src_count = 0;
            int dst_count = 0;
            int data_count = 0;
            Int16 retval;

            // Every known type sets all three counts. Any other value leaves through the default
            // case before any allocation.
            switch(connect_type)
            {
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_LINEAR_TYPE:
                    src_count = 5;
                    dst_count = 3;
                    data_count = 15; // assume 5 axes may have 3 limits or scalings per axis

                    // Each option bit that is set adds three data values. For example, option 6
                    // (offset 2 | limits 4) gives 15 + 3 + 3 = 21, while option 1 alone leaves 15.
                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET)
                        data_count = data_count + 3;

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS)
                        data_count = data_count + 3;
                        
                        
                    break;
                    

                // Both delta types share the linear type's sizes and its option rules.
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_DELTA_ABOVE_TYPE:
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_DELTA_BELOW_TYPE:
                    src_count = 5;
                    dst_count = 3;
                    data_count = 15; // assume 5 axes may have 3 limits or scalings per axis

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET)
                        data_count = data_count + 3;

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS)
                        data_count = data_count + 3;
                        
                    break;


                // For the tool-centre-point type the option bits are not tested, so data_count
                // stays 21.
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_TOOL_CENTRE_POINT_TYPE:
                    src_count = 7;
                    dst_count = 3;
                    data_count = 21; // assume 7 axes may have 3 limits or scalings per axis
                    break;

                // An unknown connect_type returns 0 without calling the native library.
                default:
                    retval = 0;
                    return retval;
            }

            if(src_count > 0)
            {
                // 5 ushorts take 10 bytes (7 take 14). A null return ends the call with 0, with
                // nothing yet to free.
                psource = (ushort*)NativeMethods.malloc((uint)(src_count * sizeof(ushort)));
                if (psource == null)
                {
                    retval = 0;
                    return retval;
                }
            }

            if (dst_count > 0)
            {
                pdest = (ushort*)NativeMethods.malloc((uint)(dst_count * sizeof(ushort)));
                // If the destination allocation fails, the source buffer allocated just before it
                // is released first.
                if (pdest == null)
                {
                    NativeMethods.free(psource);
                    retval = 0;
                    return retval;
                }
            }

            if (data_count > 0)
            {
                pdata = (double*)NativeMethods.malloc((uint)(data_count * sizeof(double)));
                // If the data allocation fails, both earlier buffers are released before returning
                // 0.
                if (pdata == null)
                {
                    NativeMethods.free(psource);
                    NativeMethods.free(pdest);
                    retval = 0;
                    return retval;
                }
            }

            // sourceid, destid and data must be at least src_count, dst_count and data_count long.
            // For the linear type with option 6, that means 5, 3 and 21.
            for (i = 0; i < src_count; i++)
                *(psource + i) = sourceid[i];

            for (i = 0; i < dst_count; i++)
                *(pdest + i) = destid[i];

            for (i = 0; i < data_count; i++)
                *(pdata + i) = data[i];


            // The native int result is narrowed to Int16 before the buffers are freed.
            retval = (Int16)NativeMethods.create_multi_axis_connection(connect_type, option, psource, pdest, pdata);
            NativeMethods.free(psource);
            NativeMethods.free(pdest);
            NativeMethods.free(pdata);


                return retval;
        }

        /// <summary>
        /// Uses the same sizing as create_multi_axis_connection, but every array holds doubles.
        /// sourcepos and destpos are both sent and rewritten, while data is only sent.
        /// </summary>
        public unsafe static Int16 calculate_multi_axis_connection(ushort connect_type, ushort option, double[] sourcepos, double[] destpos, double[] data)
        {

            double* psourcepos = null;
            double* pdestpos = null;
            double* pdata = null;
            int i;
            int src_count = 0;
            int dst_count = 0;
            int data_count = 0;
            Int16 retval;

            // The case rules match create_multi_axis_connection. For example, tool-centre-point
            // uses 7, 3 and 21 values whatever option is.
            switch (connect_type)
            {
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_LINEAR_TYPE:
                    src_count = 5;
                    dst_count = 3;
                    data_count = 15; // assume 5 axes may have 3 limits or scalings per axis

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET)
                        data_count = data_count + 3;

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS)
                        data_count = data_count + 3;


                    break;


                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_DELTA_ABOVE_TYPE:
                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_DELTA_BELOW_TYPE:
                    src_count = 5;
                    dst_count = 3;
                    data_count = 15; // assume 5 axes may have 3 limits or scalings per axis

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_OFFSET)
                        data_count = data_count + 3;

                    if ((option & (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS) == (ushort)AXIS_CONNECT_ATTRIBUTES.CONNECT_USING_LIMITS)
                        data_count = data_count + 3;

                    break;


                case (ushort)MULTI_AXIS_CONNECT_TYPES.MULTI_CONNECT_TOOL_CENTRE_POINT_TYPE:
                    src_count = 7;
                    dst_count = 3;
                    data_count = 21; // assume 7 axes may have 3 limits or scalings per axis
                    break;

                default:
                      retval = 0;
                      return retval ;
            }

            if (src_count > 0)
            {
                // 5 doubles take 40 bytes, and 7 take 56.
                psourcepos = (double*)NativeMethods.malloc((uint)(src_count * sizeof(double)));
                if (psourcepos == null)
                {
                    retval = 0;
                    return retval;
                }
            }

            if (dst_count > 0)
            {
                pdestpos = (double*)NativeMethods.malloc((uint)(dst_count * sizeof(double)));
                if (pdestpos == null)
                {
                    NativeMethods.free(psourcepos);
                    retval = 0;
                    return retval;
                }
            }

            if (data_count > 0)
            {
                pdata = (double*)NativeMethods.malloc((uint)(data_count * sizeof(double)));
                if (pdata == null)
                {
                    NativeMethods.free(psourcepos);
                    NativeMethods.free(pdestpos);
                    retval = 0;
                    return retval;
                }
            }

            for (i = 0; i < src_count; i++)
                *(psourcepos + i) = sourcepos[i];

            for (i = 0; i < dst_count; i++)
                *(pdestpos + i) = destpos[i];

            for (i = 0; i < data_count; i++)
                *(pdata + i) = data[i];


            // The native call works on the copies, and the caller's arrays are unchanged until the
            // loops below run.
            retval = (Int16)NativeMethods.calculate_multi_axis_connection(connect_type, option, psourcepos, pdestpos, pdata);

            // The source and destination positions are copied back in full, so the caller sees
            // whatever the native side left in both arrays. data is not read back.
            for (i = 0; i < src_count; i++)
                sourcepos[i] =  *(psourcepos + i);

            for (i = 0; i < dst_count; i++)
                destpos[i] = *(pdestpos + i) ;

            // All three buffers are released after the copy-back, since the copy reads from them.
            NativeMethods.free(psourcepos);
            NativeMethods.free(pdestpos);
            NativeMethods.free(pdata);

            return retval;

        }

        #endregion protected functions


    }
}
