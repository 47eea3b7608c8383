/* Stand-in for the two kernel32 calls 026 oneWire makes through DllImport("*"): Sleep and
 * GetTickCount64 (milliseconds since an arbitrary start, here the monotonic clock). */
#include <time.h>

void Sleep(unsigned int ms)
{
    struct timespec ts = { ms / 1000, (long)(ms % 1000) * 1000000L };
    while (nanosleep(&ts, &ts) != 0) {}
}

unsigned long long GetTickCount64(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (unsigned long long)ts.tv_sec * 1000ULL + (unsigned long long)(ts.tv_nsec / 1000000L);
}
