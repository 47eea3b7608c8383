/* Stand-in for the light controller driver lghtlb64.dll (also loaded as LGHTLB64.DLL /
 * LGHTLB32.DLL): open_light, close_light, read_light, write_light, lightlib_version over a
 * simulated unit's register table.  The unit type comes from LGHTLB_UNIT_TYPE at open_light
 * (1 = 022 ring of 64 LEDs with one stepper, 2 = Z1 ring of 16 LEDs with stepper and focus,
 * 3 = 036 ring of LGHTLB_LEDS LEDs, 16 or 32); the default is 1.  Writes out of a register's
 * range are refused.  The stepper moves register 50's position toward the target written to
 * it at the feed of register 52 (steps/s) between the travel limits -57..+57 (input bits 4
 * and 8 of register 51); a focus run (62 = 1 with a camera handle in 60) stops at the best
 * sharpness above the threshold of 63, counts it in 61 and sets 62 = 2, or 62 = 3 when it
 * reaches a limit or has no camera. */
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <math.h>

#define NREG 100
#define FOCUS_BEST 12000.0   /* stepper position of the sharpest image */
#define FOCUS_SPREAD 3000.0

static int reg[NREG];
static int is_open;
static double pos, target, last_t, last_sharp;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

static double sharpness(double p)
{
    double d = (p - FOCUS_BEST) / FOCUS_SPREAD;
    return 1000.0 * exp(-d * d);
}

static int max_of(int r)
{
    switch (r) {
    case 10: case 12: case 20: case 30: case 40: return 1;
    case 21: return reg[22];
    case 23: return reg[24];
    case 25: return reg[26];
    case 31: return reg[32];
    case 41: return reg[42];
    default: return -1; /* read-only */
    }
}

/* Advances the stepper and a running focus search to the present time. */
static void step(void)
{
    double t = now(), dt = t - last_t, lim = reg[57];
    last_t = t;
    if (reg[58] == 0) return;
    if (reg[62] == 1 && reg[60] == 0) reg[62] = 3;
    if (reg[52] > 0 && pos != target) {
        double d = reg[52] * dt, p = pos;
        pos = target > pos ? (pos + d > target ? target : pos + d) : (pos - d < target ? target : pos - d);
        if (pos > lim) pos = lim;
        if (pos < -lim) pos = -lim;
        if (reg[62] == 1) {
            double s0 = sharpness(p), s1 = sharpness(pos);
            last_sharp = s1;
            if (s1 < s0 && s0 >= reg[63]) {   /* passed the peak: go back to it */
                pos = target = p;
                reg[52] = 0;
                reg[61]++;
                reg[62] = 2;
            }
        }
    }
    reg[51] = (pos >= lim ? 4 : 0) | (pos <= -lim ? 8 : 0);
    if (reg[62] == 1 && reg[51]) reg[62] = 3;
}

const char *lightlib_version(void)
{
    /* The string is the driver's own; the caller copies it. */
    return "lghtlb64 stand-in 1.0";
}

short open_light(void)
{
    const char *u = getenv("LGHTLB_UNIT_TYPE"), *l = getenv("LGHTLB_LEDS");
    int unit = u ? atoi(u) : 1, leds = l ? atoi(l) : 16;
    if (unit < 1 || unit > 3) unit = 1;
    if (unit == 3 && leds != 32) leds = 16;
    if (!is_open && reg[8] != unit) {   /* power-up state of a new unit */
        memset(reg, 0, sizeof reg);
        reg[7] = 1;
        reg[8] = unit;
        reg[9] = 100;
        reg[22] = reg[32] = reg[42] = 255;
        reg[24] = unit == 1 ? 64 : unit == 2 ? 16 : leds;
        reg[26] = unit == 1 ? 31 : reg[24] - 1;
        reg[21] = 127;
        reg[57] = 50000;
        reg[58] = unit == 3 ? 0 : 1;
        reg[63] = 10;
        pos = target = 0;
    }
    is_open = 1;
    reg[11] = 1;
    last_t = now();
    return 0;
}

short close_light(void)
{
    step();
    is_open = 0;
    reg[11] = 0;
    return 0;
}

int read_light(short command, short channel)
{
    (void)channel;
    if (!is_open || command < 0 || command >= NREG) return 0;
    step();
    if (command == 50) return (int)lround(pos);
    if (command == 90) return (int)lround(last_sharp);
    return reg[command];
}

void write_light(short command, short channel, int value)
{
    (void)channel;
    if (!is_open || command < 0 || command >= NREG) return;
    step();
    if (command == 50) { target = value; return; }
    if (command == 52 || (command >= 53 && command <= 56) || command == 60 || command == 63) {
        if (value >= 0) reg[command] = value;
        return;
    }
    if (command == 62) {
        if (value >= 0 && value <= 1) { reg[62] = value; last_sharp = sharpness(pos); }
        return;
    }
    if (value < 0 || value > max_of(command)) return;  /* out of range: refused */
    reg[command] = value;
}
