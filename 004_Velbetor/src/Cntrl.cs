/*
 * Declares the managed mirrors of the native motion library's data: nested structs that the Cntrl
 * calls pin or fill, and enums naming the numeric codes used with them. Every struct uses
 * sequential layout with Pack = 8, and any enum-typed field marshals as a 4-byte int. Many structs
 * carry explicit pad or spare fields that bring their sizes to a multiple of 8. Structs nest
 * (EVENT_ITEM_CONFIG holds EVENT_SOURCE_CONFIG, which holds EVENT_CONFIG, which holds
 * HWEVENT_CONFIG), so a field added to an inner type shifts every outer layout. Several enums give
 * two names to one value.
 */
using System.Runtime.InteropServices;

namespace Velbetor
{
    public partial class Cntrl
    {

        /// <summary>
        /// Two 28-byte ACTION_DEFs fill offsets 0–56. id and pad1 take 56–60, and pad2 brings the
        /// total to 64 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct ACTION_CONFIG
        {
            public ACTION_DEF source;
            public ACTION_DEF dest;
            public ushort id;
            public ushort pad1;
            public uint pad2;
        }

        /// <summary>
        /// Two ushorts and a uint make 8 bytes, with disable at offset 0.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct ACTION_CONTROL
        {
            public ushort disable;
            public ushort pad1;
            public uint pad2;
        }

        /// <summary>
        /// This is a plain struct, not a union, so digital, event and control are all laid out
        /// whatever type says. The int-sized type sits at 0, IO_DEF at 4, EVENT_DEF at 12 and
        /// CONTROL_SYSTEM_DEF at 20. That makes 28 bytes, with no double inside and so no rounding
        /// up to 8.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct ACTION_DEF
        {
            public ACTION_TYPES type;
            public IO_DEF digital;
            /// <summary>
            /// The @ prefix lets the keyword event serve as a field name. Marshaling uses only the
            /// position, not the name.
            /// </summary>
            public EVENT_DEF @event;
            public CONTROL_SYSTEM_DEF control;
        }


        /// <summary>
        /// 8 bytes: id at 0, state at 2, and pad1 filling 4–8.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct ACTION_STATUS
        {
            public ushort id;
            public ushort state;
            public uint pad1;
        }

        /// <summary>
        /// Declared from high to low values. Only the numeric values matter, so reordering the
        /// lines changes nothing.
        /// </summary>
        public enum ACTION_TYPES
        {
            LOGIC_SYSTEM_ACTION = 4,
            CONTROL_SYSTEM_ACTION = 3,
            EVENT_ACTION = 2,
            DIGITAL_IO_ACTION = 1,
            NO_ACTION_TYPE = 0,
        };

        /// <summary>
        /// 8 bytes of four ushorts. It is embedded in SYSTEM_STATUS at offset 16.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct APPLICATION_WATCHDOG
        {
            public ushort enable;
            public ushort tripped;
            public ushort num_watchdogs;
            public ushort pad1;
        }


        /// <summary>
        /// Ids 0 through 80 each appear once, with DRIVE_ENABLE_FLAGS_PARAM (62) listed out of
        /// order at the end. MAX_AXIS_CONFIG_PARAMETERS = 81 equals the number of ids, so a loop
        /// with p &lt; 81 visits every one. The config calls take param as ushort, so a member
        /// needs a cast.
        /// </summary>
        public enum AXIS_CONFIG_PARAMETER_IDS
        {
            MAX_AXIS_CONFIG_PARAMETERS = 81,

            CODED_MARKER_DELTA_PARAM = 80,
            CODED_MARKER_PERIOD_PARAM = 79,
            CODED_MARKER_PHASE_PARAM = 78,
            BACKLASH_TAKEUP_DIST_PARAM = 77,
            BACKLASH_LOST_MOTION_PARAM = 76,
            FEEDBACK_OK_INPUT_PARAM = 75,
            AUX_IO_CHANNEL_PARAM = 74,
            DATUM_END_OFFSET_PARAM = 73,
            OUTPUT_FILTER_LENGTH_PARAM = 72,
            OUTPUT_FILTER_CUTOFF_PARAM = 71,
            SCANNING_VFF_PARAM = 70,
            SCANNING_LIMIT_KI_PARAM = 69,
            SCANNING_KI_PARAM = 68,
            SCANNING_KD_PARAM = 67,
            SCANNING_KV_PARAM = 66,
            SCANNING_FLAGS_PARAM = 65,
            ANALOG_CHANNEL_COUNT_PARAM = 64,
            ANALOG_CHANNEL_PITCH_PARAM = 63,
            CONTROL_DEADBAND_FLAGS_PARAM = 61,
            FEEDBACK_MONITOR_FLAGS_PARAM = 60,
            PREDATUM_MAXSPEED_PARAM = 59,
            MAINTAIN_CONTROL_DEADBAND_PARAM = 58,
            ACTIVATE_CONTROL_DEADBAND_PARAM = 57,
            OVERTRAVEL_INPUT_MODE_PARAM = 56,
            AFF_PARAM = 55,
            LIMIT_VI_PARAM = 54,
            DRIVE_OFFSET_PARAM = 53,
            DRIVE_SCALE_PARAM = 52,
            SKEW_GAIN_PARAM = 51,
            SKEW_LIMIT_PARAM = 50,
            SKEW_PAIRED_CHANNEL_PARAM = 49,
            BACKLASH_TAKEUP_MEASUREMENT_REDUCTION_PARAM = 48,
            BACKLASH_TAKEUP_FEEDBACK_CHANGEOVER_PARAM = 47,
            BACKLASH_TAKEUP_MIN_SPEED_PARAM = 46,
            BACKLASH_TAKEUP_MIN_SPEED_DISTANCE_PARAM = 45,
            BACKLASH_TAKEUP_RAPID_SPEED_PARAM = 44,
            BACKLASH_TAKEUP_SPEED_PARAM = 43,
            BACKLASH_TAKEUP_SPEED_STABILITY_DISTANCE_PARAM = 42,
            ALT_ENCODER_CHANNEL_PARAM = 41,
            AUX_COUNT_PARAM = 40,
            AUX_PITCH_PARAM = 39,
            AUX_ENCODER_CHANNEL_PARAM = 38,
            ANALOG_CHANNEL_PARAM = 37,
            DB_MVOLT_PARAM = 36,
            DATUM_SWITCH_INPUT_PARAM = 35,
            NEG_OVERTRAVEL_INPUT_PARAM = 34,
            POS_OVERTRAVEL_INPUT_PARAM = 33,
            DATUM_MARKER_SPEED_PARAM = 32,
            DATUM_SWITCH_SPEED_PARAM = 31,
            DATUM_MODE_PARAM = 30,
            NEG_LIMIT_PARAM = 29,
            POS_LIMIT_PARAM = 28,
            SIMULATION_PARAM = 27,
            MIN_SERVOERR_PARAM = 26,
            SERVOERR_PARAM = 25,
            POSN_TIME_PARAM = 24,
            POSN_BAND_PARAM = 23,
            VFF_PARAM = 22,
            VI_PARAM = 21,
            VD_PARAM = 20,
            VP_PARAM = 19,
            KS_PARAM = 18,
            LIMIT_KI_PARAM = 17,
            KI_PARAM = 16,
            KD_PARAM = 15,
            KV_PARAM = 14,
            EMERG_JERK_PARAM = 13,
            EMERG_DECEL_PARAM = 12,
            EMERG_ACCEL_PARAM = 11,
            MAX_JERK_PARAM = 10,
            MAX_DECEL_PARAM = 9,
            MAX_ACCEL_PARAM = 8,
            MAX_VELY_PARAM = 7,
            MAX_MVOLT_PARAM = 6,
            DATUM_POSN_PARAM = 5,
            COUNT_PARAM = 4,
            PITCH_PARAM = 3,
            CHANNEL_PARAM = 2,
            TYPE_PARAM = 1,
            NAME_PARAM = 0,
            DRIVE_ENABLE_FLAGS_PARAM = 62,
        };


        /// <summary>
        /// Single-bit flags combined with |. The multi-axis helpers test bits 2 and 4 to size their
        /// data arrays, and bit 1 does not change those sizes.
        /// </summary>
        public enum AXIS_CONNECT_ATTRIBUTES
        {
            CONNECT_USING_LIMITS = 4,
            CONNECT_USING_OFFSET = 2,
            CONNECT_PRESET_DESTINATION = 1,
        };


