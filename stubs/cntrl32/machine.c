/* Stand-in for the motion controller's cntrl32.dll: the simulated machine.
 * Axes configured in axis.cfg move toward their targets at the commanded speed (constant
 * speed, no acceleration), in simulated time that advances on every library call
 * (CNTRL32_TIME_SCALE speeds it up, e.g. for tests). Moves run one after another from each
 * motion's queue: datum cycles, linear moves, 2-D circles (with further linear axes: helices)
 * and 3-D circles. The probe tip is the X/Y/Z position; the part is a block from system.cfg.
 * Touching it ends a point-probe move (probe seen), stops a protect move, or, with the probe
 * disabled, stalls the axes (axis error). Soft limits (min/max) stop an axis with an error.
 * Each 1 ms tick also runs the controller's other services (Controller C): axis connections
 * (destinations follow their sources), the servo log FIFO, the application watchdog and the
 * actions (action n watches digital input n-1 and, unless disabled, stops the controller when it
 * comes on). Event items take a data record (the registered axes' positions) at each capture:
 * a probe trigger, or a camera capture along a move of a motion with motion capture on. */
#include "cntrl32.h"
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

Machine M;
Controller C;

short fail(int code) { M.last_error = (int16_t)code; return 0; }

/* ---- configuration files ---- */

static void set_axis_key(Axis *a, const char *key, double v)
{
    if (!strcmp(key, "scale")) a->scale = v;
    else if (!strcmp(key, "min")) a->min = v;
    else if (!strcmp(key, "max")) a->max = v;
    else if (!strcmp(key, "speed")) a->speed = v;
    else if (!strcmp(key, "datum_mode")) a->param[DATUM_MODE_PARAM] = v;
    else if (!strcmp(key, "type")) a->param[TYPE_PARAM] = v;
    else if (!strcmp(key, "datum_posn")) a->datum_posn = v;
    else if (!strcmp(key, "position")) a->power_on_posn = v;
}

static const char *sys_keys[MAX_SYSTEM_CONFIG_PARAMETERS] = {
    "update_rate", "auto_update", "probe_validate_timer", "watchdog_timer", "drive_disable_timer",
    "digital_io_board_type", "digital_io_base_address", "probe_overshoot_distance",
    "probe_clearance_distance", "probe_joystick_protect_distance", "probe_joystick_protect_feed",
    "estop_input", "simulation_library", "application_watchdog_timer", "posn_calc_tolerance",
    "supply_on_input", "estop_chain_ok_input", "no_machine_fault_input", "machine_on_input",
    "supply_on_any_input", "estop_chain_ok_enable_input", "scanning_min_deflection",
    "scanning_min_reverse_dist", "scanning_load", "scanning_touch_detect_time",
    "scanning_max_surface_points", "scanning_surface_point_distance",
    "probe_reseat_overtravel_distance", "probe_reseat_tries", "probe_reseat_time" };

/* axis.cfg: "X.channel = 0", "X.speed = 50" ...; system.cfg: "key = value", where
 * part_min / part_max give the corners of the simulated part as "x y z", and the keys above
 * the system parameters (update_rate in servo ticks a second, application_watchdog_timer in ms). */
