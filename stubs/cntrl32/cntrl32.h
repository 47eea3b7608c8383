/* Stand-in for the motion controller's cntrl32.dll (called through Velbetor.Cntrl, part 004).
 * Shared by machine.c (the simulated machine) and api.c (the exported entry points).
 * The structures below copy the layouts of 004_Velbetor/src/Cntrl.cs (Sequential, Pack = 8,
 * enums as 32-bit ints), which natural C alignment on x86-64 reproduces. */
#ifndef CNTRL32_H
#define CNTRL32_H
#include <stdint.h>

/* ---- Layouts shared with Cntrl.cs ---- */
typedef struct {
    uint16_t enable, tripped, num_watchdogs, pad1;
} APPLICATION_WATCHDOG;

typedef struct {
    uint16_t num_collisions, estop, num_watchdogs;
    int16_t error;
    uint16_t error_type, watchdog_tripped, power_status, pad1;
    APPLICATION_WATCHDOG app_watchdog;
    uint16_t max_interrupt_time, uhSpare1;
    uint32_t ulSpare9, ulSpare8, ulSpare7, ulSpare6, ulSpare5, ulSpare4, ulSpare3, ulSpare2,
        ulSpare1;
} SYSTEM_STATUS;

typedef struct {
    uint16_t n, pad1;
    uint32_t pad2;
} SYSTEM_CONTROL;

typedef struct {
    double actual_posn, model_posn, target_posn, lag, actual_vely, model_vely, mark_offset,
        probe_posn, filter_vely, datum_switch_offset, aux_actual_posn, aux_actual_vely,
        aux_mark_offset, actual_accel, model_accel, skew, distance_to_backlash_pos,
        distance_to_backlash_neg, control_posn, control_vely, control_accel, lfspare1;
    uint16_t at_target, move_pos, move_neg, referenced, referencing;
    int16_t error;
    uint16_t error_type, servo_enable_ack, close_loop_ack, preset_ack, reset_ack, id,
        shared_analog_id, alternate_feedback_id, pos_overtravel_switch, neg_overtravel_switch,
        skew_paired_id, control_deadband_active, pos_overtravel_limit, neg_overtravel_limit,
        control_move_pos, control_move_neg, num_connected_axes, num_connected_axes_with_models;
    uint32_t ulSpare2, ulSpare1;
} REAL_AXIS_STATUS;

typedef struct {
    double preset_posn;
    uint16_t servo_enable_req, close_loop_req, preset_req, reset_req, pos_overtravel_switch,
        neg_overtravel_switch, datum_switch, reference_req;
} REAL_AXIS_CONTROL;

typedef struct {
    uint16_t system, module, num, negative_logic;
} IO_DEF;

typedef struct {
    double pitch, count, aux_pitch, aux_count, max_mvolt, deadband_mvolt, max_vely, max_accel,
        max_decel, max_jerk, emerg_accel, emerg_decel, emerg_jerk, kv, kd, ki, limit_ki, ks, vff,
        vp, vd, vi, limit_vi, aff, posn_band, servoerr, min_servoerr, datum_posn, aux_datum_posn,
        posn_time, pos_limit, neg_limit, datum_switch_speed, datum_marker_speed,
        backlash_takeup_rapid_speed, backlash_takeup_speed,
        backlash_takeup_speed_stability_distance, backlash_takeup_min_speed_distance,
        backlash_takeup_min_speed, backlash_takeup_feedback_changeover,
        backlash_takeup_measurement_reduction, skew_limit, skew_gain, drive_scale, drive_offset,
        activate_control_deadband, maintain_control_deadband, pre_datum_max_vely,
        analog_channel_pitch, analog_channel_count, scanning_kv, scanning_kd, scanning_ki,
        scanning_limit_ki, scanning_vff, lfspare2, lfspare1;
    uint16_t name, chn;
    int16_t analog_chn, aux_encoder_chn, alt_encoder_chn;
    uint16_t simulation, datum_mode, axis_type, skew_paired_chn, hardware_overtravel_mode,
        feedback_monitor_flags, control_deadband_flags, drive_enable_flags, scanning_flags,
        output_filter_length, output_filter_cutoff;
    int16_t alt_io_chn;
    uint16_t ulSpare8;
    uint32_t ulSpare7;
    double backlash_takeup_dist;
    uint16_t coded_marker_phase, coded_marker_period, coded_marker_delta, usSpare3;
    uint32_t ulSpare2, ulSpare1;
    IO_DEF pos_overtravel, neg_overtravel, datum_switch, ioSpare10, ioSpare9, ioSpare8, ioSpare7,
        ioSpare6, ioSpare5, ioSpare4, ioSpare3, ioSpare2, ioSpare1;
} REAL_AXIS_CONFIG;

