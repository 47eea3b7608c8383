/* Stand-in for the controller's Velbetor_* API library (libn5api_wrapper, called by 002
 * AxisTuner's Module1 and _libn5api_wrapperPINVOKE). A simulated machine whose axes come from
 * %windir%\axis.cfg (name, channel, scale, min, max, datum_posn, position; aux_channel: the
 * channel of a second encoder on the axis; skew_axis: the number, in file order from 0, of the
 * axis driven along with this one; pitch: the length scale's counts are counted over, default 1):
 * axes move toward their targets at the commanded speed (moves between two positions, one-way,
 * incremental, probing against a part surface midway), jog, force, datum, zero, close loop and
 * drive enable, soft limits that can be disabled, axis encoder/mark/probe/limit inputs, loop-back
 * system/TTL/PICS digital I/O, and a trace FIFO sampled every 1 ms update while it is enabled.
 * Also the icon calls, made through libgdiplus. */
#include <dlfcn.h>
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define MAXAX 16
#define NIN 16
#define NTTL 32
#define NPICS_IN 7
#define NPICS_OUT 5
#define NAXIN 6
#define FIFO_MAX 30000
#define NSER 25

typedef struct {
    char name[16];
    int placed, channel, aux_channel, skew, close_loop, drive_en, limits_off, at_target, err;
    int datumed;                         /* 1 datumed, 2 on the way to the datum, 0 not */
    double min, max, datum, count, pitch, offset;  /* datum position, counts per pitch, zero offset */
    double model, act, vel, avel, maxlag, target, speed, jog, force, from;  /* from: where the prepared move starts */
    double seg[2]; int nseg;             /* queued targets of the current move */
    int probing; double surface; int probed;
} axis_t;

static axis_t ax[MAXAX];
static int nax, opened, motion_err, prepared, collisions, inc_flip;
static double max_time_us, last_ms;
static int sys_out[NIN], ttl_out[NTTL], pics_out[NPICS_OUT];
/* Prepared move */
static int pm_n, pm_axes[MAXAX], pm_probe, pm_oneway; static double pm_t1[MAXAX], pm_t2[MAXAX], pm_speed, pm_probe_speed;
/* Trace FIFO: per sample 1 + 5 * 4 values laid out as the graph's series */
static int fifo_on, fifo_n, fifo_axes[4], fifo_types[4], fifo_count;
static double fifo[FIFO_MAX][NSER];

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1e6;
}

static void load_config(void)
{
    char path[1024], line[256], name[16], key[32];
    double v;
    const char *w = getenv("windir");
    nax = 0;
    snprintf(path, sizeof path, "%s/axis.cfg", w ? w : ".");
    FILE *f = fopen(path, "r");
    if (!f) return;
    while (fgets(line, sizeof line, f)) {
        if (sscanf(line, " %15[^.;].%31[a-z_] = %lf", name, key, &v) != 3) continue;
        int i;
        for (i = 0; i < nax && strcmp(ax[i].name, name); i++) ;
        if (i == nax) {
            if (nax == MAXAX) continue;
            memset(&ax[nax], 0, sizeof ax[0]);
            strcpy(ax[nax].name, name);
            ax[nax].drive_en = 1; ax[nax].at_target = 1; ax[nax].aux_channel = -1;
            ax[nax].count = 10000; ax[nax].pitch = 1; ax[nax].speed = 50; ax[nax].max = 100;
            nax++;
        }
        if (!strcmp(key, "channel")) ax[i].channel = (int)v;
        else if (!strcmp(key, "scale") && v > 0) ax[i].count = 1 / v;
        else if (!strcmp(key, "min")) ax[i].min = v;
        else if (!strcmp(key, "max")) ax[i].max = v;
        else if (!strcmp(key, "datum_posn")) ax[i].datum = v;
        else if (!strcmp(key, "position")) { ax[i].model = ax[i].act = v; ax[i].placed = 1; }
        else if (!strcmp(key, "aux_channel")) ax[i].aux_channel = (int)v;
        else if (!strcmp(key, "skew_axis")) ax[i].skew = (int)v;
        else if (!strcmp(key, "pitch") && v > 0) ax[i].pitch = v;
    }
    fclose(f);
    for (int i = 0; i < nax; i++) if (!ax[i].placed) ax[i].model = ax[i].act = (ax[i].min + ax[i].max) / 2;
}

