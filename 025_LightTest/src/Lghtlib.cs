/*
 * Exposes a native lighting driver to managed code through P/Invoke. Each call maps to an export
 * of the same library: a version query, open and close calls, and a read and write that take a
 * numeric command code and a channel. The COMMANDS enum supplies those codes, which must be cast
 * to short to be passed as the command argument.
 */
namespace Velbetor
{
    using System;
    using System.Runtime.InteropServices;

    public class Lghtlib
    {
        public Lghtlib()
        {
        }

        /// <summary>
        /// Codes fall in blocks: 7 to 12 are general unit queries, the 20s cover the ring, the 30s
        /// and 40s the two auxiliary outputs, the 50s the steppers, and the 60s focus.
        /// </summary>
        public enum COMMANDS
        {
            NUM_UNITS = 7,
            UNIT_TYPE = 8,
            VERSION_NUM = 9,
            ENABLE = 10,
            READY = 11,
            RING_LED_MODE = 12,
            RING_ENABLE = 20,
            RING_POWER = 21,
            RING_POWER_MAX = 22,
            RING_WIDTH = 23,
            RING_WIDTH_MAX = 24,
            RING_DIRECTION = 25,
            RING_DIRECTION_MAX = 26,
            AUX1_ENABLE = 30,
            AUX1_POWER = 31,
            AUX1_POWER_MAX = 32,
            AUX2_ENABLE = 40,
            AUX2_POWER = 41,
            AUX2_POWER_MAX = 42,
            STEP_POSITION = 50,
            STEP_INPUTS = 51,
            STEP_FEED = 52,
            STEP_ACCEL = 53,
            STEP_DECEL = 54,
            STEP_KV = 55,
            STEP_VFF = 56,
            LIMIT_POSITION = 57,
            NUM_STEPPERS = 58,
            FOCUS_CAPTURE = 60,
            FOCUS_NUMBER = 61,
            FOCUS_STATE = 62,
            FOCUS_THRESHOLD = 63,
        }

        private const string DLLImportReference = "lghtlb64.dll";

        /// <summary>
        /// The returned native string is owned by the driver and is copied into a managed string
        /// without being freed.
        /// </summary>
        public static string lightlib_version()
        {
            // If the driver returns a null pointer, PtrToStringAnsi returns null instead of
            // throwing.
            return Marshal.PtrToStringAnsi(lightlib_version_native());
        }

        /// <summary>
        /// EntryPoint binds this private managed name to the native export, and ExactSpelling stops
        /// the runtime from also searching for A or W suffixed variants.
        /// </summary>
        [DllImport("lghtlb64.dll", EntryPoint = "lightlib_version", ExactSpelling = true)]
        private static extern IntPtr lightlib_version_native();

        [DllImport("lghtlb64.dll", EntryPoint = "open_light", ExactSpelling = true)]
        public static extern short open_light();

        [DllImport("lghtlb64.dll", EntryPoint = "close_light", ExactSpelling = true)]
        public static extern void close_light();

        [DllImport("lghtlb64.dll", EntryPoint = "read_light", ExactSpelling = true)]
        public static extern int read_light(short command, short channel);

        [DllImport("lghtlb64.dll", EntryPoint = "write_light", ExactSpelling = true)]
        public static extern void write_light(short command, short channel, int value);
    }
}