typedef struct {
    uint16_t feedhold, override, speed_limit_enable, emergency_feedhold;
    double speed_limit, spare1, spare2;
} MODEL_AXIS_CONTROL;

typedef struct {
    MODEL_AXIS_CONTROL model;
    uint16_t hold, pad1;
    uint32_t pad2;
    double spare1, spare2;
} MOTION_CONTROL;

typedef struct {
    double posn;
    uint16_t at_target, probe_result;
    uint32_t pad1;
    double spare1, spare2;
} MODEL_AXIS_STATUS;

typedef struct {
    uint16_t protect_ignore_count, protect_execute_count, point_valid_count, pad1;
} MOTION_PROBE_STATUS;

typedef struct {
    MODEL_AXIS_STATUS model;
    double distance;
    uint16_t handle, active, num_items;
    int16_t error;
    uint16_t error_type, complete;
    uint32_t pad1;
    MOTION_PROBE_STATUS probe;
    double distance_out;
} MOTION_STATUS;

typedef struct {
    double accel, decel, jerk, emerg_accel, emerg_decel, emerg_jerk;
} MOVE_SETTINGS;

typedef struct {
    double retract_speed, backoff_distance;
    uint16_t attrib, pad1;
    uint32_t pad2;
} PROBE_POINT_PARAMETER;

typedef struct {
    uint16_t attrib, pad1;
    uint32_t pad2;
} PROBE_PROTECT_PARAMETER;

typedef struct {
    PROBE_POINT_PARAMETER point;
    PROBE_PROTECT_PARAMETER protect;
    int32_t mode;
    float scan_fifo_param;
} PROBE_PARAMETER;

typedef struct {
    PROBE_PARAMETER probe;
    double max_speed, final_speed;
    int32_t type, type_attrib, mode;
    uint16_t handle, n;
} MOVE_PARAMETER;

typedef struct {
    double start, target, centre;
    int32_t transform, axis;
    uint16_t id, pad1;
    float endvector;
} MOVE_BLOCK;

typedef struct {
    double actual_posn, model_posn, target_posn, lag, probe_posn, filter_vely;
    int16_t error;
    uint16_t error_type, id, pad1;
} AXIS_EVENT_STATUS;

typedef struct {
    AXIS_EVENT_STATUS axis[16];
    int32_t type, result;
    int16_t error;
    uint16_t error_type, handle, pad1;
} EVENT_ITEM;

typedef struct {
    double XPos, YPos, ZPos, RPos, UPos, VPos;
    uint32_t Buttons, ButtonNumber, POV, Active, Centred, Freeze, spare1, spare2;
} JOYSTICK_STATUS;

typedef struct {
    double MaxSpeed, MinSpeedOverride, MaxSpeedOverride, PosDeadband, NegDeadband;
    uint16_t id, invert;
    uint32_t pad1;
} JOYSTICK_AXIS_MOVEMENT_PARAM;

typedef struct {
    double min, max, MinDeadband, MaxDeadBand;
    uint16_t invert, pad1;
    uint32_t pad2;
} JOYSTICK_SPEED_OVERRIDE_PARAM;

typedef struct {
    JOYSTICK_AXIS_MOVEMENT_PARAM axis;
    JOYSTICK_SPEED_OVERRIDE_PARAM Speed;
    int32_t type;
    uint32_t pad1;
} JOYSTICK_ITEM;