        /// <summary>
        /// 16 bytes: scale_factor at 0, axisid at 8, and pad1 and pad2 filling 10–16.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct AXIS_CONNECT_CONFIG
        {
            public double scale_factor;
            public ushort axisid;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Uses the numbers 0–2 like MULTI_AXIS_CONNECT_TYPES but is a separate type. The
        /// multi-axis helpers switch on the MULTI_ variant only.
        /// </summary>
        public enum AXIS_CONNECT_TYPES
        {
            CONNECT_DELTA_ABOVE_TYPE = 2,
            CONNECT_DELTA_BELOW_TYPE = 1,
            CONNECT_LINEAR_TYPE = 0,
        };


        /// <summary>
        /// Six doubles take 48 bytes, and the short and three ushorts add 8, for 56. EVENT_ITEM
        /// holds 16 of these, 896 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct AXIS_EVENT_STATUS
        {
            public double  actual_posn;
            public double  model_posn;
            public double  target_posn;
            public double  lag;
            public double  probe_posn;
            public double  filter_vely;
            /// <summary>
            /// Signed, unlike the neighbouring ushorts, so negative values survive.
            /// </summary>
            public short  error;
            public ushort error_type;
            public ushort id;
            public ushort pad1;
        }


        public enum AXIS_INPUT_EVENT_FLAGS
        {
            BOARD_INPUT_TIMESTAMP_AXIS_INPUT_EVENT_FLAG = 1,
        };


        /// <summary>
        /// The values are bit patterns: 0x0201 is 0x0200 | LINEAR, and 0x0601 adds 0x0400 to that.
        /// CIRCULAR and RELATIVE_CENTRAL_ACS share 8, and LINEAR and ABSOLUTE share 1.
        /// Enum.ToString may print either alias, and a switch cannot list both names of one value
        /// as cases.
        /// </summary>
        public enum AXIS_TRANSFORM_TYPES
        {
            LINEAR_POINT_TO_POINT_TANGENTIAL = 0x0601,
            LINEAR_POINT_TO_POINT = 0x0201,
            CIRCULAR = 0x0008,
            CIRCULAR_SIN = 0x0004,
            CIRCULAR_COS = 0x0002,
            LINEAR = 0x0001,
            RELATIVE_CENTRAL_ACS = 0x0008,
            ABSOLUTE = 0x0001,
        };


        /// <summary>
        /// Powers of two that can be combined. For example, VIRTUAL_AXIS_FLAG | MEASUREMENT_AXIS is
        /// 12.
        /// </summary>
        public enum AXIS_TYPE_FLAGS
        {
            JOYSTICK_CONTROLLED_AXIS_FLAG = 16,
            VIRTUAL_AXIS_FLAG = 8,
            MEASUREMENT_AXIS = 4,
            BACKLASH_TAKEUP_AXIS = 2,
            DIAMETER_AXIS_FLAG = 1,
        };


        /// <summary>
        /// Two doubles, 16 bytes. It is reused inside CAM_MOTION_EVENT_ITEM and CAM_MOTION_STATUS.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct CAM_MOTION_CAPTURE
        {
            public double focus;
            public double posn;
        }


        /// <summary>
        /// The int-sized result at 0 and num_items at 4 take 8 bytes, capture_measurement takes
        /// 8–24, and 25 captures of 16 bytes bring the total to 424.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct CAM_MOTION_EVENT_ITEM
        {
            public CAM_MOTION_EVENT_RESULT result;
            public uint num_items;
            public CAM_MOTION_CAPTURE capture_measurement;

            /// <summary>
            /// default() leaves this array null, and SizeConst fixes its native length at 25
            /// elements.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 25)]
            public CAM_MOTION_CAPTURE[] capture_item;
        }


        /// <summary>
        /// Distinct bits 1 and 2; no member names 0.
        /// </summary>
        public enum CAM_MOTION_EVENT_RESULT
        {
            CAM_MOTION_MEASURE_FOCUS_EVENT = 0x0002,
            CAM_MOTION_FOCUS_FOUND_EVENT = 0x0001,
        };


        /// <summary>
        /// 16 bytes of capture, then state, pad1 and pad2, for 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct CAM_MOTION_STATUS
        {
            public CAM_MOTION_CAPTURE capture_measurement;
            public ushort state;
            public ushort pad1;
            public uint pad2;
        }

        /// <summary>
        /// The int-sized type plus a uint param make 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct CONDITION_EVENT_CONFIG
        {
            public CONDITION_EVENT_TYPES type;
            public uint param;
        }


        public enum CONDITION_EVENT_TYPES
        {
            CONDITION_EVENT_MAX_TIME_TYPE = 1,
            CONDITION_EVENT_MAX_RECORDS_TYPE = 0,
        };

        /// <summary>
        /// Flags 1 and 2 can be combined to give 3. No member is 0, so a zeroed flags field has no
        /// name here.
        /// </summary>
        public enum CONTROL_DEADBAND_FLAG_TYPES
        {
            CONTROL_DEADBAND_DRIVE_DISABLE_TYPE = 2,
            CONTROL_DEADBAND_ZERO_SPEED_REFERENCE_TYPE = 1,
        };


        /// <summary>
        /// The int-sized type plus two ushorts make 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct CONTROL_SYSTEM_DEF
        {
            public CONTROL_SYSTEM_TYPES type;
            public ushort param;
            public ushort pad1;
        }

        /// <summary>
        /// Values 0–8, with 0 meaning no control system.
        /// </summary>
        public enum CONTROL_SYSTEM_TYPES
        {
            APPLICATION_RUNNING_SYSTEM_TYPE = 8,
            POWER_STATUS_SYSTEM_TYPE = 7,
            AXIS_EMERGENCY_SYSTEM_TYPE = 6,
            ALL_DRIVES_ENABLE_SYSTEM_TYPE = 5,
            ANY_DRIVES_ENABLE_SYSTEM_TYPE = 4,
            FEEDHOLD_SYSTEM_TYPE = 3,
            MOTION_ABORT_SYSTEM_TYPE = 2,
            EMERGENCY_STOP_SYSTEM_TYPE = 1,
            NO_CONTROL_SYSTEM_TYPE = 0,
        };


        /// <summary>
        /// Each value has two names: X/abscissa is 1, Y/ordinate is 2 and Z/altitude is 4. These
        /// are distinct bits, so they can be combined.
        /// </summary>
        public enum COORDINATE_AXIS_TYPES
        {
            ALTITUDE = 4,
            ORDINATE = 2,
            ABSCISSA = 1,
            NON_COORDINATE = 0,
            AXIS_Z = 4,
            AXIS_Y = 2,
            AXIS_X = 1,
            NONE = 0,
        };

        /// <summary>
        /// Values 1 and 2 only. default() of this enum is 0, which has no name here.
        /// </summary>
        public enum DIGITAL_IO_BOARD_TYPES
        {
            INTEL_8255 = 2,
            ADVANTECH_PCL730 = 1,
        };


        /// <summary>
        /// Values 0–10, with 0 being the user-defined system.
        /// </summary>
        public enum DIGITAL_IO_SYSTEM_TYPES
        {
            VELBETOR004_DIGITAL_OUTPUT = 10,
            VELBETOR004_DIGITAL_INPUT = 9,
            VELBETOR004_PICS_IO = 8,
            VELBETOR004_TTL_IO = 7,
            VELBETOR004_AXIS_EVENT_INPUT = 6,
            VELBETOR004_BOARD_EVENT_INPUT = 5,
            VELBETOR004_AXIS_DIGITAL_IO = 4,
            VELBETOR004_ANALOG_OUTPUT = 3,
            VELBETOR002_DIGITAL_IO = 2,
            VELBETOR004_DIGITAL_IO = 1,
            USER_DEFINED_DIGITAL_IO = 0,
        };

        /// <summary>
        /// A single flag, value 1.
        /// </summary>
        public enum DRIVE_ENABLE_FLAG_TYPES
        {
            DRIVE_ENABLE_INVERT_TYPE = 1,
        };


        /// <summary>
        /// HWEVENT_CONFIG fills 0–24, motion 24–32 and condition 32–40. The int-sized type and pad1
        /// bring the total to 48 bytes, and EVENT_SOURCE_CONFIG and EVENT_ITEM_CONFIG each embed
        /// two of these.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_CONFIG
        {
            public HWEVENT_CONFIG hardware;
            public MOTION_EVENT_CONFIG motion;
            public CONDITION_EVENT_CONFIG condition;
            public EVENT_CONFIG_TYPES type;
            public uint pad1;
        }


        /// <summary>
        /// Values 0–4, with 0 meaning disabled.
        /// </summary>
        public enum EVENT_CONFIG_TYPES
        {
            EVENT_CONFIG_CONDITION_TYPE = 4,
            EVENT_CONFIG_MOTION_TYPE = 3,
            EVENT_CONFIG_HARDWARE_TYPE = 2,
            EVENT_CONFIG_IMMEDIATE_TYPE = 1,
            EVENT_CONFIG_DISABLED_TYPE = 0,
        };

        /// <summary>
        /// The int-sized type, id and pad1 make 8 bytes. EVENT_SOURCE_CONFIG holds 16 of these.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_DATA_CONFIG
        {
            public EVENT_DATA_TYPES type;
            public ushort id;
            public ushort pad1;
        }


        /// <summary>
        /// A single value, 1. A zeroed entry holds 0, which has no name here.
        /// </summary>
        public enum EVENT_DATA_TYPES
        {
            EVENT_DATA_AXIS_ACTUAL_POSITION_TYPE = 1,
        };


        /// <summary>
        /// The int-sized type, channel and pad1 make 8 bytes, the same size as CONTROL_SYSTEM_DEF.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_DEF
        {
            public EVENT_SYSTEM_TYPES type;
            public ushort channel;
            public ushort pad1;
        }

        /// <summary>
        /// The 16 axis records take 0–896. type and result are int-sized at 896 and 900, error and
        /// error_type follow at 904 and 906, and handle and pad1 bring the total to 912 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_ITEM
        {
            /// <summary>
            /// default() leaves axis null, and SizeConst fixes its native length at 16 elements.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public AXIS_EVENT_STATUS[] axis;
            public EVENT_TYPE type;
            public EVENT_RESULT result;
            public short error;
            public ushort error_type;
            public ushort handle;
            public ushort pad1;
        }


        /// <summary>
        /// A 256-byte source followed by two 48-byte EVENT_CONFIGs, 352 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_ITEM_CONFIG
        {
            public EVENT_SOURCE_CONFIG source;
            public EVENT_CONFIG start;
            public EVENT_CONFIG stop;
        }


        /// <summary>
        /// Each record carries 16 data values, the number get_event_item_data_buffer copies.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_ITEM_DATA
        {
            /// <summary>
            /// count and pad1 fill the first 8 bytes, so timestamp starts on an 8-byte boundary and
            /// the record comes to 8 + 8 + 128 = 144 bytes.
            /// </summary>
            public uint count;
            public uint pad1;
            public double timestamp;

            /// <summary>
            /// SizeConst 16 sets the native record size, which get_event_item_data_buffer uses
            /// through Marshal.SizeOf.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public double[] event_data;
        }


        /// <summary>
        /// The 24-byte source status followed by enable, start and pad1, 32 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_ITEM_STATUS
        {
            public EVENT_SOURCE_STATUS Source;
            public ushort enable;
            public ushort start;
            public uint pad1;
        }

        /// <summary>
        /// The names overlap: 1, 2 and 3 each have two names. EVENT_NO_PROBE (7) and
        /// EVENT_PROBE_PROTECTION (8) continue above CAM_MOTION_EVENT (6). A switch can take only
        /// one name per value.
        /// </summary>
        public enum EVENT_RESULT
        {
            CAM_MOTION_EVENT = 6,
            MOVE_STARTED_EVENT = 5,
            MOTION_ABORT_ACTION_EVENT = 4,
            NO_PROBE_OCCURRED_EVENT = 3,
            PROBE_OCCURRED_EVENT = 2,
            MOVE_COMPLETED_EVENT = 1,
            EVENT_COMPLETE = 1,
            EVENT_PROBE_SEEN = 2,
            EVENT_NO_PROBE_ERROR = 3,
            EVENT_NO_PROBE = 7,
            EVENT_PROBE_PROTECTION = 8,
        };


        /// <summary>
        /// event is 24 bytes and start and stop are 48 each, reaching 120. The 16 data configs add
        /// 128 (to 248), and max_event_data_records and pad1 bring the total to 256.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_SOURCE_CONFIG
        {
            public HWEVENT_CONFIG @event;
            public EVENT_CONFIG start;
            public EVENT_CONFIG stop;

            /// <summary>
            /// default() leaves this array null, and SizeConst fixes its native length at 16
            /// entries.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public EVENT_DATA_CONFIG[]  event_data;
            public uint max_event_data_records;
            public uint pad1;
        }


        /// <summary>
        /// Four ushorts (8 bytes) then four uints (16), 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct EVENT_SOURCE_STATUS
        {
            public ushort start;
            public ushort overflow;
            public ushort complete;
            public ushort pad1;
            public uint num_event_data_records;
            public uint total_event_data_records;
            public uint total_event_data_items;
            public uint pad2;
        }

        /// <summary>
        /// Values 0–9, with 0 meaning no event system.
        /// </summary>
        public enum EVENT_SYSTEM_TYPES
        {
            USER_REQUEST_EVENT_TYPE = 9,
            AXIS_INPUT_EVENT_TYPE = 8,
            BOARD_INPUT_EVENT_TYPE = 7,
            AXIS_COMPARE_EVENT_TYPE = 6,
            PULSE_GENERATOR_EVENT_TYPE = 5,
            TIMER_EVENT_TYPE = 4,
            PROBE_EVENT_TYPE = 3,
            ZERO_EVENT_TYPE = 2,
            MARKER_EVENT_TYPE = 1,
            NO_EVENT_SYSTEM_TYPES = 0,
        };

        /// <summary>
        /// Each value has two names: 1 is an error, 2 a result.
        /// </summary>
        public enum EVENT_TYPE
        {
            RESULT_EVENT = 2,
            ERROR_EVENT = 1,
            EVENT_MOVE_RESULT = 2,
            EVENT_ERROR = 1,
        };
        /// <summary>
        /// Bits 1 through 16. All five together make 31.
        /// </summary>
        public enum FEEDBACK_MONITOR_FLAG_TYPES
        {
            FEEDBACK_DEVICE_NOT_PRESENT_ERROR_MONITOR_TYPE = 16,
            FEEDBACK_DATA_LOSS_ERROR_MONITOR_TYPE = 8,
            FEEDBACK_PARITY_ERROR_MONITOR_TYPE = 4,
            FEEDBACK_QUADRATURE_ERROR_MONITOR_TYPE = 2,
            FEEDBACK_DISCONNECT_MONITOR_TYPE = 1,
        };


        /// <summary>
        /// read_fifo_buffer fills Data by hand from its native buffer, 16 doubles per record,
        /// instead of marshaling this struct. It allocates Data when it finds it null.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct FIFO_DATA
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public double[] Data;
        }