static double datum_pos(axis_t *a) { return a->datum; }
static int in_limits(axis_t *a, double p) { return a->limits_off || (p >= a->min && p <= a->max); }

/* One 1 ms servo update of every axis, started late_us after it was due. An axis with a skew
 * axis takes that one along. Motion out past a soft limit stops there (or where it stands, if
 * it is already beyond); motion back in goes on. */
static void step(double dt, double late_us)
{
    double t0 = now_ms();
    for (int i = 0; i < nax; i++) {
        axis_t *a = &ax[i];
        double v = a->force != 0 ? a->force : a->close_loop ? a->jog : 0, m0 = a->model;
        if (v != 0) {
            double p = a->model + v * dt;
            if (!a->limits_off && (v > 0 ? p > a->max : p < a->min)) {
                p = v > 0 ? fmax(a->max, a->model) : fmin(a->min, a->model);
                v = 0; a->err = -21; a->jog = a->force = 0; motion_err = -21;
            }
            a->model = p;
        } else if (!a->at_target && a->nseg > 0) {
            double d = a->seg[0] - a->model, s = a->speed * dt;
            if (a->probing && (a->model - a->surface) * (a->seg[0] - a->surface) <= 0 && fabs(a->surface - a->model) <= s) {
                a->model = a->surface; a->probed = 1; a->nseg = 0; a->at_target = 1; a->probing = 0;
            } else if (fabs(d) <= s) {
                a->model = a->seg[0];
                a->seg[0] = a->seg[1];
                if (--a->nseg == 0) { a->at_target = 1; if (a->datumed == 2) a->datumed = 1; }
            } else {
                v = d > 0 ? a->speed : -a->speed;
                a->model += v * dt;
            }
        }
        a->vel = v;
        /* the actual position follows the model with a 5 ms time constant */
        double prev = a->act;
        a->act += (a->model - a->act) * (1 - exp(-dt / 0.005));
        a->avel = (a->act - prev) / dt;
        if (fabs(a->model - a->act) > a->maxlag) a->maxlag = fabs(a->model - a->act);
        if (a->skew > 0 && a->skew < nax && a->skew != i) ax[a->skew].model += a->model - m0;
    }
    double servo_us = (now_ms() - t0) * 1000;
    if (fifo_on && fifo_count < FIFO_MAX) {
        double *s = fifo[fifo_count++];
        memset(s, 0, sizeof fifo[0]);
        s[0] = ax[fifo_axes[0]].act - ax[fifo_axes[0]].offset;
        for (int g = 0; g < fifo_n; g++) {
            axis_t *a = &ax[fifo_axes[g]];
            for (int j = 0; j < 4; j++) {
                double val = 0;
                switch (fifo_types[j]) {
                case 1: val = a->act - a->offset; break;
                case 2: case 3: val = a->model - a->offset; break;
                case 4: val = a->model - a->act; break;
                case 5: val = a->avel; break;
                case 6: case 13: val = a->vel; break;
                case 7: val = a->avel * 10; break;           /* analog output, mV */
                case 11: val = a->act - a->offset; break;   /* the aux encoder is on the same carriage */
                case 12: val = a->avel; break;
                case 101: val = late_us; break;                  /* interrupt latency, service and servo time (us) */
                case 102: val = (now_ms() - t0) * 1000; break;
                case 103: val = servo_us; break;
                }
                s[g * 5 + 1 + j] = val;
            }
        }
    }
}

static void advance(void)
{
    double t = now_ms(), dt = t - last_ms;
    if (last_ms == 0) { last_ms = t; return; }
    if (dt > 5000) dt = 5000;
    int n = (int)dt;
    for (int k = 0; k < n; k++) {
        double t0 = now_ms();
        step(0.001, (t0 - last_ms - k - 1) * 1000);
        double us = (now_ms() - t0) * 1000;
        if (us > max_time_us) max_time_us = us;
        if (us > 1000) collisions++;   /* an update still running when the next was due */
    }
    last_ms += n;
}

static int valid(int i) { return opened && i >= 0 && i < nax; }

