/* Stand-in for the USB camera library CamLib64.DLL (also loaded as CamLib.DLL): simulated
 * cameras of 2048 x 1536 pixels (CAMLIB_CAMERAS of them, default 1) whose captures produce
 * synthetic frames of a moving target from their window, subsampling, exposure, gain and image
 * adjustment: frame info (numbers, focus as the mean gradient, quality as the unsaturated
 * share, time stamps), capture_occured flags, copies into the caller's buffer within its length
 * (copy_capture_buffer takes that length as a fourth argument), chained captures that take
 * their parent's frames, auto exposure / auto levels, sync settings (checked; a simulated camera
 * has no sync line to drive), and timer captures drawn
 * into the destination X window (through libX11, loaded when first needed). */
#include <dlfcn.h>
#include <math.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define CAM_W 2048
#define CAM_H 1536
#define MAX_CAMS 4
#define MAX_CAPS 32

typedef struct { int cx, cy, dx, dy; uint32_t spare[8]; } CAM_WINDOW;
typedef struct { double contrast, brightness; uint32_t spare[8]; } COLOUR_ADJ;
typedef struct { COLOUR_ADJ rgb, red, green, blue; int greyscale, pad1; uint32_t spare[8]; } IMAGE_ADJ;
typedef struct {
    double flicker_frequency, nominal_gain, min_gain, max_gain;
    double nominal_integration_time, min_integration_time, max_integration_time, ratio;
    int exposure_mode, num_filter_frames, pad1, pad2; uint32_t spare[8];
} AUTO_EXPOSURE;
typedef struct {
    AUTO_EXPOSURE exposure; int adjust_mode, adjustment_type;
    double min_threshold, max_threshold; uint32_t spare[8];
} AUTO_ADJUST;
typedef struct { void *hwnd; int dx, dy, ox, oy; } DEST_WINDOW;
typedef struct { uint32_t id; char descr[64]; uint32_t max_capture_size; } CAM_IDENT;
typedef struct { int sync_type, capture, invert_logic; } SYNC_PARAMS;
typedef struct {
    double focus; uint32_t frame_number; double frame_quality;
    struct { double integration_time, gain; } paramset;
    double actual_rate; uint32_t time_stamp; uint64_t us_time_stamp;
    uint32_t crc_errors, usb_errors;
} FRAME_INFO;

enum { FMT_RAW = 0, FMT_BGR32 = 1, FMT_BGR24 = 2, FMT_MONO8 = 22 };
enum { CTL_STOP = 0, CTL_PAUSE = 1, CTL_PLAY = 2, CTL_ADVANCE = 3, CTL_RESET = 4 };

typedef struct {
    int used, camera, set_up, running, format, res, parent;
    double rate, start, integ, gain, level_lo, level_hi;
    uint32_t consumed, drawn;
    CAM_WINDOW win;
    DEST_WINDOW dest;
    IMAGE_ADJ adj;
    AUTO_ADJUST aa;
} CAPTURE;

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static int opened, ncams;
static double t0;
static CAPTURE caps[MAX_CAPS + 1];
static pthread_t drawer;
static volatile int drawing;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

static CAPTURE *cap_of(uint32_t id) { return id >= 1 && id <= MAX_CAPS && caps[id].used ? &caps[id] : NULL; }

/* The capture whose timing a capture follows: its chain parent, if any. */
static CAPTURE *timing(CAPTURE *c)
{
    CAPTURE *p = c->parent ? cap_of(c->parent) : NULL;
    return p && p->running ? p : c;
}

static double rate_of(CAPTURE *c) { return c->rate > 0 ? c->rate : 15.0; }

static uint32_t frame_no(CAPTURE *c)
{
    CAPTURE *t = timing(c);
    if (!c->running || !t->running) return 0;
    return (uint32_t)((now() - t->start) * rate_of(t));
}

/* Scene brightness 0..1 at camera pixel (x, y) at phase w: a grid under moving diagonal
 * waves, and a lit disk centred at (mx, my). */
static double scene(double x, double y, double mx, double my, double w)
{
    double d2 = (x - mx) * (x - mx) + (y - my) * (y - my);
    double v = 0.3 + 0.08 * ((((int)x >> 6) + ((int)y >> 6)) & 1) + 0.1 * sin((x + y) / 40.0 + w);
    if (d2 < 180 * 180) v = 0.9 - 0.4 * (sqrt(d2) / 180);
    return v;
}

