/* Stand-in for the motion controller's cntrl32.dll: the exported entry points, as
 * Velbetor.Cntrl (004) declares them. Calls return non-zero on success and 0 on failure, the
 * reason then coming from motion_result(); ids are 1-based (0 = failure). As 004 describes them,
 * set_axis_config_parameter and the multi-axis connection calls return a MOTION_ERROR_CODES
 * value instead (motionOk on success), and so does set_system_config_parameter alongside.
 * Every call first brings the simulated machine (machine.c) up to the present time. */
#include "cntrl32.h"
#include <math.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))
#define OPEN_OR_FAIL do { machine_update(); if (!M.open) return fail(motionErrorOpeningDeviceDriver); } while (0)

static Motion *motion(unsigned id)
{
    return id >= 1 && id <= MAX_MOTIONS && M.motion[id - 1].used ? &M.motion[id - 1] : 0;
}

/* ---- system ---- */

EXPORT short load_axis_config(const char *path)
{
    int err = load_config(path, 1);
    return err ? fail(err) : 1;
}

EXPORT short load_system_config(const char *path)
{
    int err = load_config(path, 0);
    return err ? fail(err) : 1;
}

/* Switches the machine on again from its configuration (a second open starts afresh). */
EXPORT short open_control(SYSTEM_STATUS *status, SYSTEM_CONTROL *control)
{
    (void)control;
    if (!M.axis_cfg_loaded) return fail(motionNoConfigurationLoadedError);
    machine_power_on();
    M.open = 1;
    if (status) {
        memset(status, 0, sizeof *status);
        status->power_status = 4;                   /* MACHINE_ON_POWER_STATUS_TYPE */
    }
    return 1;
}

EXPORT short close_control(void)
{
    OPEN_OR_FAIL;
    M.open = 0;
    return 1;
}

/* Clears every axis error and stops every motion, emptying its queue. */
EXPORT short reset_control(void)
{
    OPEN_OR_FAIL;
    for (int i = 0; i < MAX_AXES; i++) M.axis[i].error = 0, M.axis[i].error_type = 0;
    for (int i = 0; i < MAX_MOTIONS; i++) flush_motion(&M.motion[i]), M.motion[i].error = 0;
    C.watchdog_tripped = 0;
    C.watchdog_kick = C.now;
    return 1;
}

EXPORT short motion_result(void) { return M.last_error; }
EXPORT short simulation_library(void) { return 1; }
EXPORT const char *control_version(void) { return "cntrl32 simulated controller 10.00"; }
EXPORT short control_compatibility(unsigned short app_interface, unsigned short app_library)
{
    (void)app_library;
    return app_interface == 750 ? 0 : 2;            /* MOTION_CONTROL_COMPATIBILITY_TYPES */
}

/* ---- axes ---- */

static void apply_control(Axis *a, const REAL_AXIS_CONTROL *c)
{
    a->control = *c;
    if (c->preset_req) a->posn = a->target = c->preset_posn;
    if (c->reset_req) a->error = 0, a->error_type = 0;
}

/* channel as in axis.cfg; returns the axis id (channel + 1) */
EXPORT short register_axis(unsigned short channel, REAL_AXIS_STATUS *status, REAL_AXIS_CONTROL *control)
{
    OPEN_OR_FAIL;
    if (channel >= MAX_AXES || !M.axis[channel].configured) return fail(motionAxisChannelNotConfigured);
    M.axis[channel].registered = 1;
    if (control) apply_control(&M.axis[channel], control);
    if (status) axis_status(channel, status);
    return (short)(channel + 1);
}

EXPORT short read_axis_config(unsigned short id, REAL_AXIS_CONFIG *config)
{
    OPEN_OR_FAIL;
    int i = axis_index(id);
    if (i < 0) return fail(motionNonExistantAxisId);
    Axis *a = &M.axis[i];
    memset(config, 0, sizeof *config);
    config->name = (uint16_t)a->name;
    config->chn = (uint16_t)i;
    config->pitch = a->scale;
    config->max_vely = a->speed;
    config->pos_limit = a->max;
    config->neg_limit = a->min;
    config->datum_posn = a->datum_posn;
    config->datum_mode = (uint16_t)a->param[DATUM_MODE_PARAM];
    config->simulation = 1;
    return 1;
}

EXPORT short set_axis_control_by_id(unsigned short id, REAL_AXIS_CONTROL *control)
{
    OPEN_OR_FAIL;
    int i = axis_index(id);
    if (i < 0) return fail(motionNonExistantAxisId);
    apply_control(&M.axis[i], control);
    return 1;
}