/* ---- controller ---- */
short Velbetor_open_control(void)
{
    load_config();   /* opening initialises the axes and switches every output off */
    memset(sys_out, 0, sizeof sys_out); memset(ttl_out, 0, sizeof ttl_out); memset(pics_out, 0, sizeof pics_out);
    opened = nax > 0; last_ms = 0; inc_flip = 0; advance();
    return opened ? 0 : -1;
}
void Velbetor_close_control(void) { opened = 0; fifo_on = 0; }
void Velbetor_Reset_Motion(void)
{
    advance();
    for (int i = 0; i < nax; i++) { ax[i].nseg = 0; ax[i].at_target = 1; ax[i].jog = ax[i].force = 0; ax[i].err = 0; ax[i].probing = 0; ax[i].datumed &= 1; }
    motion_err = 0; prepared = 0;
}
int Velbetor_Get_Num_Axes(void) { return opened ? nax : 0; }
short Velbetor_Get_Num_Digital_Inputs(void) { return NIN; }
short Velbetor_Get_Num_Digital_Outputs(void) { return NIN; }
short Velbetor_Get_Num_Ttl_Inputs(void) { return NTTL; }
short Velbetor_Get_Num_Ttl_Outputs(void) { return NTTL; }
short Velbetor_Get_Num_Pics_Inputs(void) { return NPICS_IN; }
short Velbetor_Get_Num_Pics_Outputs(void) { return NPICS_OUT; }
int Velbetor_Get_Num_Axis_Digital_Inputs(void) { return NAXIN; }
char *Velbetor_Get_Version(void) { return strdup("Velbetor controller simulation 1.0 (stand-in)"); }
/* 0 supply off (controller closed), 1 emergency stop (PICS STOP output set), 4 machine on */
unsigned short Velbetor_Get_Power_Status(void) { return !opened ? 0 : pics_out[0] ? 1 : 4; }
int Velbetor_Get_Collisions(void) { advance(); return collisions; }
/* the longest servo update so far, in whole microseconds */
int Velbetor_Get_Max_Time(void) { return (int)ceil(max_time_us); }
double Velbetor_Get_System_Update_Rate(void) { return 1e6; }

/* ---- status ---- */
int Velbetor_Get_Motion_Status(void) { advance(); return 0; }
int Velbetor_Get_Axis_Status(int i) { advance(); return valid(i) ? 0 : -1; }
short Velbetor_Get_Motion_Error(void) { return (short)motion_err; }
short Velbetor_Get_System_Error(void) { return 0; }
int Velbetor_Get_Motion_Complete(void)
{
    for (int i = 0; i < nax; i++) if (!ax[i].at_target) return 0;
    return 1;
}
int Velbetor_Get_Axis_Status_At_Target(int i) { return valid(i) ? ax[i].at_target : 0; }
int Velbetor_Get_Axis_Status_Error_Type(int i) { return valid(i) && ax[i].err ? 1 : 0; }
int Velbetor_Get_Axis_Status_Error(int i) { return valid(i) ? ax[i].err : 0; }
int Velbetor_Get_Axis_Status_Close_Loop_Ack(int i) { return valid(i) ? ax[i].close_loop : 0; }
int Velbetor_Get_Axis_Status_Servo_Enable_Ack(int i) { return valid(i) ? ax[i].close_loop && ax[i].drive_en : 0; }
unsigned short Velbetor_Get_Axis_Status_SkewId(int i) { return valid(i) ? ax[i].skew : 0; }
int Velbetor_Get_Axis_Status_Datumed(int i) { return valid(i) && ax[i].datumed == 1; }
double Velbetor_Get_Axis_Position(int i) { advance(); return valid(i) ? ax[i].act - ax[i].offset : 0; }
double Velbetor_Get_Axis_Velocity(int i) { return valid(i) ? ax[i].avel : 0; }
double Velbetor_Get_Axis_Target(int i) { return valid(i) ? (ax[i].nseg ? ax[i].seg[ax[i].nseg - 1] : ax[i].model) - ax[i].offset : 0; }
double Velbetor_Get_Axis_Lag(int i) { return valid(i) ? ax[i].model - ax[i].act : 0; }
double Velbetor_Get_Axis_Max_Lag(int i) { return valid(i) ? ax[i].maxlag : 0; }
char *Velbetor_Get_Axis_Name(int i) { return strdup(valid(i) ? ax[i].name : ""); }
double Velbetor_Get_Axis_Pitch(int i) { return valid(i) ? ax[i].pitch : 0; }
double Velbetor_Get_Axis_Count(int i) { return valid(i) ? ax[i].count : 0; }
int Velbetor_Get_Axis_Channel(int i) { return valid(i) ? ax[i].channel : -1; }
int Velbetor_Get_Axis_Aux_Channel(int i) { return valid(i) ? ax[i].aux_channel : -1; }

