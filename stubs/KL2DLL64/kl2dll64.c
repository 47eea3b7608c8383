/* Stand-in for KL2DLL64.DLL, the licence-dongle (KEYLOK-type key) driver that 018 Security calls
 * through KFUNC(command, arg2, arg3, arg4). No key can be had here: this driver answers as a
 * machine with no dongle plugged in, always. Every command finds no key and gets 0 back, so
 * the check/challenge, read-authorise and serial reads all fail and every licence check refuses.
 * kfunc_calls() counts the commands the driver was asked (what a test may look at). */
static int calls;

unsigned int KFUNC(int command, int arg2, int arg3, int arg4)
{
    (void)command; (void)arg2; (void)arg3; (void)arg4;
    calls++;
    return 0; /* no key on any port: nothing answers */
}

int kfunc_calls(void) { return calls; }