/* Exposure that auto exposure settles on: the scene's mid-grey maps to about half scale. */
static void exposure(CAPTURE *c, double *integ, double *gain)
{
    AUTO_EXPOSURE *e = &c->aa.exposure;
    *integ = c->integ; *gain = c->gain;
    double want = 80.0;  /* integ * gain giving half scale at brightness 0.5 */
    if (e->exposure_mode == 1 && e->max_gain > 0) {            /* gain */
        *gain = want / *integ;
        if (*gain < e->min_gain) *gain = e->min_gain;
        if (*gain > e->max_gain) *gain = e->max_gain;
    } else if (e->exposure_mode >= 2 && e->max_integration_time > 0) {  /* integration time */
        *integ = want / *gain;
        if (*integ < e->min_integration_time) *integ = e->min_integration_time;
        if (*integ > e->max_integration_time) *integ = e->max_integration_time;
    }
}

/* Renders a w x h frame (bytes per pixel bpp, BGR order) of the capture's window scaled to it. */
static void render(CAPTURE *c, double t, unsigned char *out, int w, int h, int bpp, size_t len, FRAME_INFO *fi)
{
    double integ, gain, k, grad = 0, sat = 0;
    int n = 0;
    exposure(c, &integ, &gain);
    k = integ * gain / 80.0 * 255.0;
    int levels = c->aa.adjust_mode == 1;
    double lo = c->level_lo, hi = c->level_hi > lo ? c->level_hi : lo + 1;
    double sx = (double)c->win.dx / w, sy = (double)c->win.dy / h;
    double con = c->adj.rgb.contrast != 0 ? c->adj.rgb.contrast : 1.0, bri = c->adj.rgb.brightness;
    int mono = c->format == FMT_MONO8 || c->aa.adjustment_type == 1 || c->adj.greyscale;
    double mn = 1e9, mx = -1e9, prev = 0;
    double dx = CAM_W / 2 + 900 * cos(t * 0.5), dy = CAM_H / 2 + 650 * sin(t * 0.7);  /* disk moves */
    for (int y = 0; y < h; y++) {
        for (int x = 0; x < w; x++) {
            double cx = c->win.cx + x * sx, cy = c->win.cy + y * sy;
            double v = scene(cx, cy, dx, dy, t * 3.0) * k;
            if (v < mn) mn = v;
            if (v > mx) mx = v;
            if (levels) v = 16 + (v - lo) * 219.0 / (hi - lo);   /* auto levels: 16..235 */
            v = (v - 128) * con + 128 + bri;
            if (v < 0) v = 0;
            if (v > 255) v = 255;
            if ((x & 7) == 0 && (y & 7) == 0) { grad += fabs(v - prev); sat += v >= 254.5; n++; }
            prev = v;
            size_t o = ((size_t)y * w + x) * bpp;
            if (o + bpp > len) continue;
            unsigned char g = (unsigned char)v;
            if (bpp == 1) { out[o] = g; continue; }
            out[o] = g;                                           /* B */
            out[o + 1] = mono ? g : (unsigned char)(v * 0.95);   /* G */
            out[o + 2] = mono ? g : (unsigned char)(v * 0.85);   /* R */
            if (bpp == 4) out[o + 3] = 0xff;
        }
    }
    if (levels) { c->level_lo = mn; c->level_hi = mx; }   /* the next frame is stretched over this range */
    if (fi) {
        fi->focus = n ? grad / n * 100.0 : 0;
        fi->frame_quality = n ? 1.0 - sat / n : 0;
        fi->paramset.integration_time = integ;
        fi->paramset.gain = gain;
    }
}

static void info(CAPTURE *c, FRAME_INFO *fi, uint32_t fn)
{
    CAPTURE *t = timing(c);
    double ft = t->start + fn / rate_of(t) - t0;
    fi->frame_number = fn;
    fi->actual_rate = rate_of(t);
    fi->time_stamp = (uint32_t)(ft * 1000.0);
    fi->us_time_stamp = (uint64_t)(ft * 1e6);
    fi->crc_errors = 0;
    fi->usb_errors = 0;
}

static int out_size(CAPTURE *c, int *w, int *h)
{
    int bpp = c->format == FMT_BGR24 ? 3 : c->format == FMT_MONO8 || c->format == FMT_RAW ? 1 : 4;
    *w = c->win.dx / c->res; *h = c->win.dy / c->res;
    return bpp;
}

static int window_ok(const CAM_WINDOW *w, int res)
{
    return w->dx > 0 && w->dy > 0 && w->cx >= 0 && w->cy >= 0 && w->cx + w->dx <= CAM_W &&
           w->cy + w->dy <= CAM_H && (res == 1 || res == 2 || res == 4);
}