static uint16_t errbuf[128];
uint16_t *Velbetor_Get_Error_String(short code)
{
    char s[128];
    const char *t;
    switch (code) {
    case 0: t = ""; break;
    case -5: t = "No axis selected for the move"; break;
    case -12: t = "Axis not in close loop"; break;
    case -13: t = "Drive not enabled"; break;
    case -20: t = "Target outside the axis limits"; break;
    case -21: t = "Axis limit reached"; break;
    case -30: t = "No move prepared"; break;
    case -40: t = "Calibration file holds no data"; break;
    default: snprintf(s, sizeof s, "Error %d", code); t = s;
    }
    int i;
    for (i = 0; t[i] && i < 127; i++) errbuf[i] = (unsigned char)t[i];
    errbuf[i] = 0;
    return errbuf;
}

/* ---- I/O ---- */
/* Module = axis channel (or aux channel): inputs 0 A and 1 B (encoder quadrature), 2 M (reference
 * mark, at the datum position once datumed), 3 Z (probe hit), 4 Lim0 (+ limit), 5 Lim1 (- limit). */
int Velbetor_Get_Digital_Input_By_Module(int module, int input)
{
    advance();
    for (int i = 0; i < nax; i++) {
        axis_t *a = &ax[i];
        if (a->channel != module && a->aux_channel != module) continue;
        long phase = (long)floor(a->act * a->count / a->pitch) & 3;
        switch (input) {
        case 0: return phase == 1 || phase == 2;
        case 1: return phase >= 2;
        case 2: return a->datumed == 1 && fabs(a->act - datum_pos(a)) < 0.5;
        case 3: return a->probed;
        case 4: return a->model >= a->max;
        case 5: return a->model <= a->min;
        }
    }
    return 0;
}
int Velbetor_Drive_Enabled(int i) { return valid(i) ? ax[i].drive_en : 0; }
void Velbetor_Drive_Enable(int i, int on)
{
    if (!valid(i)) return;
    advance();
    ax[i].drive_en = on != 0;
    if (!on) { ax[i].close_loop = 0; ax[i].nseg = 0; ax[i].at_target = 1; ax[i].datumed &= 1; }
}
/* Inputs are wired back from the outputs; PICS ERROR (3) shows an axis error, PROBE (6) a hit. */
int Velbetor_Get_System_Digital_Input(unsigned short n) { return n < NIN ? sys_out[n] : 0; }
int Velbetor_Get_System_Digital_Output(unsigned short n) { return n < NIN ? sys_out[n] : 0; }
int Velbetor_Get_Ttl_Digital_Input(unsigned short n) { return n < NTTL ? ttl_out[n] : 0; }
int Velbetor_Get_Ttl_Digital_Output(unsigned short n) { return n < NTTL ? ttl_out[n] : 0; }
int Velbetor_Get_Pics_Digital_Input(unsigned short n)
{
    if (n < 3) return pics_out[n];
    if (n == 3) { for (int i = 0; i < nax; i++) if (ax[i].err) return 1; return 0; }
    if (n == 6) { for (int i = 0; i < nax; i++) if (ax[i].probed) return 1; return 0; }
    return 0;
}
int Velbetor_Get_Pics_Digital_Output(unsigned short n) { return n < NPICS_OUT ? pics_out[n] : 0; }
void Velbetor_Set_System_Digital_Output(unsigned short n, unsigned short v) { if (n < NIN) sys_out[n] = v != 0; }
void Velbetor_Set_Ttl_Digital_Output(unsigned short n, unsigned short v) { if (n < NTTL) ttl_out[n] = v != 0; }
void Velbetor_Reset_Motion(void);
/* Setting STOP (output 0) is an emergency stop: every axis stops where it is. */
void Velbetor_Set_Pics_Digital_Output(unsigned short n, unsigned short v)
{
    if (n < NPICS_OUT) pics_out[n] = v != 0;
    if (n == 0 && v) Velbetor_Reset_Motion();
}