int load_config(const char *path, int axis_file)
{
    char name[1024], line[256], key[64];
    snprintf(name, sizeof name, "%s", path);
    for (char *c = name; *c; c++) if (*c == '\\') *c = '/';   /* Windows path from the caller */
    FILE *f = fopen(name, "r");
    if (!f) return motionConfigFileNotOpened;
    if (axis_file) memset(M.axis, 0, sizeof M.axis);
    else memset(M.sys, 0, sizeof M.sys);
    char axis_name[MAX_AXES] = {0};
    int pending[MAX_AXES] = {0};
    double values[MAX_AXES][12]; char keys[MAX_AXES][12][16]; int nkeys[MAX_AXES] = {0};
    while (fgets(line, sizeof line, f)) {
        char *eq = strchr(line, '=');
        if (line[0] == ';' || !eq) continue;
        *eq = 0;
        if (sscanf(line, " %63s", key) != 1) continue;
        if (!axis_file) {
            double v[3];
            int n = sscanf(eq + 1, "%lf %lf %lf", &v[0], &v[1], &v[2]);
            if (n == 3 && !strcmp(key, "part_min")) memcpy(M.part_min, v, sizeof v), M.has_part |= 1;
            if (n == 3 && !strcmp(key, "part_max")) memcpy(M.part_max, v, sizeof v), M.has_part |= 2;
            for (int k = 0; k < MAX_SYSTEM_CONFIG_PARAMETERS; k++) if (n > 0 && !strcmp(key, sys_keys[k])) M.sys[k] = v[0];
            continue;
        }
        char *dot = strchr(key, '.');
        if (!dot) continue;
        *dot = 0;
        double v = atof(eq + 1);
        /* keys may come before the channel line: keep them per axis letter until then */
        int slot = -1;
        for (int i = 0; i < MAX_AXES; i++)
            if (axis_name[i] == key[0] || !axis_name[i]) { axis_name[i] = key[0]; slot = i; break; }
        if (slot < 0) continue;
        if (!strcmp(dot + 1, "channel")) pending[slot] = (int)v + 1;
        else if (nkeys[slot] < 12) {
            snprintf(keys[slot][nkeys[slot]], 16, "%s", dot + 1);
            values[slot][nkeys[slot]++] = v;
        }
    }
    fclose(f);
    if (!axis_file) { M.system_cfg_loaded = 1; return motionOk; }
    for (int i = 0; i < MAX_AXES; i++) {
        int chn = pending[i] - 1;
        if (chn < 0 || chn >= MAX_AXES) continue;
        Axis *a = &M.axis[chn];
        a->configured = 1;
        a->name = axis_name[i];
        a->param[NAME_PARAM] = a->name;
        a->param[CHANNEL_PARAM] = chn;
        a->param[SIMULATION_PARAM] = 1;
        for (int k = 0; k < nkeys[i]; k++) set_axis_key(a, keys[i][k], values[i][k]);
    }
    M.axis_cfg_loaded = 1;
    return motionOk;
}

/* open_control: the machine is switched on, unreferenced, at its power-on position */
void machine_power_on(void)
{
    for (int i = 0; i < MAX_AXES; i++) {
        Axis *a = &M.axis[i];
        a->registered = a->referenced = a->referencing = 0;
        a->error = 0; a->error_type = 0;
        a->posn = a->target = a->power_on_posn; a->vely = a->probe_posn = 0;
        memset(&a->control, 0, sizeof a->control);
    }
    memset(M.motion, 0, sizeof M.motion);
    memset(&M.probe_control, 0, sizeof M.probe_control);      /* probe enabled */
    memset(M.outputs, 0, sizeof M.outputs);
    M.joystick_configured = M.joystick_active = 0;
    M.joy_count = 0;
    memset(&C, 0, sizeof C);
    C.control_mem = 8;                  /* its first bytes are the controller's own: 0 is no address */
    for (int k = 0; k < NUM_ACTIONS; k++) C.action_disable[k] = 1, C.action_state[k] = input_bit(k);
    const char *scale = getenv("CNTRL32_TIME_SCALE");
    M.time_scale = scale && atof(scale) > 0 ? atof(scale) : 1;
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    M.last_time = ts.tv_sec + ts.tv_nsec * 1e-9;
}

int axis_index(unsigned id)
{
    return id >= 1 && id <= MAX_AXES && M.axis[id - 1].registered ? (int)id - 1 : -1;
}

void axis_status(int i, REAL_AXIS_STATUS *s)
{
    Axis *a = &M.axis[i];
    memset(s, 0, sizeof *s);
    s->actual_posn = s->model_posn = s->control_posn = a->posn;
    s->target_posn = a->target;
    s->actual_vely = s->model_vely = s->filter_vely = a->vely;
    s->probe_posn = a->probe_posn;
    s->at_target = a->vely == 0 && fabs(a->posn - a->target) < 1e-6;
    s->move_pos = a->vely > 0; s->move_neg = a->vely < 0;
    s->referenced = a->referenced; s->referencing = a->referencing;
    s->error = a->error; s->error_type = a->error_type;
    s->servo_enable_ack = a->control.servo_enable_req;
    s->close_loop_ack = a->control.close_loop_req;
    s->id = (uint16_t)(i + 1);
}