EXPORT REAL_AXIS_STATUS get_axis_status_by_id(unsigned short id)
{
    REAL_AXIS_STATUS s;
    memset(&s, 0, sizeof s);
    machine_update();
    int i = axis_index(id);
    if (!M.open || i < 0) fail(M.open ? motionNonExistantAxisId : motionErrorOpeningDeviceDriver);
    else axis_status(i, &s);
    return s;
}

EXPORT short reset_axis(unsigned short id)
{
    OPEN_OR_FAIL;
    int i = axis_index(id);
    if (i < 0) return fail(motionNonExistantAxisId);
    M.axis[i].error = 0;
    M.axis[i].error_type = 0;
    return 1;
}

EXPORT short preset_axis(unsigned short id, double posn)
{
    OPEN_OR_FAIL;
    int i = axis_index(id);
    if (i < 0) return fail(motionNonExistantAxisId);
    M.axis[i].posn = M.axis[i].target = posn;
    return 1;
}

/* ---- motions ---- */

EXPORT short allocate_motion_id(unsigned short queue_length)
{
    OPEN_OR_FAIL;
    for (int i = 0; i < MAX_MOTIONS; i++) {
        Motion *mo = &M.motion[i];
        if (mo->used) continue;
        memset(mo, 0, sizeof *mo);
        mo->used = 1;
        mo->queue_len = queue_length < 1 ? 1 : queue_length > MAX_QUEUE ? MAX_QUEUE : queue_length;
        mo->control.model.override = 100;
        return (short)(i + 1);
    }
    return fail(motionNoFreeMotions);
}

/* The axis shown at report_index of this motion's event items. */
EXPORT short report_axis(unsigned short id, unsigned short report_index, unsigned short axisid)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    int i = axis_index(axisid);
    if (!mo) return fail(motionIllegalMotionId);
    if (i < 0 || report_index >= MAX_AXES) return fail(motionReportAxisFailure);
    mo->report[report_index] = i;
    if (mo->nreport <= report_index) mo->nreport = report_index + 1;
    return 1;
}

EXPORT short set_motion_control(unsigned short id, MOTION_CONTROL *control)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    mo->control = *control;
    return 1;
}

EXPORT short motion_ready(unsigned short id)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    return mo->count < mo->queue_len;
}

EXPORT short reset_motion(unsigned short id)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    flush_motion(mo);
    mo->error = 0;
    return 1;
}

/* Where an axis will be when the moves already queued on this motion have run. */
static double planned_position(Motion *mo, int axis)
{
    for (int k = mo->count - 1; k >= 0; k--) {
        Move *m = &mo->queue[(mo->head + k) % MAX_QUEUE];
        for (int b = 0; b < m->nblk; b++) if (m->axis[b] == axis) return m->target[b];
    }
    return M.axis[axis].posn;
}

/* Plans a move from its start positions and queues it, held while the motion's path is open. */
static short queue_move(Motion *mo, Move *m)
{
    if (mo->count >= mo->queue_len) return fail(motionQueueFull);
    if (mo->path_len && mo->held >= mo->path_len) return fail(motionQueueFull);
    int err = plan_move(m);
    if (err) return fail(err);
    for (int b = 0; b < m->nblk; b++) {
        if (m->target[b] > M.axis[m->axis[b]].max) return fail(motionSoftwareOvertravelPosLimit);
        if (m->target[b] < M.axis[m->axis[b]].min) return fail(motionSoftwareOvertravelNegLimit);
    }
    m->captures = (int)mo->capture;
    mo->queue[(mo->head + mo->count++) % MAX_QUEUE] = *m;
    if (mo->path_len) mo->held++;
    mo->error = 0;
    return 1;
}

/* Queues one move: the blocks from `blocks` up to the one whose id is 0. It is refused for an
 * unknown or faulted axis, an axis not yet datumed (except by a datum cycle), one that follows a
 * connection, a bad circle, or a target beyond the soft limits. */
EXPORT short execute_move(unsigned short id, MOVE_PARAMETER *param, MOVE_SETTINGS *settings, MOVE_BLOCK *blocks)
{
    (void)settings;                                 /* no acceleration model */
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    if ((param->probe.mode & 0xff) > 3) return fail(motionIllegalProbeMode);
    Move m;
    memset(&m, 0, sizeof m);
    m.param = *param;
    for (; m.nblk < MAX_BLOCKS && blocks[m.nblk].id; m.nblk++) {
        int i = axis_index(blocks[m.nblk].id);
        if (i < 0) return fail(motionNonExistantAxisId);
        if (M.axis[i].error) return fail(motionAxisInErrorCondition);
        if (connection_of(i) >= 0) return fail(motionConnectedAxisError);
        if (!M.axis[i].referenced && param->mode != DATUM_CYCLE) return fail(motionNoDatumCycle);
        m.blk[m.nblk] = blocks[m.nblk];
        m.axis[m.nblk] = i;
        m.start[m.nblk] = planned_position(mo, i);
    }
    if (!m.nblk) return fail(motionInvalidParameter);
    return queue_move(mo, &m);
}