/* ---- axis commands ---- */
void LoopState(int state, int i) { if (valid(i)) { advance(); ax[i].close_loop = state && ax[i].drive_en; } }
void Velbetor_Jog_Axis(int i, double speed) { if (valid(i)) { advance(); ax[i].jog = speed; ax[i].nseg = 0; ax[i].at_target = 1; ax[i].datumed &= 1; } }
/* type 0: mV of drive output (0.1 mm/s per mV), 1: speed in mm/s; works in open loop too */
void Velbetor_Force_Axis(int i, int type, double value) { if (valid(i)) { advance(); ax[i].force = type == 0 ? value * 0.1 : value; } }
void Velbetor_Zero_Axis(int i) { if (valid(i)) { advance(); ax[i].offset = ax[i].model; } }
int Velbetor_Datum_Axis(int i)
{
    if (!valid(i)) return -1;
    if (!ax[i].close_loop) return -12;
    advance();
    ax[i].offset = 0; ax[i].datumed = 2;   /* datumed when the move arrives */
    ax[i].seg[0] = datum_pos(&ax[i]);
    ax[i].nseg = 1; ax[i].at_target = 0; ax[i].speed = 20;
    return 0;
}
void Velbetor_Reset_Axis(int i) { if (valid(i)) { advance(); ax[i].err = 0; ax[i].probed = 0; motion_err = 0; } }
void Velbetor_Disable_Limits(int i, int off) { if (valid(i)) ax[i].limits_off = off != 0; }
/* The caller sets -1 before a probe move; the simulated probe stops where the move meets the
 * part, whichever way it goes, so the setting changes nothing here. */
void Velbetor_Set_Direction(int d) { (void)d; }
/* A probe calibration file holds one "direction radius" pair a line; returns the pairs read,
 * -1 for a file that cannot be read, -40 for one without pairs. The simulated probe is a point,
 * so the radii are not kept. */
int Velbetor_Load_Probe_Calibration(const char *path)
{
    FILE *f = fopen(path, "r");
    double a, b;
    int n = 0;
    if (!f) return -1;
    char line[256];
    while (fgets(line, sizeof line, f)) if (sscanf(line, "%lf %lf", &a, &b) == 2) n++;
    fclose(f);
    return n == 0 ? -40 : n;
}

/* ---- moves ---- */
int Velbetor_Prepare_Axis_Move(int n, int *axes, double *pos1, double *pos2, int oneWay, int incremental,
                               double speed, int probe, double probeSpeed)
{
    if (!opened) return -1;
    if (n <= 0 || n > nax) return -5;
    advance();
    /* An incremental move goes the other way each time; a prepare while the move runs (the
     * probing part of a probe move) keeps its way and its start. */
    if (incremental && valid(axes[0]) && ax[axes[0]].at_target) inc_flip ^= 1;
    for (int k = 0; k < n; k++) {
        int i = axes[k], j = n == 1 ? i : k;   /* one axis: arrays indexed by axis, else by order */
        if (!valid(i)) return -5;
        if (!ax[i].close_loop) return -12;
        if (!ax[i].drive_en) return -13;
        if (ax[i].at_target) ax[i].from = ax[i].model;
        double p1 = pos1[j] + ax[i].offset, p2 = pos2[j] + ax[i].offset, cur = ax[i].from;
        if (incremental) { p1 = cur; p2 = cur + (inc_flip ? 1 : -1) * (pos2[j] - pos1[j]); }
        if (!in_limits(&ax[i], p1) || !in_limits(&ax[i], p2)) return -20;
        pm_axes[k] = i; pm_t1[k] = p1; pm_t2[k] = p2;
    }
    pm_n = n; pm_oneway = oneWay; pm_speed = speed; pm_probe = probe; pm_probe_speed = probeSpeed; prepared = 1;
    return 0;
}
int Velbetor_Get_Motion_Ready(void) { return prepared && (pm_probe || Velbetor_Get_Motion_Complete()); }
int Velbetor_Move_Axis(void)
{
    if (!prepared) return -30;
    advance();
    /* The move goes to whichever position the first axis is farther from; one way always
     * ends at position 2, coming from position 1. A probe move stops at the part surface
     * midway between the positions. */
    axis_t *a0 = &ax[pm_axes[0]];
    int to2 = fabs(a0->model - pm_t1[0]) <= fabs(a0->model - pm_t2[0]);
    for (int k = 0; k < pm_n; k++) {
        axis_t *a = &ax[pm_axes[k]];
        a->nseg = 0;
        if (pm_oneway && fabs(a->model - pm_t1[k]) > 1e-6) a->seg[a->nseg++] = pm_t1[k];
        a->seg[a->nseg++] = pm_oneway || to2 ? pm_t2[k] : pm_t1[k];
        a->speed = pm_probe ? pm_probe_speed : pm_speed;
        a->probing = pm_probe; a->probed = 0; a->surface = (pm_t1[k] + pm_t2[k]) / 2;
        a->at_target = 0; a->err = 0; a->datumed &= 1;
    }
    motion_err = 0;
    prepared = 0;
    return 0;
}