/* ---- events ---- */

static void push_event(EVENT_ITEM *ring, int *head, int *count, int nreport, const int *report,
                       int type, int result, int error, uint16_t handle)
{
    EVENT_ITEM *e = &ring[(*head + *count) % MAX_EVENTS];
    if (*count < MAX_EVENTS) (*count)++; else *head = (*head + 1) % MAX_EVENTS;  /* drop oldest */
    memset(e, 0, sizeof *e);
    e->type = type; e->result = result; e->error = (int16_t)error; e->handle = handle;
    e->error_type = error ? motionAxisEmergency : motionNoError;
    for (int r = 0; r < nreport && r < MAX_AXES; r++) {
        Axis *a = &M.axis[report[r]];
        AXIS_EVENT_STATUS *x = &e->axis[r];
        x->actual_posn = x->model_posn = a->posn;
        x->target_posn = a->target; x->probe_posn = a->probe_posn; x->filter_vely = a->vely;
        x->error = a->error; x->error_type = a->error_type; x->id = (uint16_t)(report[r] + 1);
    }
}

static void motion_event(Motion *mo, int type, int result, int error, uint16_t handle)
{
    push_event(mo->events, &mo->ev_head, &mo->ev_count, mo->nreport, mo->report, type, result, error, handle);
}

static void set_axis_error(int i, int code)
{
    M.axis[i].error = (int16_t)code;
    M.axis[i].error_type = motionAxisEmergency;
    M.axis[i].vely = 0;
    M.axis[i].target = M.axis[i].posn;
}

/* An error event; it also reaches the joystick's event queue while the joystick is active. */
static void error_event(Motion *mo, int code, uint16_t handle)
{
    mo->error = (int16_t)code;
    motion_event(mo, ERROR_EVENT, 0, code, handle);
    if (M.joystick_active) {
        int all[MAX_AXES], n = 0;
        for (int k = 0; k < MAX_AXES; k++) if (M.axis[k].registered) all[n++] = k;
        push_event(M.joy_events, &M.joy_head, &M.joy_count, n, all, ERROR_EVENT, 0, code, 0);
    }
}

void flush_motion(Motion *mo)
{
    for (int k = 0; k < mo->count; k++) {
        Move *m = &mo->queue[(mo->head + k) % MAX_QUEUE];
        for (int b = 0; b < m->nblk; b++) {
            Axis *a = &M.axis[m->axis[b]];
            a->vely = 0; a->target = a->posn; a->referencing = 0;
        }
    }
    mo->count = 0;
    mo->held = 0;
}

void machine_stop(int code)
{
    for (int i = 0; i < MAX_AXES; i++) if (M.axis[i].registered) set_axis_error(i, code);
    for (int k = 0; k < MAX_MOTIONS; k++) {
        Motion *mo = &M.motion[k];
        if (!mo->used) continue;
        error_event(mo, code, mo->count ? mo->queue[mo->head].param.handle : mo->last_handle);
        flush_motion(mo);
    }
}

/* ---- move geometry ---- */

static double dot3(const double *a, const double *b) { return a[0]*b[0] + a[1]*b[1] + a[2]*b[2]; }
static double len3(const double *a) { return sqrt(dot3(a, a)); }
static void cross3(const double *a, const double *b, double *c)
{
    c[0] = a[1]*b[2] - a[2]*b[1]; c[1] = a[2]*b[0] - a[0]*b[2]; c[2] = a[0]*b[1] - a[1]*b[0];
}

/* Position of every block's axis at fraction u of the move. Circles: the angle runs over the
 * sweep while the radius goes from the start radius to the target radius (equal radii give a
 * true arc; a start at the centre gives a spiral out to the target). */