EXPORT MOTION_STATUS get_motion_status(unsigned short id)
{
    MOTION_STATUS s;
    memset(&s, 0, sizeof s);
    machine_update();
    Motion *mo = M.open ? motion(id) : 0;
    if (!mo) { fail(motionIllegalMotionId); return s; }
    Move *m = mo->count ? &mo->queue[mo->head] : 0;
    s.complete = !m;
    s.active = m != 0;
    s.num_items = (uint16_t)mo->count;
    s.handle = m ? m->param.handle : mo->last_handle;
    s.distance = m ? m->length : 0;
    s.distance_out = m ? m->length - m->s : 0;
    s.error = mo->error;
    s.error_type = mo->error ? motionAxisEmergency : motionNoError;
    s.model.posn = m ? m->s : 0;
    s.model.at_target = !m;
    s.model.probe_result = mo->probe_result;
    s.probe = mo->probe;
    return s;
}

static short pop_event(EVENT_ITEM *ring, int *head, int *count, EVENT_ITEM *item)
{
    if (!*count) return 0;
    *item = ring[*head];
    *head = (*head + 1) % MAX_EVENTS;
    (*count)--;
    return 1;
}

/* The oldest event of the motion; 0 when there is none. */
EXPORT short get_motion_event(unsigned short id, EVENT_ITEM *item)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    return pop_event(mo->events, &mo->ev_head, &mo->ev_count, item);
}

/* ---- joystick (a simulated stick that stays centred) ---- */

EXPORT short configure_joystick(JOYSTICK_CONFIG *config)
{
    OPEN_OR_FAIL;
    JOYSTICK_ITEM *items[] = { &config->XPosItem, &config->YPosItem, &config->ZPosItem,
                               &config->RPosItem, &config->UPosItem, &config->VPosItem };
    for (int k = 0; k < 6; k++)
        if (items[k]->type == JOYSTICK_ITEM_AXIS_MOVEMENT && axis_index(items[k]->axis.id) < 0)
            return fail(motionNonExistantAxisId);
    M.joystick = *config;
    M.joystick_configured = 1;
    return 1;
}

EXPORT short enable_joystick(void)
{
    OPEN_OR_FAIL;
    if (!M.joystick_configured) return fail(motionNoJoystickDeviceDetected);
    M.joystick_active = 1;
    return 1;
}

EXPORT short disable_joystick(void)
{
    OPEN_OR_FAIL;
    M.joystick_active = 0;
    return 1;
}

EXPORT short joystick_active(void) { machine_update(); return (short)M.joystick_active; }

EXPORT JOYSTICK_STATUS joystick_status(void)
{
    JOYSTICK_STATUS s;
    memset(&s, 0, sizeof s);
    machine_update();
    s.Active = (uint32_t)M.joystick_active;
    s.Centred = 1;
    return s;
}

EXPORT short get_joystick_event(EVENT_ITEM *item)
{
    OPEN_OR_FAIL;
    return pop_event(M.joy_events, &M.joy_head, &M.joy_count, item);
}

/* ---- probe and digital I/O ---- */

EXPORT short set_probe_control(unsigned short id, PROBE_CONTROL *control)
{
    OPEN_OR_FAIL;
    if (id != 0) return fail(motionProbeNotInstalled);
    M.probe_control = *control;
    return 1;
}

/* One I/O system (1): inputs 0-2 are the X/Y/Z datum switches (axis at or below its datum
 * position), input 3 is the probe touching the part; outputs are plain bits. */
#define IO_OR_FAIL(sys, n) do { OPEN_OR_FAIL; if ((sys) != 1 || (n) >= NUM_IO_BITS) return fail(motionInvalidIoSystem); } while (0)

EXPORT short get_num_digital_inputs(unsigned short sys) { IO_OR_FAIL(sys, 0); return NUM_IO_BITS; }
EXPORT short get_num_digital_outputs(unsigned short sys) { IO_OR_FAIL(sys, 0); return NUM_IO_BITS; }

EXPORT short get_digital_input(unsigned short sys, unsigned short n) { IO_OR_FAIL(sys, n); return (short)input_bit(n); }

EXPORT short get_digital_output(unsigned short sys, unsigned short n) { IO_OR_FAIL(sys, n); return M.outputs[n]; }

EXPORT short set_digital_output(unsigned short sys, unsigned short n, unsigned short value)
{
    IO_OR_FAIL(sys, n);
    M.outputs[n] = value != 0;
    return 1;
}