typedef struct {
    double MaxSpeed;
    JOYSTICK_ITEM XPosItem, YPosItem, ZPosItem, RPosItem, UPosItem, VPosItem;
    int32_t ProbeMode, DisconnectMode;
    uint16_t DisconnectParam, JoyId;
    uint32_t pad1;
} JOYSTICK_CONFIG;

typedef struct {
    uint16_t disable, led_mode, damp_mode, pad2;
} PROBE_CONTROL;

typedef struct {
    uint32_t count, pad1;
    double timestamp, event_data[16];
} EVENT_ITEM_DATA;

/* ---- Values of Cntrl.cs enums used here ---- */
enum { motionOk = 0, motionErrorOpeningDeviceDriver = -1, motionUpdateRateOutOfRange = -6,
       motionConfigFileNotOpened = -8, motionIllegalPitchConfig = -9,
       motionIllegalMaxVelyConfig = -12, motionIllegalConfigParameter = -13,
       motionAxisChannelNotConfigured = -14, motionNonExistantAxisId = -15,
       motionNotAbleToAllocDosMemory = -23, motionQueueEmpty = -40,
       motionServoErrorStall = -26, motionSoftwareOvertravelPosLimit = -30,
       motionSoftwareOvertravelNegLimit = -31, motionNoDatumCycle = -36, motionQueueFull = -39,
       motionInvalidParameter = -41, motionCircleGeometryError = -43,
       motionAxisInErrorCondition = -44, motionInvalidMode = -45, motionInvalidType = -46,
       motionInvalid180Arc = -49, motionProbeNotReset = -51, motionProbeProtection = -52,
       motionIllegalProbeMode = -53, motionInvalidActionId = -54, motionIllegalMotionId = -55,
       motionNoFreeMotions = -56, motionNotEnoughFreeQueueItems = -57,
       motionProbeNotTriggered = -58, motionReportAxisFailure = -59,
       motionNoJoystickDeviceDetected = -61,
       motionInvalidIoSystem = -63, motionEmergencyStopActionId1 = -76,
       motionApplicationWatchdogTripped = -86, motionNoFreeAxes = -88,
       motionConnectedAxisError = -89, motionCamMotionError = -90, motionInvalidAxisId = -106,
       motionProbeNotInstalled = -108, motionNoConfigurationLoadedError = -118 };
enum { motionNoError = 0, motionAxisEmergency = 1, motionAxisWarning = 2 };   /* error_type */
enum { ERROR_EVENT = 1, RESULT_EVENT = 2 };                                    /* EVENT_TYPE */
enum { MOVE_COMPLETED_EVENT = 1, PROBE_OCCURRED_EVENT = 2, NO_PROBE_OCCURRED_EVENT = 3,
       CAM_MOTION_EVENT = 6, EVENT_NO_PROBE = 7, EVENT_PROBE_PROTECTION = 8 };  /* EVENT_RESULT */
enum { ARBITRARY_MOVE_TYPE = 0, LINEAR_MOVE_TYPE = 1, CIRCULAR_MOVE_2D_TYPE = 2,
       CIRCULAR_MOVE_3D_TYPE = 3, HELICAL_MOVE_3D_TYPE = 4 };                  /* MOVE_PARAM_TYPES */
enum { CIRCLE_SHORTEST_PATH = 1, CIRCLE_LONGEST_PATH = 2, CIRCLE_CW = 3, CIRCLE_CCW = 4 };
enum { MOVE_TO_TARGET = 1, DATUM_CYCLE = 6 };                                  /* MOVE_MODE_TYPES */
enum { TRANSFORM_LINEAR = 0x0001, TRANSFORM_CIRCULAR = 0x0008 };               /* AXIS_TRANSFORM_TYPES */
enum { PROBE_OFF = 0, PROBE_POINT = 1, PROBE_PROTECT = 2 };                    /* PROBE_MODE_TYPES */
enum { PROBE_POINT_RETRACT = 1, PROBE_POINT_INHIBIT_NO_PROBE_ERROR = 4 };      /* point attrib */
enum { PROBE_PROTECT_RETRACT_WHILE_PROBE = 1 };                                /* protect attrib */
enum { PROBE_NO_EVENT = 0, PROBE_NOT_TRIGGERED = 1, PROBE_COMPLETED = 2,
       PROBE_PROTECTION_INVOKED = 3 };                                         /* probe_result */