static void move_point(const Move *m, double u, double *p)
{
    for (int b = 0; b < m->nblk; b++) p[b] = m->start[b] + u * (m->target[b] - m->start[b]);
    if (!m->ncirc) return;
    double r = m->r0 + u * (m->r1 - m->r0), ang = u * m->sweep;
    for (int k = 0; k < m->ncirc; k++)
        p[m->circ[k]] = m->centre[k] + r * (cos(ang) * m->e1[k] + sin(ang) * m->e2[k]);
}

/* The circle of a 2-D (two circular blocks, the first as abscissa) or 3-D move (three). */
static int plan_circle(Move *m, int want)
{
    double a[3] = {0}, t[3] = {0}, n[3], ang;
    for (int b = 0; b < m->nblk; b++)
        if (m->blk[b].transform == TRANSFORM_CIRCULAR && m->ncirc < 3) m->circ[m->ncirc++] = b;
    if (m->ncirc != want) return motionCircleGeometryError;
    for (int k = 0; k < want; k++) {
        m->centre[k] = m->blk[m->circ[k]].centre;
        a[k] = m->start[m->circ[k]] - m->centre[k];
        t[k] = m->target[m->circ[k]] - m->centre[k];
    }
    m->r0 = len3(a); m->r1 = len3(t);
    if (m->r1 < 1e-9) return motionCircleGeometryError;
    int attrib = m->param.type_attrib;
    if (want == 2) {
        const double *ref = m->r0 > 1e-9 ? a : t;
        m->e1[0] = ref[0] / len3(ref); m->e1[1] = ref[1] / len3(ref);
        m->e2[0] = -m->e1[1]; m->e2[1] = m->e1[0];
        ang = atan2(dot3(t, m->e2), dot3(t, m->e1));          /* -pi..pi, 0: back at the start */
        if (attrib == CIRCLE_CW) m->sweep = ang < -1e-9 ? ang : ang - 2 * M_PI;
        else if (attrib == CIRCLE_CCW) m->sweep = ang > 1e-9 ? ang : ang + 2 * M_PI;
        else if (attrib == CIRCLE_LONGEST_PATH) m->sweep = ang >= 0 ? ang - 2 * M_PI : ang + 2 * M_PI;
        else m->sweep = fabs(ang) > 1e-9 ? ang : 2 * M_PI;
        return motionOk;
    }
    /* 3-D: the plane through start, target and centre; a half or whole turn has no plane */
    cross3(a, t, n);
    if (m->r0 < 1e-9 || len3(n) < 1e-9 * m->r0 * m->r1) return motionInvalid180Arc;
    for (int k = 0; k < 3; k++) m->e1[k] = a[k] / m->r0;
    cross3(n, a, m->e2);
    double l = len3(m->e2);
    for (int k = 0; k < 3; k++) m->e2[k] /= l;
    ang = atan2(dot3(t, m->e2), dot3(t, m->e1));              /* 0..pi */
    m->sweep = attrib == CIRCLE_LONGEST_PATH ? ang - 2 * M_PI : ang;
    return motionOk;
}

/* Fixes a move's path from its start positions: targets, circle, length and path speed (the
 * commanded max_speed, or the slowest axis's speed if 0, kept within every axis's speed). */