/* Modules of 8 bits (bit 8 * module + n) and words of 32 bits over the same bits. */
static unsigned short module_bit(unsigned short module, unsigned short n)
{
    return module < NUM_IO_BITS / 8 && n < 8 ? module * 8 + n : NUM_IO_BITS;
}

EXPORT short get_digital_input_by_module(unsigned short sys, unsigned short module, unsigned short n)
{
    return get_digital_input(sys, module_bit(module, n));
}

EXPORT short get_digital_output_by_module(unsigned short sys, unsigned short module, unsigned short n)
{
    return get_digital_output(sys, module_bit(module, n));
}

EXPORT short set_digital_output_by_module(unsigned short sys, unsigned short module, unsigned short n, unsigned short value)
{
    return set_digital_output(sys, module_bit(module, n), value);
}

EXPORT uint32_t get_digital_inputw(unsigned short sys, unsigned short w)
{
    IO_OR_FAIL(sys, w ? NUM_IO_BITS : 0);
    uint32_t v = 0;
    for (int n = 0; n < NUM_IO_BITS; n++) v |= (uint32_t)input_bit(n) << n;
    return v;
}

EXPORT uint32_t get_digital_outputw(unsigned short sys, unsigned short w)
{
    IO_OR_FAIL(sys, w ? NUM_IO_BITS : 0);
    uint32_t v = 0;
    for (int n = 0; n < NUM_IO_BITS; n++) v |= (uint32_t)M.outputs[n] << n;
    return v;
}

EXPORT short set_digital_outputw(unsigned short sys, unsigned short w, int value)
{
    IO_OR_FAIL(sys, w ? NUM_IO_BITS : 0);
    for (int n = 0; n < NUM_IO_BITS; n++) M.outputs[n] = (uint16_t)(value >> n & 1);
    return 1;
}

/* I/O system 3 (VELBETOR004_ANALOG_OUTPUT): the analog outputs, values kept as set. */
#define ANALOG_OR_FAIL(sys, n) do { OPEN_OR_FAIL; if ((sys) != 3 || (n) >= NUM_ANALOG) return fail(motionInvalidIoSystem); } while (0)

EXPORT short get_num_analog_outputs(unsigned short sys) { ANALOG_OR_FAIL(sys, 0); return NUM_ANALOG; }

EXPORT short set_analog_output(unsigned short sys, unsigned short n, unsigned short value)
{
    ANALOG_OR_FAIL(sys, n);
    C.analog[n] = value;
    return 1;
}

/* ---- configuration parameters ---- */

/* The type of each parameter, as REAL_AXIS_CONFIG and SYSTEM_CONFIG hold it (i: integer, d: real). */
static const char axis_types[] = "iiiddddddddddddddddddddddddiddiddiiidiiddidddddddiddddddidddiiiddidddd"
                                 "diidiiddiii";
static const char sys_types[] = "iiiiiiiddddiiidiiiiiiddddiddii";

static double *axis_param(unsigned short id, unsigned short p)
{
    machine_update();
    int i = axis_index(id);
    if (!M.open || i < 0 || p >= MAX_AXIS_CONFIG_PARAMETERS) {
        fail(!M.open ? motionErrorOpeningDeviceDriver : i < 0 ? motionNonExistantAxisId : motionIllegalConfigParameter);
        return 0;
    }
    Axis *a = &M.axis[i];
    return p == PITCH_PARAM ? &a->scale : p == DATUM_POSN_PARAM ? &a->datum_posn : p == MAX_VELY_PARAM ? &a->speed
         : p == POS_LIMIT_PARAM ? &a->max : p == NEG_LIMIT_PARAM ? &a->min : &a->param[p];
}

EXPORT double get_axis_config_parameter(unsigned short id, unsigned short param)
{
    double *v = axis_param(id, param);
    return v ? *v : 0;
}

/* Name, channel and simulation describe the axis and stay as configured. */
EXPORT short set_axis_config_parameter(unsigned short id, unsigned short param, double value)
{
    double *v = axis_param(id, param);
    int err = !v ? M.last_error
        : param == NAME_PARAM || param == CHANNEL_PARAM || param == SIMULATION_PARAM ? motionIllegalConfigParameter
        : param == PITCH_PARAM && value <= 0 ? motionIllegalPitchConfig
        : param == MAX_VELY_PARAM && value <= 0 ? motionIllegalMaxVelyConfig : motionOk;
    if (err) return fail(err), (short)err;
    *v = value;
    return motionOk;
}

EXPORT short get_axis_config_type(unsigned short param)
{
    OPEN_OR_FAIL;
    if (param >= MAX_AXIS_CONFIG_PARAMETERS) return fail(motionIllegalConfigParameter);
    return axis_types[param] == 'd' ? CONFIG_REAL_TYPE : CONFIG_INTEGER_TYPE;
}