enum { JOYSTICK_ITEM_AXIS_MOVEMENT = 1 };
enum { NAME_PARAM = 0, TYPE_PARAM = 1, CHANNEL_PARAM = 2, PITCH_PARAM = 3, DATUM_POSN_PARAM = 5,
       MAX_VELY_PARAM = 7, SIMULATION_PARAM = 27, POS_LIMIT_PARAM = 28, NEG_LIMIT_PARAM = 29,
       DATUM_MODE_PARAM = 30, MAX_AXIS_CONFIG_PARAMETERS = 81 };        /* AXIS_CONFIG_PARAMETER_IDS */
enum { UPDATE_RATE_PARAM = 0, APPLICATION_WATCHDOG_TIMER_PARAM = 13,
       MAX_SYSTEM_CONFIG_PARAMETERS = 30 };                             /* SYSTEM_CONFIG_PARAMETER_IDS */
enum { CONFIG_INTEGER_TYPE = 1, CONFIG_REAL_TYPE = 2 };  /* get_axis/system_config_type (stand-in's) */
enum { VIRTUAL_AXIS_FLAG = 8 };                                                  /* AXIS_TYPE_FLAGS */
enum { LOG_DISCARD_NEW_WHEN_FULL = 0, LOG_DISCARD_OLD_WHEN_FULL = 1 };      /* SERVO_LOG_FIFO_MODES */
enum { LOG_AXIS_LAG = 4, LOG_AXIS_ACTUAL_VELOCITY = 5, LOG_AXIS_MODEL_VELOCITY = 6,
       LOG_AXIS_ANALOG_OUTPUT = 7, LOG_MODEL_POSITION = 8, LOG_MODEL_VELOCITY = 9,
       LOG_MODEL_ACCELERATION = 10, LOG_AUX_AXIS_ACTUAL_VELOCITY = 12, LOG_AXIS_IDEAL_VELOCITY = 13,
       LOG_PERFORMANCE_PARAMETER = 14 };                                     /* SERVO_LOG_FIFO_TYPES */
enum { MULTI_CONNECT_LINEAR_TYPE = 0 };                                  /* MULTI_AXIS_CONNECT_TYPES */
enum { CONNECT_PRESET_DESTINATION = 1, CONNECT_USING_OFFSET = 2, CONNECT_USING_LIMITS = 4 };

/* ---- The simulated machine (machine.c) ---- */
#define MAX_AXES 16       /* axis id = channel + 1 */
#define MAX_MOTIONS 8     /* motion id = index + 1 */
#define MAX_QUEUE 64
#define MAX_EVENTS 64
#define MAX_BLOCKS 15
#define NUM_IO_BITS 16
#define NUM_ANALOG 4          /* analog outputs of I/O system 3: the drive outputs of channels 0-3 */
#define NUM_ACTIONS 10
#define FIFO_RECORDS 1024
#define MAX_EVENT_ITEMS 8
#define EVENT_RECORDS 256     /* per event item */
#define EVENT_POOL 4096       /* data items the event items share */
#define MAX_CONNECTIONS 8
#define CONTROL_MEMORY 65536

typedef struct {
    /* from axis.cfg: "<name>.<key> = value" */
    int configured;
    char name;
    double scale, min, max, speed, datum_posn, power_on_posn;
    double param[MAX_AXIS_CONFIG_PARAMETERS];   /* the other AXIS_CONFIG_PARAMETER_IDS */
    /* live state */
    int registered, referenced, referencing;
    int16_t error;
    uint16_t error_type;
    double posn, target, vely, probe_posn;
    REAL_AXIS_CONTROL control;
} Axis;

