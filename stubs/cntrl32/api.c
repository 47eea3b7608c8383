/* Stand-in for the motion controller's cntrl32.dll: the exported entry points, as
 * Velbetor.Cntrl (004) declares them. Calls return non-zero on success and 0 on failure, the
 * reason then coming from motion_result(); ids are 1-based (0 = failure). Every call first
 * brings the simulated machine (machine.c) up to the present time. */
#include "cntrl32.h"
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
    config->datum_mode = (uint16_t)a->datum_mode;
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

/* Queues one move: the blocks from `blocks` up to the one whose id is 0. It is refused for an
 * unknown or faulted axis, an axis not yet datumed (except by a datum cycle), a bad circle,
 * or a target beyond the soft limits. */
EXPORT short execute_move(unsigned short id, MOVE_PARAMETER *param, MOVE_SETTINGS *settings, MOVE_BLOCK *blocks)
{
    (void)settings;                                 /* no acceleration model */
    OPEN_OR_FAIL;
    Motion *mo = motion(id);
    if (!mo) return fail(motionIllegalMotionId);
    if (mo->count >= mo->queue_len) return fail(motionQueueFull);
    if ((param->probe.mode & 0xff) > 3) return fail(motionIllegalProbeMode);
    Move m;
    memset(&m, 0, sizeof m);
    m.param = *param;
    for (; m.nblk < MAX_BLOCKS && blocks[m.nblk].id; m.nblk++) {
        int i = axis_index(blocks[m.nblk].id);
        if (i < 0) return fail(motionNonExistantAxisId);
        if (M.axis[i].error) return fail(motionAxisInErrorCondition);
        if (!M.axis[i].referenced && param->mode != DATUM_CYCLE) return fail(motionNoDatumCycle);
        m.blk[m.nblk] = blocks[m.nblk];
        m.axis[m.nblk] = i;
        m.start[m.nblk] = planned_position(mo, i);
    }
    if (!m.nblk) return fail(motionInvalidParameter);
    int err = plan_move(&m);
    if (err) return fail(err);
    for (int b = 0; b < m.nblk; b++) {
        if (m.target[b] > M.axis[m.axis[b]].max) return fail(motionSoftwareOvertravelPosLimit);
        if (m.target[b] < M.axis[m.axis[b]].min) return fail(motionSoftwareOvertravelNegLimit);
    }
    mo->queue[(mo->head + mo->count++) % MAX_QUEUE] = m;
    mo->error = 0;
    return 1;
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

EXPORT short get_digital_input(unsigned short sys, unsigned short n)
{
    IO_OR_FAIL(sys, n);
    if (n < 3) return M.axis[n].configured && M.axis[n].posn <= M.axis[n].datum_posn + 1e-6;
    return n == 3 ? (short)probe_touching() : 0;
}

EXPORT short get_digital_output(unsigned short sys, unsigned short n) { IO_OR_FAIL(sys, n); return M.outputs[n]; }

EXPORT short set_digital_output(unsigned short sys, unsigned short n, unsigned short value)
{
    IO_OR_FAIL(sys, n);
    M.outputs[n] = value != 0;
    return 1;
}