/* ---- icons: here an HICON is a libgdiplus image, as Mono's Icon.FromHandle expects ---- */
static void *gdip(const char *fn)
{
    static void *lib;
    if (!lib) lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
    if (!lib) lib = dlopen("libgdiplus.so", RTLD_LAZY);
    return lib ? dlsym(lib, fn) : NULL;
}
void *Velbetor_Load_Icon(void *hInst)
{
    int (*create)(int, int, int, int, void *, void **) = gdip("GdipCreateBitmapFromScan0");
    int (*hicon)(void *, void **) = gdip("GdipCreateHICONFromBitmap");
    int (*dispose)(void *) = gdip("GdipDisposeImage");
    void *bmp = NULL, *icon = NULL;
    static uint32_t px[32 * 32];
    for (int i = 0; i < 32 * 32; i++) px[i] = (i / 32 + i % 32) % 8 < 4 ? 0xff2060c0 : 0xffffffff;
    if (create && hicon && create(32, 32, 32 * 4, 0x26200A, px, &bmp) == 0) {
        hicon(bmp, &icon);
        dispose(bmp);
    }
    return icon;
}
void Velbetor_Destroy_Icon(void *icon)
{
    int (*dispose)(void *) = gdip("GdipDisposeImage");
    if (icon && dispose) dispose(icon);
}

/* ---- trace FIFO ---- */
void Velbetor_Configure_Fifo(int n, int *axes, int *types)
{
    fifo_n = n < 0 ? 0 : n > 4 ? 4 : n;
    for (int g = 0; g < fifo_n; g++) fifo_axes[g] = valid(axes[g]) ? axes[g] : 0;
    for (int j = 0; j < 4; j++) fifo_types[j] = types[j];
}
void Velbetor_Enable_Fifo(void) { advance(); fifo_count = 0; fifo_on = opened && fifo_n > 0; }
void Velbetor_Disable_Fifo(void) { advance(); fifo_on = 0; }
/* Hands over the samples taken since the last read: sample i goes to buf[series * size +
 * start + i] for series 0 (position of the first traced axis) and 5g+1..5g+4 (the four traced
 * values of axis g < nAxes); returns how many, at most size - start. */
int Velbetor_Read_Fifo_Data(double *buf, int size, int start, int nAxes)
{
    advance();
    int n = fifo_count;
    if (n > size - start) n = size - start;
    if (n < 0) n = 0;
    int groups = nAxes < fifo_n ? nAxes : fifo_n;
    for (int i = 0; i < n; i++) {
        buf[start + i] = fifo[i][0];
        for (int s = 1; s <= groups * 5 && s < NSER; s++) buf[s * size + start + i] = fifo[i][s];
    }
    memmove(fifo, fifo + n, (fifo_count - n) * sizeof fifo[0]);
    fifo_count -= n;
    return n;
}