typedef struct {              /* one queued move, its geometry fixed when it starts */
    MOVE_PARAMETER param;
    int nblk, axis[MAX_BLOCKS];          /* axis index of each block */
    MOVE_BLOCK blk[MAX_BLOCKS];
    double start[MAX_BLOCKS], target[MAX_BLOCKS];
    int circ[3], ncirc;                  /* blocks that form the circle */
    double centre[3], e1[3], e2[3], r0, r1, sweep;
    double length, s, speed;
    int running;
    int captures, taken;                 /* camera captures along the move (motion capture) */
    int cam;                             /* a focus sweep (CAM_*), its best-focus position: */
    double focus_posn;
} Move;
enum { CAM_RESULT = 1, CAM_SWEEP = 2, CAM_FAILED = 3 };  /* event at its end: CAM_MOTION_EVENT, none, error */

typedef struct {
    int used, queue_len, head, count, nreport;
    int report[MAX_AXES];                /* axis index reported at each report index */
    Move queue[MAX_QUEUE];
    MOTION_CONTROL control;
    int16_t error;
    uint16_t last_handle, probe_result;
    MOTION_PROBE_STATUS probe;
    EVENT_ITEM events[MAX_EVENTS];
    int ev_head, ev_count;
    int path_len, held;                  /* blended path: its length, the moves held until close_path */
    unsigned capture;                    /* captures per move (enable_motion_capture) */
} Motion;

typedef struct {
    int used, enabled, count;
    EVENT_ITEM_DATA rec[EVENT_RECORDS];
} EventItem;

typedef struct {              /* destination axes following source axes (axis index, -1: none) */
    int used, option, src[7], dst[3];
    double data[21], offset[3];
} Connection;

typedef struct {
    int axis_cfg_loaded, system_cfg_loaded, open;
    int16_t last_error;                  /* motion_result() */
    Axis axis[MAX_AXES];
    Motion motion[MAX_MOTIONS];
    double part_min[3], part_max[3];     /* the simulated part: a block, from system.cfg */
    int has_part;
    PROBE_CONTROL probe_control;
    JOYSTICK_CONFIG joystick;
    int joystick_configured, joystick_active;
    EVENT_ITEM joy_events[MAX_EVENTS];
    int joy_head, joy_count;
    uint16_t outputs[NUM_IO_BITS];
    double time_scale, last_time;
    double sys[MAX_SYSTEM_CONFIG_PARAMETERS];   /* from system.cfg (SYSTEM_CONFIG_PARAMETER_IDS) */
} Machine;

typedef struct {              /* the controller's other services, started afresh by open_control */
    double now;                          /* simulated time (s) */
    uint16_t analog[NUM_ANALOG];
    int watchdog, watchdog_tripped;
    double watchdog_kick;
    int log_type[16], log_param[16];     /* servo log FIFO: what each of a record's 16 values is */
    int fifo_on, fifo_mode, fifo_head, fifo_count;
    double fifo_period, fifo_next, fifo[FIFO_RECORDS][16];
    EventItem items[MAX_EVENT_ITEMS];
    Connection conn[MAX_CONNECTIONS];
    int action_disable[NUM_ACTIONS], action_state[NUM_ACTIONS];
    int joystick_map, signal_generator, cam_open;
    unsigned control_mem;                /* bytes of control memory handed out */
} Controller;

extern Machine M;
extern Controller C;

short fail(int code);                               /* sets motion_result, returns 0 */
int load_config(const char *path, int axis_file);   /* 0 or an error code */
void machine_power_on(void);
void machine_update(void);                          /* advances the simulation to now */
int axis_index(unsigned id);                        /* -1 if no registered axis has this id */
int plan_move(Move *m);                             /* 0 or an error code */
void flush_motion(Motion *mo);
int probe_touching(void);                           /* tip on the part's surface */
int xyz_axis(int k);                                /* index of the axis named X, Y or Z (k 0-2), or -1 */
int in_part(const double *q, double grow);          /* the point x y z inside the part (grown by grow) */
void axis_status(int i, REAL_AXIS_STATUS *s);
int input_bit(int n);                               /* digital input n of I/O system 1 */
double analog_output(int n);
int connection_of(int axis);                        /* the connection driving this axis, or -1 */
int connect_calc(int type, int option, const double *src, double *dst, const double *data);
void capture(void);                                 /* a data record on every enabled event item */
int event_pool_used(void);                          /* data items the event items hold */
void machine_stop(int code);                        /* every axis in error, every motion stopped */
#endif
