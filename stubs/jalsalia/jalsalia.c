/* Stand-in for the Jalsalia USB driver of the Velbetor "045" three-axis drive boards
 * (jalsalia.dll, called by 009 BelveDor's Module1 and 008 JalsaliaStatusPanel's
 * JalsaliaNativeWrapper). It simulates JALSALIA_DEVICES boards (default 2) of three current
 * loops each: per axis properties (current limit, gains, offset, demand, drive enable), a
 * measured current that follows the target with a first-order lag set by the gains, and an
 * axis test that drives a current waveform for a duration and records samples at 10 kHz,
 * released to the reader as real time passes. */
#include <math.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define AXES_PER_DEVICE 3
#define MAX_DEVICES 8
#define NPROP 6  /* limit, Kp, Ki, offset, demand, enable */
#define NSTAT 4  /* target, measured, enabled, limited */
#define RATE_KHZ 10
#define MAX_SAMPLES 30000

enum { P_LIMIT, P_KP, P_KI, P_OFFSET, P_DEMAND, P_ENABLE };

typedef struct { double prop[NPROP]; double measured; int limited; } axis_t;

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static int open_, ndev;
static axis_t ax[MAX_DEVICES * AXES_PER_DEVICE];
static double last_ms;
static int test_axis = -1, test_total;
static double test_start_ms;
static double test_time[MAX_SAMPLES], test_current[MAX_SAMPLES];

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1e6;
}

static double tau_ms(const axis_t *a)
{
    double g = a->prop[P_KP] + a->prop[P_KI];
    return g > 0 ? 1000.0 / g : 1000.0;
}

static double clampi(double v, double lim, int *limited)
{
    *limited = fabs(v) > lim;
    return v > lim ? lim : v < -lim ? -lim : v;
}

static double target(axis_t *a)
{
    if (a->prop[P_ENABLE] == 0) { a->limited = 0; return 0; }
    return clampi(a->prop[P_DEMAND] + a->prop[P_OFFSET], a->prop[P_LIMIT], &a->limited);
}

/* Moves every measured current toward its target over the time since the last call. */
static void advance(void)
{
    double t = now_ms(), dt = t - last_ms;
    last_ms = t;
    for (int i = 0; i < ndev * AXES_PER_DEVICE; i++) {
        double tg = target(&ax[i]);
        ax[i].measured += (tg - ax[i].measured) * (1 - exp(-dt / tau_ms(&ax[i])));
    }
}

int JalsaliaIsDriverOpen(void) { return open_; }

int JalsaliaOpenDriver(void)
{
    pthread_mutex_lock(&mu);
    if (!open_) {
        const char *e = getenv("JALSALIA_DEVICES");
        ndev = e ? atoi(e) : 2;
        if (ndev < 0) ndev = 0;
        if (ndev > MAX_DEVICES) ndev = MAX_DEVICES;
        memset(ax, 0, sizeof ax);
        for (int i = 0; i < ndev * AXES_PER_DEVICE; i++) {
            ax[i].prop[P_LIMIT] = 1000; ax[i].prop[P_KP] = 100; ax[i].prop[P_KI] = 10;
        }
        test_axis = -1; test_total = 0;
        last_ms = now_ms();
        open_ = 1;
    }
    pthread_mutex_unlock(&mu);
    return 1;
}

void JalsaliaCloseDriver(void)
{
    pthread_mutex_lock(&mu);
    open_ = 0; ndev = 0; test_axis = -1; test_total = 0;
    pthread_mutex_unlock(&mu);
}

int JalsaliaGetDeviceCount(void) { return open_ ? ndev : 0; }

/* Demand of waveform alg (0 step, 1 ramp, 2 sine 50 Hz, 3 square 50 Hz, 4 triangle 50 Hz,
 * 5 1 ms pulse) at time t of a test lasting ms. */