EXPORT double get_system_config_parameter(unsigned short param)
{
    machine_update();
    if (!M.open || param >= MAX_SYSTEM_CONFIG_PARAMETERS)
        return fail(M.open ? motionIllegalConfigParameter : motionErrorOpeningDeviceDriver);
    return M.sys[param];
}

EXPORT short set_system_config_parameter(unsigned short param, double value)
{
    machine_update();
    int err = !M.open ? motionErrorOpeningDeviceDriver : param >= MAX_SYSTEM_CONFIG_PARAMETERS ? motionIllegalConfigParameter
        : param == UPDATE_RATE_PARAM && value <= 0 ? motionUpdateRateOutOfRange : motionOk;
    if (err) return fail(err), (short)err;
    M.sys[param] = value;
    return motionOk;
}

EXPORT short get_system_config_type(unsigned short param)
{
    OPEN_OR_FAIL;
    if (param >= MAX_SYSTEM_CONFIG_PARAMETERS) return fail(motionIllegalConfigParameter);
    return sys_types[param] == 'd' ? CONFIG_REAL_TYPE : CONFIG_INTEGER_TYPE;
}

/* ---- application watchdog: not kicked within application_watchdog_timer ms, it stops the
 * controller as an error does (every axis in error, every motion stopped) until reset_control ---- */

EXPORT short enable_application_watchdog(void)
{
    OPEN_OR_FAIL;
    if (M.sys[APPLICATION_WATCHDOG_TIMER_PARAM] <= 0) return fail(motionIllegalConfigParameter);
    C.watchdog = 1;
    C.watchdog_kick = C.now;
    return 1;
}

EXPORT short disable_application_watchdog(void)
{
    OPEN_OR_FAIL;
    C.watchdog = C.watchdog_tripped = 0;
    return 1;
}

EXPORT short kick_application_watchdog(void)
{
    OPEN_OR_FAIL;
    if (C.watchdog_tripped) return fail(motionApplicationWatchdogTripped);
    C.watchdog_kick = C.now;
    return 1;
}

/* ---- servo log FIFO: a record of 16 values every Ticks servo ticks (update_rate a second) ---- */

EXPORT short configure_fifo(unsigned short index, unsigned short type, unsigned short param)
{
    OPEN_OR_FAIL;
    if (index >= 16) return fail(motionInvalidParameter);
    if (type > LOG_PERFORMANCE_PARAMETER) return fail(motionInvalidType);
    int model = type >= LOG_MODEL_POSITION && type <= LOG_MODEL_ACCELERATION;
    if (model && !motion(param)) return fail(motionIllegalMotionId);
    if (type && !model && type != LOG_PERFORMANCE_PARAMETER && axis_index(param) < 0) return fail(motionNonExistantAxisId);
    C.log_type[index] = type;
    C.log_param[index] = param;
    return 1;
}

EXPORT short enable_fifo(unsigned short mode, unsigned short ticks)
{
    OPEN_OR_FAIL;
    if (mode > LOG_DISCARD_OLD_WHEN_FULL) return fail(motionInvalidMode);
    if (!ticks) return fail(motionInvalidParameter);
    if (M.sys[UPDATE_RATE_PARAM] <= 0) return fail(motionUpdateRateOutOfRange);
    C.fifo_on = 1;
    C.fifo_mode = mode;
    C.fifo_period = ticks / M.sys[UPDATE_RATE_PARAM];
    C.fifo_next = C.now + C.fifo_period;
    return 1;
}

EXPORT short disable_fifo(void) { OPEN_OR_FAIL; C.fifo_on = 0; return 1; }
EXPORT short flush_fifo(void) { OPEN_OR_FAIL; C.fifo_count = 0; return 1; }

/* Takes the oldest records, at most num; returns how many. */
EXPORT short read_fifo_buffer(double *buffer, unsigned short num)
{
    OPEN_OR_FAIL;
    int n = num < C.fifo_count ? num : C.fifo_count;
    for (int r = 0; r < n; r++, C.fifo_head = (C.fifo_head + 1) % FIFO_RECORDS)
        memcpy(buffer + 16 * r, C.fifo[C.fifo_head], sizeof C.fifo[0]);
    C.fifo_count -= n;
    return (short)n;
}

/* ---- event items: a record of the axes' positions at each capture (see machine.c) ---- */

static EventItem *event_item(unsigned id)
{
    return id >= 1 && id <= MAX_EVENT_ITEMS && C.items[id - 1].used ? &C.items[id - 1] : 0;
}