int plan_move(Move *m)
{
    const MOVE_PARAMETER *p = &m->param;
    m->ncirc = 0;
    for (int b = 0; b < m->nblk; b++)
        m->target[b] = p->mode == DATUM_CYCLE ? M.axis[m->axis[b]].datum_posn : m->blk[b].target;
    if (p->mode != DATUM_CYCLE && p->mode != MOVE_TO_TARGET) return motionInvalidMode;
    if (p->mode != DATUM_CYCLE && (p->type == CIRCULAR_MOVE_2D_TYPE || p->type == CIRCULAR_MOVE_3D_TYPE)) {
        int err = plan_circle(m, p->type == CIRCULAR_MOVE_2D_TYPE ? 2 : 3);
        if (err) return err;
    } else if (p->mode != DATUM_CYCLE && p->type != ARBITRARY_MOVE_TYPE && p->type != LINEAR_MOVE_TYPE)
        return motionInvalidType;

    enum { N = 256 };
    double prev[MAX_BLOCKS], cur[MAX_BLOCKS], travel[MAX_BLOCKS] = {0};
    m->length = 0;
    move_point(m, 0, prev);
    for (int i = 1; i <= N; i++) {
        move_point(m, (double)i / N, cur);
        double d = 0;
        for (int b = 0; b < m->nblk; b++) {
            d += (cur[b] - prev[b]) * (cur[b] - prev[b]);
            travel[b] = fmax(travel[b], fabs(cur[b] - prev[b]));   /* largest step per axis */
        }
        m->length += sqrt(d);
        memcpy(prev, cur, sizeof cur);
    }
    double slowest = 1e9;
    for (int b = 0; b < m->nblk; b++) slowest = fmin(slowest, M.axis[m->axis[b]].speed);
    m->speed = p->max_speed > 0 && p->mode != DATUM_CYCLE ? p->max_speed : slowest;
    for (int b = 0; b < m->nblk; b++)                            /* axis speed = path speed * share */
        if (travel[b] > 0 && m->length > 0)
            m->speed = fmin(m->speed, M.axis[m->axis[b]].speed * (m->length / N) / travel[b]);
    return motionOk;
}

/* ---- the probe and the part ---- */

int xyz_axis(int k)                          /* index of the axis named X, Y or Z, or -1 */
{
    for (int i = 0; i < MAX_AXES; i++) if (M.axis[i].configured && M.axis[i].name == "XYZ"[k]) return i;
    return -1;
}

/* The probe tip if the move's axes stood at p and the others where they are. */
static void tip_at(const Move *m, const double *p, double *q)
{
    for (int k = 0; k < 3; k++) {
        int i = xyz_axis(k);
        q[k] = i < 0 ? 0 : M.axis[i].posn;
        for (int b = 0; m && b < m->nblk; b++) if (m->axis[b] == i) q[k] = p[b];
    }
}

int in_part(const double *q, double grow)
{
    if (M.has_part != 3) return 0;
    for (int k = 0; k < 3; k++) if (q[k] <= M.part_min[k] - grow || q[k] >= M.part_max[k] + grow) return 0;
    return 1;
}

int probe_touching(void) { double q[3]; tip_at(0, 0, q); return in_part(q, 0.01); }

/* ---- running the queue ---- */

static void set_axes(Move *m, const double *p, double dt)
{
    for (int b = 0; b < m->nblk; b++) {
        Axis *a = &M.axis[m->axis[b]];
        a->vely = dt > 0 ? (p[b] - a->posn) / dt : 0;
        a->posn = p[b];
    }
}

static void pop_move(Motion *mo, Move *m)
{
    for (int b = 0; b < m->nblk; b++) M.axis[m->axis[b]].vely = 0;
    mo->last_handle = m->param.handle;
    mo->head = (mo->head + 1) % MAX_QUEUE;
    mo->count--;
}

/* Ends the move at fraction u, first going back along the path when a retract is asked. */
static void retract(Move *m, double u, int asked)
{
    double p[MAX_BLOCKS], back = m->param.probe.point.backoff_distance > 0 ? m->param.probe.point.backoff_distance : 1.0;
    if (asked && m->length > 0) u = fmax(0, u - back / m->length);
    move_point(m, u, p);
    set_axes(m, p, 0);
}