        /// <summary>
        /// Values 0–2, with the standard deceleration type at 0.
        /// </summary>
        public enum HARDWARE_OVERTRAVEL_MODE_TYPES
        {
            HARDWARE_OVERTRAVEL_AXIS_EMERGENCY_TYPE = 2,
            HARDWARE_OVERTRAVEL_EMERGENCY_DECEL_TYPE = 1,
            HARDWARE_OVERTRAVEL_STANDARD_DECEL_TYPE = 0,
        };

        /// <summary>
        /// The int-sized type at 0 and four ushorts at 4–12, then pad2 to 16, so param starts at 16
        /// and the struct is 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct HWEVENT_CONFIG
        {
            public EVENT_SYSTEM_TYPES type;
            public ushort select;
            public ushort num;
            public ushort output_enable;
            public ushort flags;
            public uint pad2;
            public double param;
        }


        /// <summary>
        /// Four ushorts, 8 bytes, with only 2-byte alignment. It is embedded many times, for
        /// example 13 times at the end of REAL_AXIS_CONFIG.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct IO_DEF
        {
            public ushort system;
            public ushort module;
            public ushort num;
            public ushort negative_logic;
        }

        /// <summary>
        /// Five doubles (40 bytes), then id, invert and pad1, 48 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_AXIS_MOVEMENT_PARAM
        {
            public double MaxSpeed;
            public double MinSpeedOverride;
            public double MaxSpeedOverride;
            public double PosDeadband;
            public double NegDeadband;
            public ushort id;
            public ushort invert;
            public uint pad1;
        }


