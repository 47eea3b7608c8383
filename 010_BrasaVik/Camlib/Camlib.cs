/*
 * Declares the P/Invoke surface of the camera library: opening it, enumerating cameras,
 * allocating, configuring and syncing captures, and polling and copying frames. The structs are
 * sequential and several carry a fixed Size, so their fields must keep the native offsets when
 * changed. The only managed body is the public copy_capture_buffer overload, which passes the
 * buffer length on to the private import.
 */
namespace Velbetor
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Wrapper around the native camera library CamLib64.DLL: static imports with the structs and
    /// enums their callers fill in. Capture ids, camera ids and the library handle are nonzero when
    /// valid; the setup calls return 0 on failure.
    /// </summary>
    public class Camlib
    {
        /// <summary>
        /// Every import below takes its library name from this constant, so changing it redirects
        /// all of them.
        /// </summary>
        private const string Dll = "camlib64.dll";   // CamLib64.DLL, as Mono finds it on Linux

        // Two generations of callers spell some members differently; both names share a value.
        public enum CAM_CLIENT_TYPES { CLIENT_TYPE_SINGLE_CLIENT = 0, CAMLIB_DIALOG_CLIENT = 0 }
        public enum CAM_OPERATION_MODES { CAM_OP_CONTINUOUS = 0 }
        public enum CAM_CAPTURE_TYPES { CAPTURE_TYPE_CAM_MEM = 3 }
        public enum CAM_FORMAT_TYPES { FORMAT_BGR32 = 1 }
        public enum CAPTURE_CONTROL_TYPES { CAPTURE_CONTROL_RESET = 4 }
        public enum CAM_SYNC_TYPES { CAM_SYNC_NONE = 0, CAM_SYNC_TIMER = 1, CAM_SYNC_FORCE_WAIT = 2 }
        /// <summary>
        /// Aliased members share one value, so they compare equal and Enum.ToString on that value
        /// may return either name.
        /// </summary>
        public enum CAPTURE_AUTO_ADJUST_MODES { AUTO_OFF = 0, CAM_AUTO_ADJUST_OFF = 0, AUTO_LEVELS = 1, CAM_AUTO_ADJUST_LEVELS = 1 }
        public enum CAPTURE_AUTO_EXPOSURE_MODES { AE_OFF = 0, CAM_AUTO_EXPOSURE_OFF = 0, CAM_AUTO_EXPOSURE_DO_GAIN = 1, AE_EXPOSURE_TIME_ONLY = 2 }
        public enum CAPTURE_IMAGE_ADUSTMENT_TYPES { NO_ADJUST = 0, CAM_IMAGE_MONO8_ADJUST = 1 }

        /// <summary>
        /// With CharSet.Ansi, ByValTStr stores descr inline as 64 bytes and keeps room for a
        /// terminating null, so at most 63 characters come through.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public struct CAM_IDENTIFICATION
        {
            public uint id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)] public string descr;
            public uint max_capture_size;   // pixels
        }

        /// <summary>Window on the sensor: left/top offset and width/height in camera pixels.</summary>
        [StructLayout(LayoutKind.Sequential, Size = 48)]
        public struct CAM_WINDOW { public int cx, cy, dx, dy; }

        /// <summary>Window a timer capture draws into, scaled to dx by dy.</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct DEST_WINDOW { public IntPtr hwnd; public int dx, dy, ox, oy; }

        /// <summary>
        /// The two doubles fill 16 bytes and Size pads the struct to 48, which sets the stride of
        /// the four copies inside CAPTURE_IMAGE_ADJUSTMENT.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Size = 48)]
        public struct CAPTURE_COLOUR_ADJUSTMENT { public double contrast, brightness; }

        /// <summary>
        /// The four adjustments take 4 x 48 = 192 bytes, greyscale sits at offset 192 and ends at
        /// 196, and Size pads the rest to 232.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Size = 232)]
        public struct CAPTURE_IMAGE_ADJUSTMENT
        {
            public CAPTURE_COLOUR_ADJUSTMENT rgbColourAdjust, redColourAdjust, greenColourAdjust, blueColourAdjust;
            public int greyscale;
        }

        /// <summary>
        /// Eight doubles take 64 bytes, exposure_mode lies at 64 and num_filter_frames at 68, so 72
        /// bytes are used and Size pads to 112.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Size = 112)]
        public struct CAPTURE_AUTO_EXPOSURE_PARAMS
        {
            public double flicker_frequency, nominal_gain, min_gain, max_gain;
            public double nominal_integration_time, min_integration_time, max_integration_time;
            public double gain_and_integration_time_ratio;
            public CAPTURE_AUTO_EXPOSURE_MODES exposure_mode;
            public int num_filter_frames;
        }

        /// <summary>
        /// exposure fills bytes 0 to 112, adjust_mode and adjustment_type lie at 112 and 116, the
        /// thresholds at 120 and 128, ending at 136, and Size pads to 168.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Size = 168)]
        public struct CAPTURE_AUTO_ADJUST_PARAMS
        {
            public CAPTURE_AUTO_EXPOSURE_PARAMS exposure;
            public CAPTURE_AUTO_ADJUST_MODES adjust_mode;
            public CAPTURE_IMAGE_ADUSTMENT_TYPES adjustment_type;
            public double min_threshold, max_threshold;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CAPTURE_SYNC_PARAMETERS { public CAM_SYNC_TYPES sync_type; public int Capture; public int invert_logic; }

        [StructLayout(LayoutKind.Sequential)]
        public struct CAPTURE_PARAMSET { public double integration_time, gain; }

        /// <summary>
        /// Without a Size, default 8-byte alignment sets the offsets: focus 0, frame_number 8,
        /// frame_quality 16, paramset 24, actual_rate 40, time_stamp 48, us_time_stamp 56, the
        /// error counts 64 and 68, 72 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct CAPTURE_FRAME_INFO
        {
            public double focus;
            public uint frame_number;
            public double frame_quality;
            public CAPTURE_PARAMSET paramset;
            public double actual_rate;
            public uint time_stamp;        // ms
            public ulong us_time_stamp;    // µs
            public uint crc_errors, usb_errors;
        }

        [DllImport(Dll)] public static extern uint open_cam(CAM_CLIENT_TYPES client);
        [DllImport(Dll)] public static extern short close_cam();
        [DllImport(Dll)] public static extern uint reset_cam();
        [DllImport(Dll)] public static extern uint num_cameras();
        /// <summary>
        /// [In, Out] has the marshaller copy the entries, descriptions included, back into ids once
        /// the call returns.
        /// </summary>
        [DllImport(Dll)] public static extern uint enumerate_cameras([In, Out] CAM_IDENTIFICATION[] ids, uint max);
        [DllImport(Dll)] public static extern uint alloc_capture(uint camera);
        [DllImport(Dll)] public static extern uint reset_capture(uint capture);
        [DllImport(Dll)] public static extern uint free_capture(uint capture);
        [DllImport(Dll)] public static extern uint setup_timer_capture(uint capture, double rate, ref DEST_WINDOW dest, CAM_OPERATION_MODES mode, ref CAM_WINDOW cam, int res, double integration_time, double gain, ref CAPTURE_IMAGE_ADJUSTMENT adj);
        [DllImport(Dll)] public static extern uint setup_capture(uint capture, CAM_OPERATION_MODES mode, double rate, ref CAM_WINDOW cam, int res, double integration_time, double gain, CAM_CAPTURE_TYPES capture_type, CAM_FORMAT_TYPES format, ref int frame_size, ref CAPTURE_IMAGE_ADJUSTMENT adj);
        [DllImport(Dll)] public static extern uint setup_auto_adjust(uint capture, ref CAPTURE_AUTO_ADJUST_PARAMS aaparams);
        [DllImport(Dll)] public static extern uint setup_sync(uint camera, int channel, ref CAPTURE_SYNC_PARAMETERS sync);
        [DllImport(Dll)] public static extern uint chain_capture(uint capture, int chained_capture);
        [DllImport(Dll)] public static extern uint capture_control(uint capture, CAPTURE_CONTROL_TYPES control);
        [DllImport(Dll)] public static extern uint capture_occured(uint capture, ref CAPTURE_FRAME_INFO info);

        /// <summary>
        /// The private import takes the length explicitly; the public overload shares its name but
        /// not its signature, so callers outside the class reach only the overload.
        /// </summary>
        [DllImport(Dll, EntryPoint = "copy_capture_buffer")]
        private static extern uint copy_capture_buffer(uint capture, [Out] byte[] buffer, ref CAPTURE_FRAME_INFO info, uint length);

        /// <summary>Copies the latest frame into buffer, at most its length; 1 when a frame was copied.</summary>
        public static uint copy_capture_buffer(uint capture, ref byte[] buffer, ref CAPTURE_FRAME_INFO info)
        {
            // A null buffer throws NullReferenceException here, before the library is called.
            return copy_capture_buffer(capture, buffer, ref info, (uint)buffer.Length);
        }
    }
}