EXPORT short allocate_event_item(void)
{
    OPEN_OR_FAIL;
    for (int k = 0; k < MAX_EVENT_ITEMS; k++)
        if (!C.items[k].used) { memset(&C.items[k], 0, sizeof C.items[k]); C.items[k].used = 1; return (short)(k + 1); }
    return fail(motionNotEnoughFreeQueueItems);
}

#define ITEM_OR_FAIL(e, id) EventItem *e; do { OPEN_OR_FAIL; if (!(e = event_item(id))) return fail(motionInvalidParameter); } while (0)

EXPORT short release_event_item(unsigned short id) { ITEM_OR_FAIL(e, id); e->used = e->count = 0; return 1; }
EXPORT short reset_event_item(unsigned short id) { ITEM_OR_FAIL(e, id); e->count = 0; return 1; }
EXPORT short enable_event_item(unsigned short id) { ITEM_OR_FAIL(e, id); e->enabled = 1; return 1; }
EXPORT short disable_event_item(unsigned short id) { ITEM_OR_FAIL(e, id); e->enabled = 0; return 1; }

EXPORT uint32_t get_event_item_data_records_free(unsigned short items)
{
    OPEN_OR_FAIL;
    if (!items || items > 16) return fail(motionInvalidParameter);
    return (uint32_t)((EVENT_POOL - event_pool_used()) / items);
}

/* Takes the item's oldest records, at most num; returns how many (the rest of buffer zeroed). */
EXPORT uint32_t get_event_item_data_buffer(unsigned short id, EVENT_ITEM_DATA *buffer, uint32_t num)
{
    ITEM_OR_FAIL(e, id);
    uint32_t n = num < (uint32_t)e->count ? num : (uint32_t)e->count;
    memset(buffer, 0, num * sizeof *buffer);
    memcpy(buffer, e->rec, n * sizeof *buffer);
    memmove(e->rec, e->rec + n, (e->count - n) * sizeof *buffer);
    e->count -= (int)n;
    return n;
}

/* ---- blended paths: the moves queued on an open path wait until close_path, then run in turn ---- */

EXPORT short create_blended_path(unsigned short id, int len)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    if (mo->path_len) return fail(motionInvalidMode);
    if (len < 1) return fail(motionInvalidParameter);
    mo->path_len = len > MAX_QUEUE ? MAX_QUEUE : len;
    return 1;
}

#define PATH_OR_FAIL(mo, id) Motion *mo; do { OPEN_OR_FAIL; if (!(mo = motion(id))) return fail(motionIllegalMotionId); \
    if (!mo->path_len) return fail(motionInvalidMode); } while (0)

/* The moves still held are dropped. */
EXPORT short delete_blended_path(unsigned short id)
{
    PATH_OR_FAIL(mo, id);
    mo->count -= mo->held;
    mo->held = mo->path_len = 0;
    return 1;
}

EXPORT short close_path(unsigned short id)
{
    PATH_OR_FAIL(mo, id);
    if (!mo->held) return fail(motionQueueEmpty);
    mo->held = mo->path_len = 0;
    return 1;
}

EXPORT short path_ready(unsigned short id)
{
    PATH_OR_FAIL(mo, id);
    return mo->held < mo->path_len && mo->count < mo->queue_len;
}

/* ---- axis connections: each tick the destinations are set from their sources (machine.c) ---- */

/* Sources and destinations are axis ids (0: unused); the destinations keep their place and
 * follow the sources' moves, or with CONNECT_PRESET_DESTINATION go to the calculated position. */
EXPORT short create_multi_axis_connection(unsigned short type, unsigned short option, unsigned short *src, unsigned short *dst, double *data)
{
    machine_update();
    Connection n = { .used = 1, .option = option };
    double sp[7] = {0}, dp[3];
    int err = !M.open ? motionErrorOpeningDeviceDriver : type != MULTI_CONNECT_LINEAR_TYPE ? motionInvalidType : motionOk, c;
    for (int k = 0; k < 5 && !err; k++) {
        n.src[k] = src[k] ? axis_index(src[k]) : -1;
        if (src[k] && n.src[k] < 0) err = motionNonExistantAxisId;
        else if (n.src[k] >= 0) sp[k] = M.axis[n.src[k]].posn;
    }
    n.src[5] = n.src[6] = -1;
    for (int j = 0; j < 3 && !err; j++) {
        n.dst[j] = dst[j] ? axis_index(dst[j]) : -1;
        if (dst[j] && n.dst[j] < 0) err = motionNonExistantAxisId;
        for (int k = 0; k < 5 && n.dst[j] >= 0; k++) if (n.src[k] == n.dst[j]) err = motionConnectedAxisError;
        if (n.dst[j] >= 0 && connection_of(n.dst[j]) >= 0) err = motionConnectedAxisError;
    }
    if (!err && n.dst[0] < 0 && n.dst[1] < 0 && n.dst[2] < 0) err = motionInvalidParameter;
    for (c = 0; !err && c < MAX_CONNECTIONS && C.conn[c].used; c++) {}
    if (!err && c == MAX_CONNECTIONS) err = motionNoFreeAxes;
    if (err) return fail(err), (short)err;
    memcpy(n.data, data, (15 + 3 * !!(option & CONNECT_USING_OFFSET) + 3 * !!(option & CONNECT_USING_LIMITS)) * sizeof *data);
    connect_calc(type, option, sp, dp, n.data);
    for (int j = 0; j < 3; j++)
        if (n.dst[j] >= 0 && !(option & CONNECT_PRESET_DESTINATION)) n.offset[j] = M.axis[n.dst[j]].posn - dp[j];
    C.conn[c] = n;
    return motionOk;
}