/* The tip met the part at fraction u of the current move. */
static void contact(Motion *mo, Move *m, double u)
{
    double p[MAX_BLOCKS], q[3];
    uint16_t h = m->param.handle;
    int mode = m->param.probe.mode & 3;
    move_point(m, u, p);
    set_axes(m, p, 0);
    tip_at(m, p, q);
    for (int k = 0; k < 3; k++) {                        /* latched at the scale's resolution */
        Axis *a = xyz_axis(k) >= 0 ? &M.axis[xyz_axis(k)] : 0;
        if (a) a->probe_posn = a->scale > 0 ? round(q[k] / a->scale) * a->scale : q[k];
    }
    if (!M.probe_control.disable) capture();             /* the probe triggers */
    if (M.probe_control.disable) {                       /* no probe: the machine runs into the part */
        for (int b = 0; b < m->nblk; b++) set_axis_error(m->axis[b], motionServoErrorStall);
        error_event(mo, motionServoErrorStall, h);
        flush_motion(mo);
    } else if (mode == PROBE_POINT) {                    /* the point is measured, the queue goes on */
        mo->probe_result = PROBE_COMPLETED;
        mo->probe.point_valid_count++;
        retract(m, u, m->param.probe.point.attrib & PROBE_POINT_RETRACT);
        motion_event(mo, RESULT_EVENT, PROBE_OCCURRED_EVENT, 0, h);
        pop_move(mo, m);
    } else if (mode == PROBE_PROTECT) {                  /* protection stops the motion */
        mo->probe_result = PROBE_PROTECTION_INVOKED;
        mo->probe.protect_execute_count++;
        retract(m, u, m->param.probe.protect.attrib & PROBE_PROTECT_RETRACT_WHILE_PROBE);
        motion_event(mo, RESULT_EVENT, EVENT_PROBE_PROTECTION, 0, h);
        mo->error = motionProbeProtection;
        pop_move(mo, m);
        flush_motion(mo);
    } else {                                             /* a trigger no move asked for */
        error_event(mo, motionProbeProtection, h);
        flush_motion(mo);
    }
}

static void finish(Motion *mo, Move *m)
{
    int point = (m->param.probe.mode & 3) == PROBE_POINT && m->param.mode != DATUM_CYCLE;
    uint16_t h = m->param.handle;
    for (int b = 0; b < m->nblk; b++) {
        Axis *a = &M.axis[m->axis[b]];
        a->vely = 0;
        if (m->param.mode == DATUM_CYCLE) a->referenced = 1, a->referencing = 0;
    }
    pop_move(mo, m);
    if (m->cam) M.axis[m->axis[0]].probe_posn = m->focus_posn;   /* the position captured */
    if (m->cam == CAM_FAILED) { error_event(mo, motionCamMotionError, h); flush_motion(mo); return; }
    if (m->cam) { if (m->cam == CAM_RESULT) motion_event(mo, RESULT_EVENT, CAM_MOTION_EVENT, 0, h); return; }
    if (!point) { motion_event(mo, RESULT_EVENT, MOVE_COMPLETED_EVENT, 0, h); return; }
    mo->probe_result = PROBE_NOT_TRIGGERED;                 /* a point move that met nothing */
    if (m->param.probe.point.attrib & PROBE_POINT_INHIBIT_NO_PROBE_ERROR) {
        motion_event(mo, RESULT_EVENT, EVENT_NO_PROBE, 0, h);
    } else {
        motion_event(mo, RESULT_EVENT, NO_PROBE_OCCURRED_EVENT, motionProbeNotTriggered, h);
        mo->error = motionProbeNotTriggered;
        flush_motion(mo);
    }
}