/* ---- drawing timer captures into X windows ---- */
typedef struct {
    int width, height, xoffset, format; char *data;
    int byte_order, bitmap_unit, bitmap_bit_order, bitmap_pad, depth, bytes_per_line, bits_per_pixel;
    unsigned long red_mask, green_mask, blue_mask; char *obdata; void *f[6];
} XIMAGE;
static void *dpy, *(*pXOpenDisplay)(const char *), *(*pXDefaultGC)(void *, int);
static int (*pXDefaultScreen)(void *), (*pXDefaultDepth)(void *, int), (*pXInitImage)(XIMAGE *);
static int (*pXPutImage)(void *, unsigned long, void *, XIMAGE *, int, int, int, int, unsigned, unsigned);
static int (*pXFlush)(void *);

static int x_open(void)
{
    if (dpy) return 1;
    void *x = dlopen("libX11.so.6", RTLD_NOW);
    if (!x) return 0;
    pXOpenDisplay = dlsym(x, "XOpenDisplay"); pXDefaultGC = dlsym(x, "XDefaultGC");
    pXDefaultScreen = dlsym(x, "XDefaultScreen"); pXDefaultDepth = dlsym(x, "XDefaultDepth");
    pXInitImage = dlsym(x, "XInitImage"); pXPutImage = dlsym(x, "XPutImage"); pXFlush = dlsym(x, "XFlush");
    if (!pXOpenDisplay || !pXPutImage || !pXInitImage) return 0;
    dpy = pXOpenDisplay(NULL);
    if (dpy && pXDefaultDepth(dpy, pXDefaultScreen(dpy)) < 24) dpy = NULL;  /* truecolour only */
    return dpy != NULL;
}

static void *draw_loop(void *arg)
{
    (void)arg;
    while (drawing) {
        pthread_mutex_lock(&mu);
        for (int i = 1; i <= MAX_CAPS; i++) {
            CAPTURE *c = &caps[i];
            if (!c->used || !c->running || !c->dest.hwnd || c->dest.dx <= 0 || c->dest.dy <= 0) continue;
            uint32_t fn = frame_no(c);
            if (fn == c->drawn || !x_open()) continue;
            c->drawn = fn;
            int w = c->dest.dx, h = c->dest.dy;
            char *buf = malloc((size_t)w * h * 4);
            if (!buf) continue;
            render(c, now() - t0, (unsigned char *)buf, w, h, 4, (size_t)w * h * 4, NULL);
            XIMAGE im = { w, h, 0, 2, buf, 0, 32, 0, 32, 24, w * 4, 32, 0xff0000, 0xff00, 0xff, NULL, {0} };
            if (pXInitImage(&im))
                pXPutImage(dpy, (unsigned long)(uintptr_t)c->dest.hwnd, pXDefaultGC(dpy, pXDefaultScreen(dpy)),
                           &im, 0, 0, 0, 0, w, h);
            pXFlush(dpy);
            free(buf);
        }
        pthread_mutex_unlock(&mu);
        usleep(10000);
    }
    return NULL;
}

/* ---- the library's exports ---- */
uint32_t open_cam(int client)
{
    (void)client;
    const char *n = getenv("CAMLIB_CAMERAS");
    pthread_mutex_lock(&mu);
    ncams = n ? atoi(n) : 1;
    if (ncams < 0) ncams = 0;
    if (ncams > MAX_CAMS) ncams = MAX_CAMS;
    if (!opened) {
        t0 = now();
        memset(caps, 0, sizeof caps);
        drawing = 1;
        pthread_create(&drawer, NULL, draw_loop, NULL);
    }
    opened = 1;
    pthread_mutex_unlock(&mu);
    return 1;
}

short close_cam(void)
{
    pthread_mutex_lock(&mu);
    int was = opened;
    opened = 0;
    memset(caps, 0, sizeof caps);
    drawing = 0;
    pthread_mutex_unlock(&mu);
    if (was) pthread_join(drawer, NULL);
    return was;
}

uint32_t reset_cam(void)
{
    pthread_mutex_lock(&mu);
    for (int i = 1; i <= MAX_CAPS; i++) caps[i].running = 0;
    pthread_mutex_unlock(&mu);
    return opened;
}

uint32_t num_cameras(void) { return opened ? ncams : 0; }

uint32_t enumerate_cameras(CAM_IDENT *ids, uint32_t max)
{
    uint32_t n = 0;
    for (; opened && n < (uint32_t)ncams && n < max; n++) {
        ids[n].id = n + 1;
        snprintf(ids[n].descr, sizeof ids[n].descr, "Simulated USB camera %u", n + 1);
        ids[n].max_capture_size = CAM_W * CAM_H;
    }
    return n;
}