        /// <summary>
        /// MaxSpeed at 0 and six 96-byte items reach 584. The int-sized ProbeMode and
        /// DisconnectMode sit at 584 and 588, DisconnectParam and JoyId at 592 and 594, and pad1
        /// brings the total to 600.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_CONFIG
        {
            public double MaxSpeed;
            public JOYSTICK_ITEM XPosItem;
            public JOYSTICK_ITEM YPosItem;
            public JOYSTICK_ITEM ZPosItem;
            public JOYSTICK_ITEM RPosItem;
            public JOYSTICK_ITEM UPosItem;
            public JOYSTICK_ITEM VPosItem;
            public PROBE_MODE_TYPES ProbeMode;
            public JOYSTICK_DISCONNECTION_TYPES DisconnectMode;
            public ushort DisconnectParam;
            public ushort JoyId;
            public uint pad1;
        }


        /// <summary>
        /// Eight ushorts (16 bytes) then six 8-byte control items, 64 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_CONTROL
        {
            public ushort XLock;
            public ushort YLock;
            public ushort ZLock;
            public ushort RLock;
            public ushort ULock;
            public ushort VLock;
            public ushort feedhold;
            public ushort @override;
            public JOYSTICK_CONTROL_ITEM XCntrlItem;
            public JOYSTICK_CONTROL_ITEM YCntrlItem;
            public JOYSTICK_CONTROL_ITEM ZCntrlItem;
            public JOYSTICK_CONTROL_ITEM RCntrlItem;
            public JOYSTICK_CONTROL_ITEM UCntrlItem;
            public JOYSTICK_CONTROL_ITEM VCntrlItem;

        }


        /// <summary>
        /// Two ushorts and a uint, 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_CONTROL_ITEM
        {
            public ushort pos_direction_inhibit;
            public ushort neg_direction_inhibit;
            public uint pad1;
        }


        /// <summary>
        /// Values 0 and 1, with 0 meaning no disconnect handling.
        /// </summary>
        public enum JOYSTICK_DISCONNECTION_TYPES
        {
            JOYSTICK_DISCONNECT_FREEZE = 1,
            NO_JOYSTICK_DISCONNECT = 0,
        };


        /// <summary>
        /// The 48-byte axis block and 40-byte speed block reach 88. The int-sized type and pad1
        /// bring the total to 96.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_ITEM
        {
            public JOYSTICK_AXIS_MOVEMENT_PARAM axis;
            public JOYSTICK_SPEED_OVERRIDE_PARAM Speed;
            public JOYSTICK_ITEM_TYPES type;
            public uint pad1;
        }


        /// <summary>
        /// 1 and 2 each carry several names. Only 3 and 4 have a single name, and 0 means unused.
        /// </summary>
        public enum JOYSTICK_ITEM_TYPES
        {
            JOYSTICK_ITEM_SPEED_OVERRIDE_INDEPENDENT_VALUES = 4,
            JOYSTICK_ITEM_AXIS_MOVEMENT_INDEPENDENT_MAX_SPEED = 3,
            JOYSTICK_ITEM_SPEED_OVERRIDE = 2,
            JOYSTICK_ITEM_AXIS_MOVEMENT = 1,
            JOYSTICK_ITEM_UNUSED = 0,
            JOY_DIGITAL_SPEED = 2,
            JOYSTICK_SPEED = 2,
            JOY_ANALOGUE = 1,
            JOYSTICK_POS = 1,
        };