static void step_motion(Motion *mo, double dt)
{
    if (mo->count <= mo->held) return;                   /* none, or only moves of an open path */
    Move *m = &mo->queue[mo->head];
    if (mo->control.hold || mo->control.model.feedhold) {
        for (int b = 0; b < m->nblk; b++) M.axis[m->axis[b]].vely = 0;
        return;
    }
    if (!m->running) {                                   /* starts from where the axes are now */
        for (int b = 0; b < m->nblk; b++) m->start[b] = M.axis[m->axis[b]].posn;
        int err = plan_move(m);
        if (err) {
            error_event(mo, err, m->param.handle);
            flush_motion(mo);
            return;
        }
        m->running = 1;
        m->s = 0;
        for (int b = 0; b < m->nblk; b++) {
            M.axis[m->axis[b]].target = m->target[b];
            M.axis[m->axis[b]].referencing = m->param.mode == DATUM_CYCLE;
        }
    }
    double v = m->speed * mo->control.model.override / 100.0;
    if (mo->control.model.speed_limit_enable) v = fmin(v, mo->control.model.speed_limit);
    double s1 = fmin(m->s + v * dt, m->length);
    double u0 = m->length > 0 ? m->s / m->length : 0, u1 = m->length > 0 ? s1 / m->length : 1;
    double p[MAX_BLOCKS], q[3];
    move_point(m, u1, p);
    for (int b = 0; b < m->nblk; b++) {                  /* soft limits */
        Axis *a = &M.axis[m->axis[b]];
        if (p[b] > a->max || p[b] < a->min) {
            for (int k = 0; k < m->nblk; k++) M.axis[m->axis[k]].vely = 0;
            int code = p[b] > a->max ? motionSoftwareOvertravelPosLimit : motionSoftwareOvertravelNegLimit;
            set_axis_error(m->axis[b], code);
            error_event(mo, code, m->param.handle);
            flush_motion(mo);
            return;
        }
    }
    tip_at(m, p, q);
    if (in_part(q, 0)) {                                 /* find where the tip met the surface */
        double lo = u0, hi = u1, mid[MAX_BLOCKS];
        for (int i = 0; i < 30; i++) {
            double u = (lo + hi) / 2;
            move_point(m, u, mid);
            tip_at(m, mid, q);
            if (in_part(q, 0)) hi = u; else lo = u;
        }
        contact(mo, m, lo);
        return;
    }
    set_axes(m, p, dt);
    m->s = s1;
    while (m->taken < m->captures && m->s >= m->length * (m->taken + 1) / m->captures) m->taken++, capture();
    if (s1 >= m->length) finish(mo, m);
}

/* ---- the controller's other services ---- */

int input_bit(int n)
{
    if (n < 3) return M.axis[n].configured && M.axis[n].posn <= M.axis[n].datum_posn + 1e-6;
    return n == 3 ? probe_touching() : 0;
}

/* What analog output n puts out: its set value, or with the signal generator on a 1 Hz square
 * wave between that value and 0. */
double analog_output(int n)
{
    if (n < 0 || n >= NUM_ANALOG) return 0;
    return C.signal_generator && fmod(C.now, 1.0) >= 0.5 ? 0 : C.analog[n];
}

int connection_of(int axis)
{
    for (int c = 0; c < MAX_CONNECTIONS; c++)
        for (int j = 0; C.conn[c].used && j < 3; j++) if (C.conn[c].dst[j] == axis) return c;
    return -1;
}

/* Linear connection: destination j = sum over the 5 sources k of data[3k + j] * source k, then
 * (CONNECT_USING_OFFSET) plus the next 3 values, then (CONNECT_USING_LIMITS) kept within plus or
 * minus the next 3 (0: no limit). */
int connect_calc(int type, int option, const double *src, double *dst, const double *data)
{
    if (type != MULTI_CONNECT_LINEAR_TYPE) return motionInvalidType;
    const double *more = data + 15;
    for (int j = 0; j < 3; j++) {
        dst[j] = 0;
        for (int k = 0; k < 5; k++) dst[j] += data[3 * k + j] * src[k];
    }
    if (option & CONNECT_USING_OFFSET) for (int j = 0; j < 3; j++) dst[j] += *more++;
    if (option & CONNECT_USING_LIMITS)
        for (int j = 0; j < 3; j++, more++) if (*more > 0) dst[j] = fmax(-*more, fmin(*more, dst[j]));
    return motionOk;
}

int event_pool_used(void)
{
    int used = 0;
    for (int k = 0; k < MAX_EVENT_ITEMS; k++)
        for (int r = 0; r < C.items[k].count; r++) used += C.items[k].rec[r].count;
    return used;
}

void capture(void)
{
    EVENT_ITEM_DATA r;
    memset(&r, 0, sizeof r);
    r.timestamp = C.now;
    for (int i = 0; i < MAX_AXES && r.count < 16; i++)
        if (M.axis[i].registered) r.event_data[r.count++] = M.axis[i].posn;
    int used = event_pool_used();
    for (int k = 0; k < MAX_EVENT_ITEMS; k++) {
        EventItem *e = &C.items[k];
        if (!e->used || !e->enabled || e->count >= EVENT_RECORDS || used + (int)r.count > EVENT_POOL) continue;
        e->rec[e->count++] = r;
        used += r.count;
    }
}