uint32_t alloc_capture(uint32_t camera)
{
    uint32_t id = 0;
    pthread_mutex_lock(&mu);
    if (opened && camera >= 1 && camera <= (uint32_t)ncams)
        for (int i = 1; i <= MAX_CAPS && !id; i++)
            if (!caps[i].used) {
                memset(&caps[i], 0, sizeof caps[i]);
                caps[i].used = 1; caps[i].camera = camera; caps[i].res = 1;
                id = i;
            }
    pthread_mutex_unlock(&mu);
    return id;
}

uint32_t reset_capture(uint32_t id)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    if (c) { int cam = c->camera; memset(c, 0, sizeof *c); c->used = 1; c->camera = cam; c->res = 1; }
    pthread_mutex_unlock(&mu);
    return c != NULL;
}

uint32_t free_capture(uint32_t id)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    if (c) memset(c, 0, sizeof *c);
    for (int i = 1; i <= MAX_CAPS; i++) if (caps[i].parent == (int)id) caps[i].parent = 0;
    pthread_mutex_unlock(&mu);
    return c != NULL;
}

static uint32_t setup(uint32_t id, double rate, DEST_WINDOW *dest, CAM_WINDOW *win, int res, double integ,
                      double gain, int format, int run, IMAGE_ADJ *adj)
{
    uint32_t ok = 0;
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    if (c && win && window_ok(win, res)) {
        c->rate = rate; c->win = *win; c->res = res; c->integ = integ; c->gain = gain;
        c->format = format; c->set_up = 1; c->running = run; c->start = now(); c->consumed = c->drawn = 0;
        if (dest) c->dest = *dest; else memset(&c->dest, 0, sizeof c->dest);
        if (adj) c->adj = *adj;
        ok = 1;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

uint32_t setup_timer_capture(uint32_t id, double rate, DEST_WINDOW *dest, int mode, CAM_WINDOW *win, int res,
                             double integ, double gain, IMAGE_ADJ *adj)
{
    (void)mode;
    return setup(id, rate, dest, win, res, integ, gain, FMT_BGR32, 1, adj);
}

uint32_t setup_capture(uint32_t id, int mode, double rate, CAM_WINDOW *win, int res, double integ, double gain,
                       int capture_type, int format, int *frame_size, IMAGE_ADJ *adj)
{
    (void)mode;
    uint32_t ok = setup(id, rate, NULL, win, res, integ, gain, format, capture_type != 0, adj);
    if (ok && frame_size) {
        int w, h, bpp = out_size(&caps[id], &w, &h);
        *frame_size = w * h * bpp;
    }
    return ok;
}

uint32_t setup_auto_adjust(uint32_t id, AUTO_ADJUST *p)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    if (c && p) { c->aa = *p; c->level_lo = 0; c->level_hi = 255; }
    pthread_mutex_unlock(&mu);
    return c && p;
}

uint32_t setup_sync(uint32_t camera, int channel, SYNC_PARAMS *p)
{
    if (!opened || camera < 1 || camera > (uint32_t)ncams || channel < 0 || channel > 3 || !p) return 0;
    return 1;
}

uint32_t chain_capture(uint32_t id, int chained)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id), *k = cap_of((uint32_t)chained);
    uint32_t ok = c && k && k != c;
    if (ok) {
        k->parent = id; k->win = c->win; k->res = c->res; k->integ = c->integ; k->gain = c->gain;
        k->aa = c->aa; k->adj = c->adj; k->format = FMT_BGR32; k->running = 1; k->set_up = 1; k->consumed = 0;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

uint32_t capture_control(uint32_t id, int control)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    if (c) {
        if (control == CTL_RESET) { c->start = now(); c->consumed = 0; }
        else if (control == CTL_STOP || control == CTL_PAUSE) c->running = 0;
        else if (control == CTL_PLAY && c->set_up) c->running = 1;
        else if (control == CTL_ADVANCE) c->consumed = 0;
    }
    pthread_mutex_unlock(&mu);
    return c != NULL;
}

uint32_t capture_occured(uint32_t id, FRAME_INFO *fi)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    uint32_t fn = c ? frame_no(c) : 0, r = c && fn > c->consumed;
    if (r && fi) info(c, fi, fn);
    pthread_mutex_unlock(&mu);
    return r;
}

uint32_t copy_capture_buffer(uint32_t id, unsigned char *buf, FRAME_INFO *fi, uint32_t len)
{
    pthread_mutex_lock(&mu);
    CAPTURE *c = cap_of(id);
    uint32_t fn = c ? frame_no(c) : 0, r = c && buf && fn > 0;
    if (r) {
        int w, h, bpp = out_size(c, &w, &h);
        CAPTURE *t = timing(c);
        render(c, t->start + fn / rate_of(t) - t0, buf, w, h, bpp, len, fi);
        if (fi) info(c, fi, fn);
        c->consumed = fn;
    }
    pthread_mutex_unlock(&mu);
    return r;
}
