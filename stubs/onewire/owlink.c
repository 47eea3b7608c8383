/* Stand-in for the 1-Wire link layer (owAcquireEx, owRelease, owTouchReset, owTouchBit,
 * owTouchByte, owTouchBytePower, owLevel) that 026 oneWire calls through DllImport("*") and
 * that drove a USB 1-Wire adapter (DS2490 on WinUSB). It simulates one adapter, "DS2490-1",
 * with three DS18B20 thermometers on its bus, slot by slot: each time slot is the wired-AND of
 * the master's bit and the bits of the devices that are sending. The devices answer a reset with
 * presence and follow the ROM commands (SEARCH_ROM F0, READ_ROM 33, MATCH_ROM 55, SKIP_ROM CC)
 * and the function commands CONVERT_T 44 (takes a new temperature, which drifts slowly) and
 * READ_SCRATCHPAD BE (9 bytes, the last the Dallas CRC8 of the first 8). ROM ids are family
 * 0x28, a 48-bit serial and their CRC8.
 * owsim_glitch(port) makes the next scratchpad read carry one wrong bit (line noise), so its
 * CRC no longer matches. */
#include <math.h>
#include <string.h>
#include <time.h>

#define NDEV 3
enum { IDLE, ROMCMD, MATCH, SEARCH, TXROM, FUNC, TXSP, DONE };

struct dev {
    unsigned char rom[8], sp[9];
    int state, bit, phase;
    unsigned char shift;
    double base;
};

static struct dev devs[NDEV];
static int acquired, level, glitch;

static unsigned char crc8(const unsigned char *p, int n)
{
    unsigned char crc = 0;
    for (int i = 0; i < n; i++) {
        unsigned char b = p[i];
        for (int j = 0; j < 8; j++, b >>= 1) {
            int mix = (crc ^ b) & 1;
            crc >>= 1;
            if (mix) crc ^= 0x8C;
        }
    }
    return crc;
}

static void setup(void)
{
    static const unsigned char serial[NDEV][6] = {
        { 0x6B, 0x3C, 0x91, 0x05, 0x00, 0x00 },
        { 0x12, 0xA7, 0x44, 0x05, 0x00, 0x00 },
        { 0xF0, 0x0D, 0x8E, 0x04, 0x00, 0x00 } };
    for (int i = 0; i < NDEV; i++) {
        memset(&devs[i], 0, sizeof devs[i]);
        devs[i].rom[0] = 0x28;
        memcpy(devs[i].rom + 1, serial[i], 6);
        devs[i].rom[7] = crc8(devs[i].rom, 7);
        devs[i].base = 19.5 + 1.75 * i;
        /* power-on scratchpad: +85 C, TH 75, TL 70, 12-bit */
        unsigned char sp[9] = { 0x50, 0x05, 0x4B, 0x46, 0x7F, 0xFF, 0x00, 0x10, 0 };
        memcpy(devs[i].sp, sp, 9);
        devs[i].sp[8] = crc8(sp, 8);
    }
}

/* a new conversion: the temperature drifts around the sensor's base, in 1/16 C steps */
static void convert(struct dev *d, int i)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    double t = ts.tv_sec + ts.tv_nsec / 1e9;
    short raw = (short)lround((d->base + 0.8 * sin(t / 20.0 + i)) * 16.0);
    d->sp[0] = (unsigned char)(raw & 0xFF);
    d->sp[1] = (unsigned char)((raw >> 8) & 0xFF);
    d->sp[8] = crc8(d->sp, 8);
}

static int sending(const struct dev *d)
{
    return d->state == TXROM || d->state == TXSP || (d->state == SEARCH && d->phase < 2);
}

static int outbit(const struct dev *d)
{
    int b;
    switch (d->state) {
    case TXROM: return (d->rom[d->bit / 8] >> (d->bit % 8)) & 1;
    case TXSP: return (d->sp[d->bit / 8] >> (d->bit % 8)) & 1;
    case SEARCH:
        b = (d->rom[d->bit / 8] >> (d->bit % 8)) & 1;
        return d->phase == 0 ? b : !b;
    }
    return 1;
}

/* the device takes the slot's bus value */
static void take(struct dev *d, int i, int bus)
{
    switch (d->state) {
    case ROMCMD:
    case FUNC:
        d->shift |= (unsigned char)(bus << d->bit);
        if (++d->bit < 8) return;
        d->bit = 0;
        if (d->state == ROMCMD) {
            switch (d->shift) {
            case 0xF0: d->state = SEARCH; d->phase = 0; break;
            case 0x33: d->state = TXROM; break;
            case 0x55: d->state = MATCH; break;
            case 0xCC: d->state = FUNC; break;
            default: d->state = IDLE;
            }
        } else if (d->shift == 0x44) {
            convert(d, i);
            d->state = DONE;
        } else if (d->shift == 0xBE) {
            if (glitch) { d->sp[0] ^= 0x01; glitch = 0; } /* the CRC byte stays as it was */
            d->state = TXSP;
        } else
            d->state = IDLE;
        d->shift = 0;
        return;
    case MATCH:
        if (bus != ((d->rom[d->bit / 8] >> (d->bit % 8)) & 1)) { d->state = IDLE; return; }
        if (++d->bit == 64) { d->bit = 0; d->state = FUNC; }
        return;
    case SEARCH:
        if (d->phase < 2) { d->phase++; return; }
        if (bus != ((d->rom[d->bit / 8] >> (d->bit % 8)) & 1)) { d->state = IDLE; return; }
        d->phase = 0;
        if (++d->bit == 64) { d->bit = 0; d->state = FUNC; }
        return;
    case TXROM:
        if (++d->bit == 64) { d->bit = 0; d->state = FUNC; }
        return;
    case TXSP:
        if (++d->bit == 72) { d->bit = 0; d->state = IDLE; }
        return;
    }
}

int owAcquireEx(const char *port)
{
    if (acquired || port == NULL || strcmp(port, "DS2490-1") != 0) return -1;
    setup();
    acquired = 1;
    level = 0;
    return 0;
}

void owRelease(int portnum)
{
    if (portnum == 0) acquired = 0;
}

int owTouchReset(int portnum)
{
    if (portnum != 0 || !acquired) return 0;
    for (int i = 0; i < NDEV; i++) {
        devs[i].state = ROMCMD;
        devs[i].bit = devs[i].phase = 0;
        devs[i].shift = 0;
    }
    level = 0;
    return 1; /* presence */
}

int owTouchBit(int portnum, int sendbit)
{
    if (portnum != 0 || !acquired) return 0;
    int bus = sendbit & 1;
    for (int i = 0; i < NDEV; i++)
        if (sending(&devs[i])) bus &= outbit(&devs[i]);
    for (int i = 0; i < NDEV; i++) take(&devs[i], i, bus);
    return bus;
}

int owTouchByte(int portnum, int sendbyte)
{
    int got = 0;
    for (int i = 0; i < 8; i++) got |= owTouchBit(portnum, (sendbyte >> i) & 1) << i;
    return got;
}

/* sends the byte, then switches the bus to strong pull-up (parasite power for CONVERT_T) */
int owTouchBytePower(int portnum, int sendbyte)
{
    int got = owTouchByte(portnum, sendbyte);
    if (portnum == 0 && acquired) level = 2;
    return got;
}

/* sets the bus level (0 normal, 2 strong pull-up) and returns the level now in force */
int owLevel(int portnum, int newlevel)
{
    if (portnum != 0 || !acquired) return -1;
    level = newlevel;
    return level;
}

void owsim_glitch(int portnum)
{
    if (portnum == 0) glitch = 1;
}