static double log_value(int k)
{
    int t = C.log_type[k], p = C.log_param[k];
    Axis *a = &M.axis[p >= 1 && p <= MAX_AXES ? p - 1 : 0];
    Motion *mo = &M.motion[p >= 1 && p <= MAX_MOTIONS ? p - 1 : 0];
    Move *m = mo->count > mo->held && mo->queue[mo->head].running ? &mo->queue[mo->head] : 0;
    switch (t) {
    case 0: return 0;                                    /* slot not configured */
    case LOG_AXIS_LAG: case LOG_MODEL_ACCELERATION: return 0;   /* no lag, constant speeds */
    case LOG_AXIS_ACTUAL_VELOCITY: case LOG_AXIS_MODEL_VELOCITY: case LOG_AUX_AXIS_ACTUAL_VELOCITY:
    case LOG_AXIS_IDEAL_VELOCITY: return a->vely;
    case LOG_AXIS_ANALOG_OUTPUT: return analog_output(p - 1);
    case LOG_MODEL_POSITION: return m ? m->s : 0;
    case LOG_MODEL_VELOCITY: return m ? m->speed * mo->control.model.override / 100.0 : 0;
    case LOG_PERFORMANCE_PARAMETER: return C.now;
    default: return a->posn;                             /* actual, model, ideal, aux position */
    }
}

/* One servo tick of dt seconds after the motions have moved. */
static void tick(double dt)
{
    C.now += dt;
    for (int c = 0; c < MAX_CONNECTIONS; c++) {
        Connection *n = &C.conn[c];
        double src[7] = {0}, dst[3];
        if (!n->used) continue;
        for (int k = 0; k < 7; k++) if (n->src[k] >= 0) src[k] = M.axis[n->src[k]].posn;
        connect_calc(MULTI_CONNECT_LINEAR_TYPE, n->option, src, dst, n->data);
        for (int j = 0; j < 3; j++) {
            Axis *a = n->dst[j] >= 0 ? &M.axis[n->dst[j]] : 0;
            if (a) a->vely = (dst[j] + n->offset[j] - a->posn) / dt, a->posn = a->target = dst[j] + n->offset[j];
        }
    }
    for (; C.fifo_on && C.now >= C.fifo_next - 1e-9; C.fifo_next += C.fifo_period) {
        if (C.fifo_count == FIFO_RECORDS && C.fifo_mode == LOG_DISCARD_NEW_WHEN_FULL) continue;
        if (C.fifo_count == FIFO_RECORDS) C.fifo_head = (C.fifo_head + 1) % FIFO_RECORDS, C.fifo_count--;
        double *r = C.fifo[(C.fifo_head + C.fifo_count++) % FIFO_RECORDS];
        for (int k = 0; k < 16; k++) r[k] = log_value(k);
    }
    if (C.watchdog && !C.watchdog_tripped && C.now - C.watchdog_kick > M.sys[APPLICATION_WATCHDOG_TIMER_PARAM] / 1000) {
        C.watchdog_tripped = 1;
        machine_stop(motionApplicationWatchdogTripped);
    }
    for (int k = 0; k < NUM_ACTIONS; k++) {
        int on = input_bit(k);
        if (on && !C.action_state[k] && !C.action_disable[k]) machine_stop(motionEmergencyStopActionId1 - k);
        C.action_state[k] = on;
    }
}

/* Advances simulated time to now, in steps of at most 1 ms. */
void machine_update(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    double now = ts.tv_sec + ts.tv_nsec * 1e-9, dt = fmin((now - M.last_time) * M.time_scale, 60);
    M.last_time = now;
    if (!M.open) return;
    for (; dt > 0; dt -= 0.001) {
        for (int i = 0; i < MAX_MOTIONS; i++)
            if (M.motion[i].used) step_motion(&M.motion[i], fmin(dt, 0.001));
        tick(fmin(dt, 0.001));
    }
}