        /// <summary>
        /// Six 48-byte map items (288 bytes), then JoyId, pad1 and pad2, 296 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_MAP
        {
            public JOYSTICK_MAP_ITEM XPosItem;
            public JOYSTICK_MAP_ITEM YPosItem;
            public JOYSTICK_MAP_ITEM ZPosItem;
            public JOYSTICK_MAP_ITEM RPosItem;
            public JOYSTICK_MAP_ITEM UPosItem;
            public JOYSTICK_MAP_ITEM VPosItem;
            public ushort JoyId;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Six scales per item, and JOYSTICK_MAP holds six items, which gives a 6 × 6 table of
        /// doubles.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_MAP_ITEM
        {
            public double XPosScale;
            public double YPosScale;
            public double ZPosScale;
            public double RPosScale;
            public double UPosScale;
            public double VPosScale;
        }


        /// <summary>
        /// Four doubles (32 bytes), then invert, pad1 and pad2, 40 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct JOYSTICK_SPEED_OVERRIDE_PARAM
        {
            public double min;
            public double max;
            public double MinDeadband;
            public double MaxDeadBand;
            public ushort invert;
            public ushort pad1;
            public uint pad2;
        }




        /// <summary>
        /// Two values, 0 and 1.
        /// </summary>
        public enum LOGIC_SYSTEM_TYPES
        {
            TRUE_LOGIC_SYSTEM_TYPE = 1,
            FALSE_LOGIC_SYSTEM_TYPE = 0,
        };

        /// <summary>
        /// Four ushorts (8 bytes) then three doubles, 32 bytes, so speed_limit starts at 8.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MODEL_AXIS_CONTROL
        {
            public ushort feedhold;
            public ushort @override;
            public ushort speed_limit_enable;
            public ushort emergency_feedhold;
            public double speed_limit;
            public double spare1;
            public double spare2;
        }


        /// <summary>
        /// The 104-byte transform and 18 doubles reach 248, and the 15 ints reach 308. The six
        /// ushort/short fields end at 320 and pad2 at 324, and 8-byte alignment rounds the size to
        /// 328.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MODEL_AXIS_MOVE
        {
            public TRANSFORM_MATRIX transform;
            public double start_posn;
            public double target_posn;
            public double feed;
            public double final_feed;
            public double accel;
            public double decel;
            public double jerk;
            public double prog_feed;
            public double prog_accel;
            public double prog_decel;
            public double prog_jerk;
            public double emerg_accel;
            public double emerg_decel;
            public double emerg_jerk;
            public double prog_probe_retract_feed;
            public double probe_retract_feed;
            public double probe_retract_final_feed;
            public double backoff_distance;

            /// <summary>
            /// Fifteen 4-byte ints, 60 bytes. default() leaves the array null.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            public int[] id;
            public short direction;
            public ushort model_mode;
            public ushort probe_mode;
            public ushort probe_point_attrib;
            public ushort probe_protect_attrib;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// posn, then at_target, probe_result and pad1 filling 8–16, then two spares, 32 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MODEL_AXIS_STATUS
        {
            public double posn;
            public ushort at_target;
            public ushort probe_result;
            public uint pad1;
            public double spare1;
            public double spare2;
        }

        /// <summary>
        /// Values 1–4. No member is 0.
        /// </summary>
        public enum MODEL_MODE_TYPES
        {
            MODEL_STOPPING = 4,
            MODEL_RUN_NEGATIVE = 3,
            MODEL_RUN_POSITIVE = 2,
            MODEL_RUN_TARGET = 1,
        };


        /// <summary>
        /// The 32-byte model control, then hold, pad1 and pad2 to 40, then two spare doubles, 56
        /// bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOTION_CONTROL
        {
            public MODEL_AXIS_CONTROL model;
            public ushort hold;
            public ushort pad1;
            public uint pad2;
            public double spare1;
            public double spare2;
        }

        /// <summary>
        /// control_compatibility returns these values: 2 when the interface differs, 1 when the
        /// library tens are too high, and otherwise the native answer.
        /// </summary>
        public enum MOTION_CONTROL_COMPATIBILITY_TYPES
        {
            MOTION_CONTROL_INTERFACE_MISMATCH = 2,
            MOTION_CONTROL_LIBRARY_MISMATCH = 1,
            MOTION_CONTROL_COMPATIBLE = 0,
        };
        /// <summary>
        /// Runs from 0 down to -118, within Int16, the range of the short error fields and the
        /// Int16 returns.
        /// </summary>
        public enum MOTION_ERROR_CODES
        {
            motionNoConfigurationLoadedError = -118,
            motionScanningCalibrationRmsError = -117,
            motionScanningCalibrationInsufficientDataPoints = -116,
            motionServoErrorStandstillImmediate = -115,
            motionServoErrorRunawayImmediate = -114,
            motionServoErrorStallImmediate = -113,
            motionFeedbackInputError = -112,
            motionFeedbackDeviceNotPresent = -111,
            motionFeedbackDataLoss = -110,
            motionMaxSurfaceDeviationExceeded = -109,
            motionProbeNotInstalled = -108,
            motionProbeNotCalibrated = -107,
            motionInvalidAxisId = -106,
            motionMessageOEMId110 = -105,
            motionMessageOEMId109 = -104,
            motionMessageOEMId108 = -103,
            motionMessageOEMId107 = -102,
            motionMessageOEMId106 = -101,
            motionMessageOEMId105 = -100,
            motionMessageOEMId104 = -99,
            motionMessageOEMId103 = -98,
            motionMessageOEMId102 = -97,
            motionMessageOEMId101 = -96,
            motionApplicationAlreadyRunning = -95,
            motionMachineOff = -94,
            motionMachineFault = -93,
            motionEmergencyStop = -92,
            motionSupplyOff = -91,
            motionCamMotionError = -90,
            motionConnectedAxisError = -89,
            motionNoFreeAxes = -88,
            motionMismatchedDrivers = -87,
            motionApplicationWatchdogTripped = -86,
            motionEmergencyStopActionId10 = -85,
            motionEmergencyStopActionId9 = -84,
            motionEmergencyStopActionId8 = -83,
            motionEmergencyStopActionId7 = -82,
            motionEmergencyStopActionId6 = -81,
            motionEmergencyStopActionId5 = -80,
            motionEmergencyStopActionId4 = -79,
            motionEmergencyStopActionId3 = -78,
            motionEmergencyStopActionId2 = -77,
            motionEmergencyStopActionId1 = -76,
            motionFeedbackParityError = -75,
            motionFeedbackQuadratureError = -74,
            motionFeedbackDisconnect = -73,
            motionAxisSkewError = -72,
            motionEmergencyStopAction = -71,
            motionMotionAbortAction = -70,
            motionWatchdogOccurred = -69,
            motionMeasurementAxis = -68,
            motionEmergencyStopInput = -67,
            motionProbeBackoffProtection = -66,
            motionNoOutputsAvailable = -65,
            motionNoInputsAvailable = -64,
            motionInvalidIoSystem = -63,
            motionNoMultimediaTimerAvailable = -62,
            motionNoJoystickDeviceDetected = -61,
            motionNoJoystickDriverDetected = -60,
            motionReportAxisFailure = -59,
            motionProbeNotTriggered = -58,
            motionNotEnoughFreeQueueItems = -57,
            motionNoFreeMotions = -56,
            motionIllegalMotionId = -55,
            motionInvalidActionId = -54,
            motionIllegalProbeMode = -53,
            motionProbeProtection = -52,
            motionProbeNotReset = -51,
            motionPCPoweredDown = -50,
            motionInvalid180Arc = -49,
            motionAxisStartAndTargetMismatch = -48,
            motionAxisNotAtStartPosition = -47,
            motionInvalidType = -46,
            motionInvalidMode = -45,
            motionAxisInErrorCondition = -44,
            motionCircleGeometryError = -43,
            motionQueueFlushedAndNotComplete = -42,
            motionInvalidParameter = -41,
            motionQueueEmpty = -40,
            motionQueueFull = -39,
            motionQueueBlocked = -38,
            motionAxisNotAtTarget = -37,
            motionNoDatumCycle = -36,
            motionIllegalErrNum = -35,
            motionIllegalVFF = -34,
            motionInhibitMotionNeg = -33,
            motionInhibitMotionPos = -32,
            motionSoftwareOvertravelNegLimit = -31,
            motionSoftwareOvertravelPosLimit = -30,
            motionServoErrorPositionTol = -29,
            motionServoErrorStandstill = -28,
            motionServoErrorRunaway = -27,
            motionServoErrorStall = -26,
            motionSinAxisAlreadyDefined = -25,
            motionCosAxisAlreadyDefined = -24,
            motionNotAbleToAllocDosMemory = -23,
            motionNullDataPtr = -22,
            motionNonExistantMoveId = -21,
            motionCircleWithoutSinAxis = -20,
            motionCircleWithoutCosAxis = -19,
            motionNoFreeModels = -18,
            motionAxisStatusPtrRequired = -17,
            motionAxisControlPtrRequired = -16,
            motionNonExistantAxisId = -15,
            motionAxisChannelNotConfigured = -14,
            motionIllegalConfigParameter = -13,
            motionIllegalMaxVelyConfig = -12,
            motionIllegalMaxVoltConfig = -11,
            motionIllegalCountConfig = -10,
            motionIllegalPitchConfig = -9,
            motionConfigFileNotOpened = -8,
            motionInterruptsNotDetected = -7,
            motionUpdateRateOutOfRange = -6,
            motionServoTSRInstalled = -5,
            motionTooManyConfiguredAxes = -4,
            motionErrorDeviceDriverCommandPtr = -3,
            motionErrorDeviceDriverAccess = -2,
            motionErrorOpeningDeviceDriver = -1,
            motionOk = 0,
        };

        /// <summary>
        /// Values 0–2, with 0 meaning no error.
        /// </summary>
        public enum MOTION_ERROR_TYPES
        {
            motionAxisWarning = 2,
            motionAxisEmergency = 1,
            motionNoError = 0,
        };


        /// <summary>
        /// The int-sized type plus handle and pad1, 8 bytes. type reuses EVENT_RESULT with its
        /// aliases.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOTION_EVENT_CONFIG
        {
            public EVENT_RESULT type;
            public ushort handle;
            public ushort pad1;
        }

        /// <summary>
        /// Four ushorts, 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOTION_PROBE_STATUS
        {
            public ushort protect_ignore_count;
            public ushort protect_execute_count;
            public ushort point_valid_count;
            public ushort pad1;
        }


        /// <summary>
        /// The 32-byte model status, distance at 32, six 2-byte fields at 40–52 and pad1 to 56.
        /// probe takes 56–64 and distance_out 64–72, so the struct is 72 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOTION_STATUS
        {
            public MODEL_AXIS_STATUS model;
            public double distance;
            public ushort handle;
            public ushort active;
            public ushort num_items;
            public short error;
            public ushort error_type;
            public ushort complete;
            public uint pad1;
            public MOTION_PROBE_STATUS probe;
            public double distance_out;
        }


        /// <summary>
        /// Three doubles (24 bytes), two int-sized enums to 32, id and pad1 to 36, and the float
        /// endvector to 40.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOVE_BLOCK
        {
            public double start;
            public double target;
            public double centre;
            public AXIS_TRANSFORM_TYPES transform;
            public COORDINATE_AXIS_TYPES axis;
            public ushort id;
            public ushort pad1;
            public float endvector;
        }


        /// <summary>
        /// The 72-byte parameter block and 48-byte settings reach 120. Fifteen 40-byte blocks
        /// follow, 720 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOVE_DEFINITION
        {
            public MOVE_PARAMETER param;
            public MOVE_SETTINGS settings;

            /// <summary>
            /// default() leaves blk null, and SizeConst fixes its native length at 15 blocks.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            public MOVE_BLOCK[]  blk;
        }


        /// <summary>
        /// DATUM and DATUM_CYCLE share 6, and RAPID, LINEAR and MOVE_TO_TARGET share 1. Values 2–5
        /// and 7–9 have a single name.
        /// </summary>
        public enum MOVE_MODE_TYPES
        {
            MOVE_TO_UNKNOWN_TARGET_CYLINDER = 9,
            MOVE_TO_UNKNOWN_TARGET_SPHERE = 8,
            MOVE_TO_UNKNOWN_TARGET_PLANE = 7,
            DATUM_CYCLE = 6,
            MOVE_AT_SPEED_NEGATIVE = 5,
            MOVE_AT_SPEED_POSITIVE = 4,
            SEARCH_REFERENCE_NEGATIVE = 3,
            SEARCH_REFERENCE_POSITIVE = 2,
            MOVE_TO_TARGET = 1,
            DATUM = 6,
            RAPID = 1,
            LINEAR = 1,
        };

        /// <summary>
        /// The 40-byte probe block, then two speeds to 56, three int-sized enums to 68, and handle
        /// and n to 72.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOVE_PARAMETER
        {
            public PROBE_PARAMETER probe;
            public double max_speed;
            public double final_speed;
            public MOVE_PARAM_TYPES type;
            public MOVE_PARAM_ATTRIBUTES type_attrib;
            public MOVE_MODE_TYPES mode;
            public ushort handle;
            public ushort n;
        }

        /// <summary>
        /// Values 0–4, with 0 meaning no attributes.
        /// </summary>
        public enum MOVE_PARAM_ATTRIBUTES
        {
            CIRCLE_CCW = 4,
            CIRCLE_CW = 3,
            CIRCLE_LONGEST_PATH = 2,
            CIRCLE_SHORTEST_PATH = 1,
            NO_PARAM_ATTRIBUTES = 0,
        };
        /// <summary>
        /// Each value from 0 to 3 has two names, and only 4 has one.
        /// </summary>
        public enum MOVE_PARAM_TYPES
        {
            HELICAL_MOVE_3D_TYPE = 4,
            CIRCULAR_MOVE_3D_TYPE = 3,
            CIRCULAR_MOVE_2D_TYPE = 2,
            LINEAR_MOVE_TYPE = 1,
            ARBITRARY_MOVE_TYPE = 0,
            CIRCLE_3D_PARAMS = 3,
            CIRCLE_PARAMS = 2,
            POINT_PARAMS = 1,
            NONE = 0,
        };

        /// <summary>
        /// Six doubles, 48 bytes. It is also embedded in MOVE_DEFINITION at offset 72.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct MOVE_SETTINGS
        {
            public double accel;
            public double decel;
            public double jerk;
            public double emerg_accel;
            public double emerg_decel;
            public double emerg_jerk;
        }


        /// <summary>
        /// The multi-axis helpers switch on these values. Linear and both delta types use 5
        /// sources, 3 destinations and 15 or more data values, while tool-centre-point uses 7, 3
        /// and 21.
        /// </summary>
        public enum MULTI_AXIS_CONNECT_TYPES
        {
            MULTI_CONNECT_TOOL_CENTRE_POINT_TYPE = 3,
            MULTI_CONNECT_DELTA_ABOVE_TYPE = 2,
            MULTI_CONNECT_DELTA_BELOW_TYPE = 1,
            MULTI_CONNECT_LINEAR_TYPE = 0,
        };

        /// <summary>
        /// Two doubles, then the int-sized type and pad1, 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PATH_OPTIONS
        {
            public double radius;
            public double distance_from_target;
            public PATH_OPTION_TYPES type;
            public uint pad1;
        }

        /// <summary>
        /// Values 0–3, with 0 meaning no option.
        /// </summary>
        public enum PATH_OPTION_TYPES
        {
            FLY_RADIUS = 3,
            MAX_DISTANCE_FROM_TARGET = 2,
            ADD_MAX_RADIUS = 1,
            NO_PATH_OPTION = 0,
        };


        /// <summary>
        /// Values 0–4, with supply off at 0.
        /// </summary>
        public enum POWER_STATUS_TYPES
        {
            MACHINE_ON_POWER_STATUS_TYPE = 4,
            MACHINE_OFF_POWER_STATUS_TYPE = 3,
            MACHINE_FAULT_POWER_STATUS_TYPE = 2,
            EMERGENCY_STOP_POWER_STATUS_TYPE = 1,
            SUPPLY_OFF_POWER_STATUS_TYPE = 0,
        };

        /// <summary>
        /// Four ushorts, 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PROBE_CONTROL
        {
            public ushort disable;
            public ushort led_mode;
            public ushort damp_mode;
            public ushort pad2;
        }


        /// <summary>
        /// The AUTO member is 0 here, and likewise in PROBE_LED_MODE_TYPES.
        /// </summary>
        public enum PROBE_DAMP_MODE_TYPES
        {
            PROBE_DAMP_ON = 2,
            PROBE_DAMP_OFF = 1,
            PROBE_DAMP_AUTO = 0,
        };

        public enum PROBE_LED_MODE_TYPES
        {
            PROBE_LED_ON = 2,
            PROBE_LED_OFF = 1,
            PROBE_LED_AUTO = 0,
        };

        /// <summary>
        /// Two numbering schemes share this enum. Bit values are 1, 2 and 0x0100, and ordinals run
        /// 0–3, where PROBE_MODE_CLEAR (3) equals POINT | PROTECT. Zero has three names.
        /// </summary>
        public enum PROBE_MODE_TYPES
        {
            PROBE_JOYSTICK = 0x0100,
            PROBE_PROTECT = 0x0002,
            PROBE_POINT = 0x0001,
            PROBE_OFF = 0x0000,
            PROBE_MODE_CLEAR = 3,
            PROBE_MODE_PROTECT = 2,
            PROBE_MODE_POINT = 1,
            PROBE_MODE_NONE = 0,
            DISABLED = 0,
        };


        /// <summary>
        /// Point (24 bytes) and protect (8) reach 32, then the int-sized mode and the float bring
        /// the total to 40.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PROBE_PARAMETER
        {
            public PROBE_POINT_PARAMETER point;
            public PROBE_PROTECT_PARAMETER protect;
            public PROBE_MODE_TYPES mode;
            public float scan_fifo_param;
        }


        /// <summary>
        /// Ten bits from 1 to 512. All of them together make 1023, which fits the ushort attrib
        /// field.
        /// </summary>
        public enum PROBE_POINT_ATTRIBUTES
        {
            PROBE_POINT_BREAK_CONTACT = 512,
            PROBE_POINT_GOTO_CONTACT = 256,
            PROBE_POINT_FIND_CONTACT = 128,
            PROBE_POINT_NO_PROBE_STOP = 64,
            PROBE_POINT_RUN_NOT_SEATED = 32,
            PROBE_POINT_BACKOFF = 16,
            PROBE_POINT_INHIBIT_RESEAT_CHECK = 8,
            PROBE_POINT_INHIBIT_NO_PROBE_ERROR = 4,
            PROBE_POINT_STOP = 2,
            PROBE_POINT_RETRACT = 1,
        };


        /// <summary>
        /// Two doubles, then attrib, pad1 and pad2, 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PROBE_POINT_PARAMETER
        {
            public double retract_speed;
            public double backoff_distance;
            public ushort attrib;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Four bits from 1 to 8. All together make 15.
        /// </summary>
        public enum PROBE_PROTECT_ATTRIBUTES
        {
            PROBE_PROTECT_RUN_NOT_SEATED = 8,
            PROBE_PROTECT_INHIBIT_RESEAT_CHECK = 4,
            PROBE_PROTECT_EMERGENCY_PARAMS = 2,
            PROBE_PROTECT_RETRACT_WHILE_PROBE = 1,
        };


        /// <summary>
        /// attrib plus padding, 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PROBE_PROTECT_PARAMETER
        {
            public ushort attrib;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Values 0–4, with 0 meaning no event.
        /// </summary>
        public enum PROBE_RESULT_TYPES
        {
            PROBE_NOT_RESET = 4,
            PROBE_PROTECTION_INVOKED = 3,
            PROBE_COMPLETED = 2,
            PROBE_NOT_TRIGGERED = 1,
            PROBE_NO_EVENT = 0,
        };


        /// <summary>
        /// Eight ushorts, 16 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct PROBE_STATUS
        {
            public ushort Enabled;
            public ushort input;
            public ushort count;
            public ushort occurred;
            public ushort false_trigger_count;
            public ushort false_triggered;
            public ushort open_count;
            public ushort pad2;
        }


        /// <summary>
        /// 57 doubles fill 0–456. Eighteen ushort/short fields and ulSpare7 bring it to 496, so
        /// backlash_takeup_dist lands 8-aligned. Four ushorts and two uints reach 520, and thirteen
        /// IO_DEFs end the struct at 624 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct REAL_AXIS_CONFIG
        {
            public double pitch;
            public double count;
            public double aux_pitch;
            public double aux_count;
            public double max_mvolt;
            public double deadband_mvolt;
            public double max_vely;
            public double max_accel;
            public double max_decel;
            public double max_jerk;
            public double emerg_accel;
            public double emerg_decel;
            public double emerg_jerk;
            public double kv;
            public double kd;
            public double ki;
            public double limit_ki;
            public double ks;
            public double vff;
            public double vp;
            public double vd;
            public double vi;
            public double limit_vi;
            public double aff;
            public double posn_band;
            public double servoerr;
            public double min_servoerr;
            public double datum_posn;
            public double aux_datum_posn;
            public double posn_time;
            public double pos_limit;
            public double neg_limit;
            public double datum_switch_speed;
            public double datum_marker_speed;
            public double backlash_takeup_rapid_speed;
            public double backlash_takeup_speed;
            public double backlash_takeup_speed_stability_distance;
            public double backlash_takeup_min_speed_distance;
            public double backlash_takeup_min_speed;
            public double backlash_takeup_feedback_changeover;
            public double backlash_takeup_measurement_reduction;
            public double skew_limit;
            public double skew_gain;
            public double drive_scale;
            public double drive_offset;
            public double activate_control_deadband;
            public double maintain_control_deadband;
            public double pre_datum_max_vely;
            public double analog_channel_pitch;
            public double analog_channel_count;
            public double scanning_kv;
            public double scanning_kd;
            public double scanning_ki;
            public double scanning_limit_ki;
            public double scanning_vff;
            public double lfspare2;
            public double lfspare1;
            public ushort name;
            public ushort chn;
            /// <summary>
            /// These channel fields are signed shorts, unlike chn, so they can hold negative
            /// values.
            /// </summary>
            public short analog_chn;
            public short aux_encoder_chn;
            public short alt_encoder_chn;
            public ushort simulation;
            public ushort datum_mode;
            public ushort axis_type;
            public ushort skew_paired_chn;
            public ushort hardware_overtravel_mode;
            public ushort feedback_monitor_flags;
            public ushort control_deadband_flags;
            public ushort drive_enable_flags;
            public ushort scanning_flags;
            public ushort output_filter_length;
            public ushort output_filter_cutoff;
            public short alt_io_chn;
            public ushort ulSpare8;
            public uint ulSpare7;
            /// <summary>
            /// Placed after the integer block at offset 496. ulSpare7 just before it keeps the
            /// offset a multiple of 8.
            /// </summary>
            public double backlash_takeup_dist;
            public ushort coded_marker_phase;
            public ushort coded_marker_period;
            public ushort coded_marker_delta;
            public ushort usSpare3;
            public uint ulSpare2;
            public uint ulSpare1;
            public IO_DEF pos_overtravel;
            public IO_DEF neg_overtravel;
            public IO_DEF datum_switch;
            public IO_DEF ioSpare10;
            public IO_DEF ioSpare9;
            public IO_DEF ioSpare8;
            public IO_DEF ioSpare7;
            public IO_DEF ioSpare6;
            public IO_DEF ioSpare5;
            public IO_DEF ioSpare4;
            public IO_DEF ioSpare3;
            public IO_DEF ioSpare2;
            public IO_DEF ioSpare1;
        }


        /// <summary>
        /// preset_posn, then eight ushorts, 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct REAL_AXIS_CONTROL
        {
            public double preset_posn;
            public ushort servo_enable_req;
            public ushort close_loop_req;
            public ushort preset_req;
            public ushort reset_req;
            public ushort pos_overtravel_switch;
            public ushort neg_overtravel_switch;
            public ushort datum_switch;
            public ushort reference_req;
        }


        /// <summary>
        /// 22 doubles (176 bytes), 24 ushort/short fields (48) and two uints, 232 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct REAL_AXIS_STATUS
        {
            public double actual_posn;
            public double model_posn;
            public double target_posn;
            public double lag;
            public double actual_vely;
            public double model_vely;
            public double mark_offset;
            public double probe_posn;
            public double filter_vely;
            public double datum_switch_offset;
            public double aux_actual_posn;
            public double aux_actual_vely;
            public double aux_mark_offset;
            public double actual_accel;
            public double model_accel;
            public double skew;
            public double distance_to_backlash_pos;
            public double distance_to_backlash_neg;
            public double control_posn;
            public double control_vely;
            public double control_accel;
            public double lfspare1;
            public ushort at_target;
            public ushort move_pos;
            public ushort move_neg;
            public ushort referenced;
            public ushort referencing;
            /// <summary>
            /// The only signed field among the 2-byte fields, so negative values stay intact.
            /// </summary>
            public short error;
            public ushort error_type;
            public ushort servo_enable_ack;
            public ushort close_loop_ack;
            public ushort preset_ack;
            public ushort reset_ack;
            public ushort id;
            public ushort shared_analog_id;
            public ushort alternate_feedback_id;
            public ushort pos_overtravel_switch;
            public ushort neg_overtravel_switch;
            public ushort skew_paired_id;
            public ushort control_deadband_active;
            public ushort pos_overtravel_limit;
            public ushort neg_overtravel_limit;
            public ushort control_move_pos;
            public ushort control_move_neg;
            public ushort num_connected_axes;
            public ushort num_connected_axes_with_models;
            public uint ulSpare2;
            public uint ulSpare1;
        }


        /// <summary>
        /// Two modes, 0 and 1.
        /// </summary>
        public enum SERVO_LOG_FIFO_MODES
        {
            LOG_DISCARD_OLD_WHEN_FULL = 1,
            LOG_DISCARD_NEW_WHEN_FULL = 0,
        };

        /// <summary>
        /// Values 1–14. No member is 0.
        /// </summary>
        public enum SERVO_LOG_FIFO_TYPES
        {
            LOG_PERFORMANCE_PARAMETER = 14,
            LOG_AXIS_IDEAL_VELOCITY = 13,
            LOG_AUX_AXIS_ACTUAL_VELOCITY = 12,
            LOG_AUX_AXIS_ACTUAL_POSITION = 11,
            LOG_MODEL_ACCELERATION = 10,
            LOG_MODEL_VELOCITY = 9,
            LOG_MODEL_POSITION = 8,
            LOG_AXIS_ANALOG_OUTPUT = 7,
            LOG_AXIS_MODEL_VELOCITY = 6,
            LOG_AXIS_ACTUAL_VELOCITY = 5,
            LOG_AXIS_LAG = 4,
            LOG_AXIS_IDEAL_POSITION = 3,
            LOG_AXIS_MODEL_POSITION = 2,
            LOG_AXIS_ACTUAL_POSITION = 1,
        };


        /// <summary>
        /// Five doubles (40 bytes), four ushorts to 48 and two uints to 56.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct SIGNAL_GENERATOR_CONFIG
        {
            public double period;
            public double amplitude;
            public double offset;
            public double lfspare1;
            public double lfspare;
            public ushort signal_type;
            public ushort signal_dest;
            public ushort axis_id;
            public ushort hdspare1;
            public uint lspare1;
            public uint lspare2;
        }


        /// <summary>
        /// Values 1 and 2. No member is 0.
        /// </summary>
        public enum SIGNAL_GENERATOR_DESTS
        {
            SIGNAL_GENERATOR_VELOCITY = 2,
            SIGNAL_GENERATOR_ANALOG_MVOLTS = 1,
        };

        /// <summary>
        /// Values 1–3. No member is 0.
        /// </summary>
        public enum SIGNAL_GENERATOR_TYPES
        {
            SIGNAL_GENERATOR_SAW_TOOTH_TYPE = 3,
            SIGNAL_GENERATOR_SQUARE_WAVE_TYPE = 2,
            SIGNAL_GENERATOR_DC_TYPE = 1,
        };


        /// <summary>
        /// Two uints and twelve ushorts reach 32, and ten spare uints reach 72. Fifteen IO_DEFs
        /// fill 72–192, so the fifteen doubles start 8-aligned at 192 and the struct ends at 312.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct SYSTEM_CONFIG
        {
            public uint update_rate;
            public uint timer_interrupt_fn;
            public ushort auto_update;
            public ushort probe_validate_timer;
            public ushort digital_io_board_type;
            public ushort digital_io_base_address;
            public ushort watchdog_timer;
            public ushort drive_disable_timer;
            public ushort simulation;
            public ushort app_watchdog_timer;
            public ushort supply_on_any_input;
            public ushort scanning_max_surface_points;
            public ushort probe_reseat_retries;
            public ushort probe_reseat_time;
            public uint ulSpare10;
            public uint ulSpare9;
            public uint ulSpare8;
            public uint ulSpare7;
            public uint ulSpare6;
            public uint ulSpare5;
            public uint ulSpare4;
            public uint ulSpare3;
            public uint ulSpare2;
            public uint ulSpare1;
            public IO_DEF estop;
            public IO_DEF supply_on;
            public IO_DEF estop_chain_ok;
            public IO_DEF no_machine_fault;
            public IO_DEF machine_on;
            public IO_DEF estop_chain_ok_enable;
            public IO_DEF ioSpare9;
            public IO_DEF ioSpare8;
            public IO_DEF ioSpare7;
            public IO_DEF ioSpare6;
            public IO_DEF ioSpare5;
            public IO_DEF ioSpare4;
            public IO_DEF ioSpare3;
            public IO_DEF ioSpare2;
            public IO_DEF ioSpare1;
            public double probe_overshoot_distance;
            public double probe_clearance_distance;
            public double probe_joystick_protect_distance;
            public double probe_joystick_protect_feed;
            public double posn_calc_tol;
            public double min_probe_deflection;
            public double min_reverse_distance;
            public double target_load;
            public double scanning_touch_detect_time;
            public double scanning_surface_point_distance;
            public double probe_reseat_overtravel_distance;
            public double lfSpare4;
            public double lfSpare3;
            public double lfspare2;
            public double lfspare1;
        }


        /// <summary>
        /// Ids 0 through 29 each appear once. MAX_SYSTEM_CONFIG_PARAMETERS = 30 equals that count,
        /// so a loop with p &lt; 30 covers them all.
        /// </summary>
        public enum SYSTEM_CONFIG_PARAMETER_IDS
        {
            MAX_SYSTEM_CONFIG_PARAMETERS = 30,
            PROBE_RESEAT_TIME_PARAM = 29,
            PROBE_RESEAT_TRIES_PARAM = 28,
            PROBE_RESEAT_OVERTRAVEL_DISTANCE_PARAM = 27,
            SCANNING_SURFACE_POINT_DISTANCE_PARAM = 26,
            SCANNING_MAX_SURFACE_POINTS_PARAM = 25,
            SCANNING_TOUCH_DETECT_TIME_PARAM = 24,
            SCANNING_LOAD_PARAM = 23,
            SCANNING_MIN_REVERSE_DIST_PARAM = 22,
            SCANNING_MIN_DEFLECTION_PARAM = 21,
            ESTOP_CHAIN_OK_ENABLE_INPUT_PARAM = 20,
            SUPPLY_ON_ANY_INPUT_PARAM = 19,
            MACHINE_ON_INPUT_PARAM = 18,
            NO_MACHINE_FAULT_INPUT_PARAM = 17,
            ESTOP_CHAIN_OK_INPUT_PARAM = 16,
            SUPPLY_ON_INPUT_PARAM = 15,
            POSN_CALC_TOLERANCE_PARAM = 14,
            APPLICATION_WATCHDOG_TIMER_PARAM = 13,
            SIMULATION_LIBRARY_PARAM = 12,
            ESTOP_INPUT_PARAM = 11,
            PROBE_JOYSTICK_PROTECT_FEED_PARAM = 10,
            PROBE_JOYSTICK_PROTECT_DISTANCE_PARAM = 9,
            PROBE_CLEARANCE_DISTANCE_PARAM = 8,
            PROBE_OVERSHOOT_DISTANCE_PARAM = 7,
            DIGITAL_IO_BASE_ADDRESS_PARAM = 6,
            DIGITAL_IO_BOARD_TYPE_PARAM = 5,
            DRIVE_DISABLE_TIMER_PARAM = 4,
            WATCHDOG_TIMER_PARAM = 3,
            PROBE_VALIDATE_TIMER_PARAM = 2,
            AUTO_UPDATE_PARAM = 1,
            UPDATE_RATE_PARAM = 0,
        };


        /// <summary>
        /// n, pad1 and pad2, 8 bytes. NULL_SYSTEM_CONTROL is an all-zero instance of this struct.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct SYSTEM_CONTROL
        {
            public ushort n;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Eight 2-byte fields fill 0–16 and the watchdog takes 16–24. max_interrupt_time and
        /// uhSpare1 reach 28, and nine uints end the struct at 64.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct SYSTEM_STATUS
        {
            public ushort num_collisions;
            public ushort estop;
            public ushort num_watchdogs;
            public short error;
            public ushort error_type;
            public ushort watchdog_tripped;
            public ushort power_status;
            public ushort pad1;
            public APPLICATION_WATCHDOG app_watchdog;
            public ushort max_interrupt_time;
            public ushort uhSpare1;
            public uint ulSpare9;
            public uint ulSpare8;
            public uint ulSpare7;
            public uint ulSpare6;
            public uint ulSpare5;
            public uint ulSpare4;
            public uint ulSpare3;
            public uint ulSpare2;
            public uint ulSpare1;
        }


        /// <summary>
        /// The int-sized action_type plus three uints, 16 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_ACTION_ITEM
        {
            public TOUCHJOYSTICK_ACTION_TYPES action_type;
            public uint context;
            public uint param;
            public uint lspare1;
        }


        /// <summary>
        /// Values 0–8, with 0 meaning no action.
        /// </summary>
        public enum TOUCHJOYSTICK_ACTION_TYPES
        {
            KEYPAD_TOUCHJOYSTICK_ACTION_TYPE = 8,
            DRIVE_ENABLE_TOUCHJOYSTICK_ACTION_TYPE = 7,
            AXIS_ENABLE_TOUCHJOYSTICK_ACTION_TYPE = 6,
            AXIS_LOCK_TOUCHJOYSTICK_ACTION_TYPE = 5,
            PHC_AUTO_TOUCHJOYSTICK_ACTION_TYPE = 4,
            COORDINATE_SYSTEM_TOUCHJOYSTICK_ACTION_TYPE = 3,
            JOYSTICK_ENABLE_TOUCHJOYSTICK_ACTION_TYPE = 2,
            SPARE_ACTION_TYPE1 = 1,
            NO_TOUCHJOYSTICK_ACTION_TYPE = 0,
        };


        /// <summary>
        /// lock, drive_enable and pad2 take 8 bytes, then two doubles, 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_AXIS_STATUS_PARAMS
        {
            public ushort @lock;
            public ushort drive_enable;
            public uint pad2;
            public double actual_position;
            public double lfspare2;
        }


        /// <summary>
        /// action_flags and pad1, 8 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_BUTTON_ACTION_CONFIG
        {
            public uint action_flags;
            public uint pad1;
        }


        /// <summary>
        /// Values 0–2, with 0 meaning no flags.
        /// </summary>
        public enum TOUCHJOYSTICK_BUTTON_ACTION_FLAG_TYPES
        {
            CLICK_POV_BUTTON_ACTION_FLAG_TYPE = 2,
            POV_BUTTON_ACTION_FLAG_TYPE = 1,
            NO_TOUCHJOYSTICK_BUTTON_ACTION_FLAG_TYPE = 0,
        };


        /// <summary>
        /// Two 8-byte button configs (16 bytes), then four ushorts, 24 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_CONFIG_PARAMS
        {
            /// <summary>
            /// default() leaves button null, and SizeConst fixes its native length at 2 elements.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public TOUCHJOYSTICK_BUTTON_ACTION_CONFIG[] button;

            public ushort PHCButtonEnable;
            public ushort pad2;
            public ushort pad3;
            public ushort pad4;
        }


        /// <summary>
        /// Four ushorts (8 bytes), two doubles to 24, then two ushorts and a uint to 32, then
        /// lfspare2 to 40.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_CONTROLLER_STATUS_PARAMS
        {
            public ushort JoystickEnable;
            public ushort CoordinateSystem;
            public ushort phcAuto;
            public ushort DriveEnable;
            public double phcA;
            public double phcB;
            public ushort NumCoordinateSystems;
            public ushort hSpare1;
            public uint lfspare1;
            public double lfspare2;
        }


        /// <summary>
        /// Three signed positions and three ushorts take 12 bytes, and three uints bring the total
        /// to 24.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TOUCHJOYSTICK_STATUS
        {
            public short XPosition;
            public short YPosition;
            public short ZPosition;
            public ushort Speed;
            public ushort Buttons;
            public ushort PHCScreen;
            public uint pad2;
            public uint pad3;
            public uint pad4;

        }


        /// <summary>
        /// Four doubles, 32 bytes. TRANSFORM_MATRIX stacks three of them into a 3 × 4 table.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TRANSFORM_COORDINATE
        {
            /// <summary>
            /// default() leaves coord null, and SizeConst fixes its native length at 4 doubles.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray,SizeConst=4)]
            public double[] coord;
        }


        /// <summary>
        /// Three 32-byte rows (96 bytes), then enable, pad1 and pad2, 104 bytes. It opens
        /// MODEL_AXIS_MOVE.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct TRANSFORM_MATRIX
        {
            /// <summary>
            /// default() leaves element null. Each of the 3 elements carries its own coord array of
            /// 4.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray,SizeConst=3)]
            public TRANSFORM_COORDINATE[] element;
            public ushort enable;
            public ushort pad1;
            public uint pad2;
        }


        /// <summary>
        /// Four doubles (32 bytes), then name, pad1 and pad2, 40 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 8)]
        public struct VIRTUAL_AXIS_CONFIG
        {
            public double max_vely;
            public double max_accel;
            public double max_decel;
            public double max_jerk;
            public ushort name;
            public ushort pad1;
            public uint pad2;
        }


    }
    // At namespace level: inside Cntrl, VB would not tell it from the method joystick_status.
    /// <summary>
    /// Positions for the six axes, followed by eight uint flags and counters.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct JOYSTICK_STATUS
    {
        /// <summary>
        /// The six doubles take offsets 0–48, the eight uints follow from 48, and the struct totals
        /// 80 bytes.
        /// </summary>
        public double XPos;
        public double YPos;
        public double ZPos;
        public double RPos;
        public double UPos;
        public double VPos;
        public uint Buttons;
        public uint ButtonNumber;
        public uint POV;
        public uint Active;
        public uint Centred;
        public uint Freeze;
        public uint spare1;
        public uint spare2;
    }
}