/* The destination positions for the source positions given. */
EXPORT short calculate_multi_axis_connection(unsigned short type, unsigned short option, double *src, double *dst, double *data)
{
    int err = connect_calc(type, option, src, dst, data);
    return err ? fail(err), (short)err : motionOk;
}

/* id: a destination axis of the connection. */
EXPORT short delete_axis_connection(unsigned short id)
{
    OPEN_OR_FAIL;
    int i = axis_index(id), c = i < 0 ? -1 : connection_of(i);
    if (c < 0) return fail(i < 0 ? motionNonExistantAxisId : motionInvalidParameter);
    for (int j = 0; j < 3; j++) if (C.conn[c].dst[j] >= 0) M.axis[C.conn[c].dst[j]].vely = 0;
    C.conn[c].used = 0;
    return 1;
}

/* A virtual axis (TYPE_PARAM with VIRTUAL_AXIS_FLAG) not in a connection stops being registered. */
EXPORT short delete_virtual_axis(unsigned short id)
{
    OPEN_OR_FAIL;
    int i = axis_index(id);
    if (i < 0) return fail(motionNonExistantAxisId);
    if (!((int)M.axis[i].param[TYPE_PARAM] & VIRTUAL_AXIS_FLAG)) return fail(motionInvalidAxisId);
    for (int c = 0; c < MAX_CONNECTIONS; c++)
        for (int k = 0; k < 7; k++)
            if (C.conn[c].used && (C.conn[c].src[k] == i || (k < 3 && C.conn[c].dst[k] == i))) return fail(motionConnectedAxisError);
    M.axis[i].registered = 0;
    return 1;
}

/* ---- joystick map, actions, signal generator, motion capture, control memory ---- */

/* The map sends the stick's deflections to the configured axes (the stand-in's stick stays centred). */
EXPORT short enable_joystick_map(void)
{
    OPEN_OR_FAIL;
    if (!M.joystick_configured) return fail(motionNoJoystickDeviceDetected);
    C.joystick_map = 1;
    return 1;
}

EXPORT short disable_joystick_map(void) { OPEN_OR_FAIL; C.joystick_map = 0; return 1; }

/* Action n (1-10) watches digital input n-1; it starts disabled. */
#define ACTION_OR_FAIL(id) do { OPEN_OR_FAIL; if ((id) < 1 || (id) > NUM_ACTIONS) return fail(motionInvalidActionId); } while (0)

EXPORT short get_action_disable(unsigned short id) { ACTION_OR_FAIL(id); return (short)C.action_disable[id - 1]; }
EXPORT short get_action_state(unsigned short id) { ACTION_OR_FAIL(id); return (short)C.action_state[id - 1]; }

EXPORT short set_action_disable(unsigned short id, unsigned short disable)
{
    ACTION_OR_FAIL(id);
    C.action_disable[id - 1] = disable != 0;
    return 1;
}

/* It drives the analog outputs (a square wave, machine.c). */
EXPORT short enable_signal_generator(void) { OPEN_OR_FAIL; C.signal_generator = 1; return 1; }
EXPORT short disable_signal_generator(void) { OPEN_OR_FAIL; C.signal_generator = 0; return 1; }

/* capture: camera captures taken along each move the motion queues from now on (1-25, the
 * captures a CAM_MOTION_EVENT_ITEM holds); each is a capture for the event items. It needs the
 * cam motion open; close_cam_motion turns it off. */
EXPORT short enable_motion_capture(unsigned short id, uint32_t capture)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    if (!C.cam_open) return fail(motionCamMotionError);
    if (capture < 1 || capture > 25) return fail(motionInvalidParameter);
    mo->capture = capture;
    return 1;
}

EXPORT short disable_motion_capture(unsigned short id)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    mo->capture = 0;
    return 1;
}