static double wave(int alg, double mA, double t, double ms)
{
    double ph = fmod(t, 20.0) / 20.0;
    switch (alg) {
    case 0: return mA;
    case 1: return ms > 0 ? mA * t / ms : mA;
    case 2: return mA * sin(2 * M_PI * ph);
    case 3: return ph < 0.5 ? mA : -mA;
    case 4: return mA * (ph < 0.5 ? 4 * ph - 1 : 3 - 4 * ph);
    default: return t < 1.0 ? mA : 0;
    }
}

/* Starts a test of one axis; refused while the driver is closed, for an unknown axis or
 * algorithm, a duration outside 0..3000 ms, or while another test is still running. */
int JalsaliaTestAxis(int axis, int mA, int ms, int alg)
{
    int ok = 0;
    pthread_mutex_lock(&mu);
    double t0 = now_ms();
    int running = test_axis >= 0 && (t0 - test_start_ms) * RATE_KHZ < test_total;
    if (open_ && axis >= 0 && axis < ndev * AXES_PER_DEVICE && alg >= 0 && alg <= 5
        && ms >= 0 && ms * RATE_KHZ <= MAX_SAMPLES && !running) {
        axis_t *a = &ax[axis];
        double meas = 0, k = 1 - exp(-(1.0 / RATE_KHZ) / tau_ms(a));
        int lim;
        test_total = ms * RATE_KHZ;
        for (int i = 0; i < test_total; i++) {
            double t = (double)i / RATE_KHZ;
            meas += (clampi(wave(alg, mA, t, ms), a->prop[P_LIMIT], &lim) - meas) * k;
            test_time[i] = t;
            test_current[i] = meas;
        }
        test_axis = axis;
        test_start_ms = t0;
        ok = 1;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

int Velbetor_Total_Sample_Count(void) { return test_axis >= 0 ? test_total : 0; }

/* Copies the recorded samples start.. of the tested axis that have come in so far into
 * buf: series 0 (buf[i]) the time in ms, series 1 (buf[max + i]) the current in mA. */
int Velbetor_Read_045_Test_Data(int axis, double *buf, int max, int start)
{
    int n = 0;
    pthread_mutex_lock(&mu);
    if (open_ && axis == test_axis && start >= 0) {
        int avail = (int)((now_ms() - test_start_ms) * RATE_KHZ);
        if (avail > test_total) avail = test_total;
        if (avail > max) avail = max;
        for (int i = start; i < avail; i++, n++) {
            buf[i] = test_time[i];
            buf[max + i] = test_current[i];
        }
    }
    pthread_mutex_unlock(&mu);
    return n;
}

/* Sets property prop of the flat axis number; refused while closed or out of range. */
int JalsaliaSetAxisProperty(int axis, int prop, double value)
{
    int ok = 0;
    pthread_mutex_lock(&mu);
    if (open_ && axis >= 0 && axis < ndev * AXES_PER_DEVICE && prop >= 0 && prop < NPROP) {
        advance();
        ax[axis].prop[prop] = prop == P_ENABLE ? (value != 0) : value;
        ok = 1;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

/* Reads one board: its status bits (1 connected, 2 a drive enabled, 4 a current limited,
 * 8 an axis test running), the NSTAT statuses and NPROP properties of its three axes. */
int JalsaliaReadDeviceStatus(int device, int *board, double *status, double *props)
{
    int ok = 0;
    pthread_mutex_lock(&mu);
    if (open_ && device >= 0 && device < ndev) {
        advance();
        double t = now_ms();
        int bits = 1;
        for (int j = 0; j < AXES_PER_DEVICE; j++) {
            int i = device * AXES_PER_DEVICE + j;
            axis_t *a = &ax[i];
            double tg = target(a);
            status[j * NSTAT + 0] = tg;
            status[j * NSTAT + 1] = a->measured;
            status[j * NSTAT + 2] = a->prop[P_ENABLE];
            status[j * NSTAT + 3] = a->limited;
            memcpy(props + j * NPROP, a->prop, sizeof a->prop);
            if (a->prop[P_ENABLE] != 0) bits |= 2;
            if (a->limited) bits |= 4;
            if (i == test_axis && (t - test_start_ms) * RATE_KHZ < test_total) bits |= 8;
        }
        *board = bits;
        ok = 1;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}
