/*
 * Stand-in for enclib64.dll, the encoder card's driver library (017 Velbetor.Enclib), which
 * cannot be had here. A simulated card: its channel count comes from %windir%\enclib.cfg
 * ("channels = N"; no file = no card, open_encoder fails). Each channel's scale moves to and
 * fro (counts = A sin(2 pi t / T), A = 50000 (c+1), T = 6 + 2c s, t from open); the counter
 * latches at the reference mark (A/4) and, while the probe function is on, where the stylus
 * touches (sense 0) or leaves (sense 1) the simulated part at A/2. Velocity and acceleration
 * are differences over the digital filter's window (ms), in counts/s and counts/s^2.
 * Registers (COMMANDS values of Velbetor.Enclib): see the defines below.
 */
#include <math.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define NUM_AXES 1
#define AXIS_32 40
#define MARK_32 41
#define VEL_FILT 43
#define ACCEL_FILT 45
#define PROBE_32 46
#define PROBE_FUNC 93
#define PROBE_SENSE 96
#define DIGITAL_FILTER 240
#define POINTER 241
#define MAX_CH 16

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int opened, channels, probe_func, probe_sense, filter_ms = 1;
static long long t0_ms, scanned_ms;
static int mark[MAX_CH], probe[MAX_CH], pointer[MAX_CH];

static long long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (long long)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

/* The channel's scale position in counts at t ms after open; the counter holds it rounded. */
static double count_at(int c, double t)
{
    return 50000.0 * (c + 1) * sin(2 * M_PI * t / 1000.0 / (6 + 2 * c));
}

/* Walks the time since the last scan in 1 ms steps and latches the mark and probe crossings. */
static void scan(void)
{
    long long t = now_ms() - t0_ms;
    if (t - scanned_ms > 60000) scanned_ms = t - 60000;
    for (; scanned_ms < t; scanned_ms++)
        for (int c = 0; c < channels; c++) {
            double a = 50000.0 * (c + 1), p0 = count_at(c, scanned_ms), p1 = count_at(c, scanned_ms + 1);
            if ((p0 < a / 4) != (p1 < a / 4)) mark[c] = (int)lround(p1);
            if (probe_func && (probe_sense ? (p0 >= a / 2 && p1 < a / 2) : (p0 < a / 2 && p1 >= a / 2)))
                probe[c] = (int)lround(p1);
        }
}

short open_encoder(void)
{
    const char *dir = getenv("windir");
    char path[4096], line[256];
    int n = 0;
    snprintf(path, sizeof path, "%s/enclib.cfg", dir ? dir : ".");
    FILE *f = fopen(path, "r");
    if (!f) return -1;
    while (fgets(line, sizeof line, f)) sscanf(line, " channels = %d", &n);
    fclose(f);
    if (n < 1 || n > MAX_CH) return -1;
    pthread_mutex_lock(&lock);
    opened = 1; channels = n; probe_func = probe_sense = 0; filter_ms = 1;
    t0_ms = now_ms(); scanned_ms = 0;
    memset(mark, 0, sizeof mark); memset(probe, 0, sizeof probe); memset(pointer, 0, sizeof pointer);
    pthread_mutex_unlock(&lock);
    return 0;
}

void close_encoder(void)
{
    pthread_mutex_lock(&lock);
    opened = 0;
    pthread_mutex_unlock(&lock);
}

long long read_encoder64(short command, short channel)
{
    long long v = 0;
    pthread_mutex_lock(&lock);
    if (opened && channel >= 0 && channel < channels) {
        double t = now_ms() - t0_ms, w = filter_ms;
        scan();
        switch (command) {
        case NUM_AXES: v = channels; break;
        case AXIS_32: v = llround(count_at(channel, t)); break;
        case MARK_32: v = mark[channel]; break;
        case VEL_FILT: v = (long long)((count_at(channel, t) - count_at(channel, t - w)) * 1000 / w); break;
        case ACCEL_FILT:
            v = (long long)((count_at(channel, t) - 2 * count_at(channel, t - w) + count_at(channel, t - 2 * w)) * 1e6 / (w * w));
            break;
        case PROBE_32: v = probe[channel]; break;
        case PROBE_FUNC: v = probe_func; break;
        case PROBE_SENSE: v = probe_sense; break;
        case DIGITAL_FILTER: v = filter_ms; break;
        case POINTER: v = pointer[channel]; break;
        }
    }
    pthread_mutex_unlock(&lock);
    return v;
}

void write_encoder64(short command, short channel, long long value)
{
    pthread_mutex_lock(&lock);
    if (opened && channel >= 0 && channel < channels) {
        scan();
        switch (command) {
        case PROBE_FUNC: probe_func = value != 0; break;
        case PROBE_SENSE: probe_sense = value != 0; break;
        case DIGITAL_FILTER: filter_ms = value < 1 ? 1 : (int)value; break;
        case POINTER: pointer[channel] = (int)value; break;
        }
    }
    pthread_mutex_unlock(&lock);
}

int read_encoder(short command, short channel) { return (int)read_encoder64(command, channel); }

void write_encoder(short command, short channel, int value) { write_encoder64(command, channel, value); }

const char *enclib_version(void) { return "enclib64 stand-in 1.00"; }