/* An address in the controller's 64 KB of control memory, 8-byte aligned. */
EXPORT uint32_t alloc_control_ptr(unsigned short bytes)
{
    OPEN_OR_FAIL;
    if (!bytes) return fail(motionInvalidParameter);
    if (C.control_mem + bytes > CONTROL_MEMORY) return fail(motionNotAbleToAllocDosMemory);
    uint32_t p = C.control_mem;
    C.control_mem += (bytes + 7u) & ~7u;
    return p;
}

/* ---- cam motion: the camera's focus along one axis ---- */

EXPORT short open_cam_motion(void) { OPEN_OR_FAIL; C.cam_open = 1; return 1; }
EXPORT void close_cam_motion(void) { machine_update(); C.cam_open = 0; for (int k = 0; k < MAX_MOTIONS; k++) M.motion[k].capture = 0; }

/* A sweep of the axis over distance (negative way if neg_dir) at measure_speed. The focus measure
 * at p is 1 / (1 + (p - best)^2) (mm), best being the part's face on that axis (part_max of
 * X/Y/Z) while the other axes stand over the part (elsewhere nothing is in focus: 0); a sweep
 * from above the face stops there, not running into the part. The sweep captures the position
 * of its best focus in the axis's probe_posn. find: back to it at traverse_speed if its measure
 * reaches threshold, else motionCamMotionError. The motion's event at the end has result
 * CAM_MOTION_EVENT. */
static short focus(unsigned short id, unsigned short handle, unsigned short axisid, double traverse, double measure,
                   double distance, unsigned short neg_dir, double threshold, int find)
{
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    static const char XYZ[] = "XYZ";
    int i = axis_index(axisid);
    const char *xyz = i < 0 || !M.axis[i].name ? 0 : strchr(XYZ, M.axis[i].name);
    int f = xyz ? (int)(xyz - XYZ) : -1;                 /* the axis is X, Y or Z (0-2) */
    if (!mo) return fail(motionIllegalMotionId);
    if (!C.cam_open) return fail(motionCamMotionError);
    if (i < 0) return fail(motionNonExistantAxisId);
    if (!M.axis[i].referenced) return fail(motionNoDatumCycle);
    if (distance <= 0 || measure <= 0 || (find && traverse <= 0)) return fail(motionInvalidParameter);
    Move m;
    memset(&m, 0, sizeof m);
    m.param.mode = MOVE_TO_TARGET;
    m.param.type = LINEAR_MOVE_TYPE;
    m.param.handle = handle;
    m.param.max_speed = measure;
    m.nblk = 1;
    m.axis[0] = i;
    m.blk[0].id = axisid;
    m.blk[0].transform = TRANSFORM_LINEAR;
    m.start[0] = planned_position(mo, i);
    m.blk[0].target = m.start[0] + (neg_dir ? -distance : distance);
    double q[3];                                         /* the other axes over the part: its face in focus */
    for (int k = 0; k < 3; k++) q[k] = xyz_axis(k) < 0 ? 0 : planned_position(mo, xyz_axis(k));
    if (f >= 0) q[f] = (M.part_min[f] + M.part_max[f]) / 2;
    double face = f >= 0 && in_part(q, 0) ? M.part_max[f] : INFINITY;
    if (m.start[0] >= face) m.blk[0].target = fmax(m.blk[0].target, face);
    double lo = fmin(m.start[0], m.blk[0].target), hi = fmax(m.start[0], m.blk[0].target);
    m.focus_posn = fmax(lo, fmin(hi, face));
    int found = 1 / (1 + pow(m.focus_posn - face, 2)) >= threshold;
    m.cam = !find ? CAM_RESULT : found ? CAM_SWEEP : CAM_FAILED;
    if (find && found && mo->count + 2 > mo->queue_len) return fail(motionQueueFull);
    short queued = queue_move(mo, &m);
    if (!queued || m.cam != CAM_SWEEP) return queued;
    m.start[0] = m.blk[0].target;
    m.blk[0].target = m.focus_posn;
    m.param.max_speed = traverse;
    m.cam = CAM_RESULT;
    return queue_move(mo, &m);
}

EXPORT short find_focus(unsigned short id, unsigned short handle, unsigned short axisid, double traverse_speed,
                        double measure_speed, double distance, unsigned short neg_dir, double threshold)
{
    return focus(id, handle, axisid, traverse_speed, measure_speed, distance, neg_dir, threshold, 1);
}

EXPORT short focus_measure(unsigned short id, unsigned short handle, unsigned short axisid, double traverse_speed,
                           double measure_speed, double distance, unsigned short neg_dir)
{
    return focus(id, handle, axisid, traverse_speed, measure_speed, distance, neg_dir, 0, 0);
}
