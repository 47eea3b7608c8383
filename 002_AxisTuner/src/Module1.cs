/*
 * Binds the native controller library's exported functions as static P/Invoke methods, and pairs
 * an allocator with its matching free on the process heap so that C++-style new and delete calls
 * have managed equivalents. Every import names the same library constant, so all of them resolve
 * from one native module when first called. A missing module or entry point therefore fails at
 * that first call, not at startup. The second class has no logic of its own: each of its methods
 * passes straight through to the import of the same name here.
 */
using System.Runtime.InteropServices;

// The C++/CLI module's global functions: the C++ new/delete operators and the controller's
// Velbetor_* API (libn5api_wrapper; here stubs/n5api_wrapper): first the calls the first-commit
// files name, then, in one marked block, those no first-commit file names.
internal static unsafe class Module1
{
    /// <summary>
    /// Given without a file extension, so the loader's own probing supplies the platform's suffix.
    /// </summary>
    const string Lib = "libn5api_wrapper";

    /// <summary>
    /// The memory comes from AllocHGlobal, so it must go back through delete below, not a native
    /// free. A size above int.MaxValue wraps to a negative int at the cast, before the call.
    /// </summary>
    internal static void* @new(uint size) => (void*)Marshal.AllocHGlobal((int)size);

    internal static void delete(void* p) => Marshal.FreeHGlobal((System.IntPtr)p);

    /// <summary>
    /// No import sets EntryPoint, so each one binds to the native export spelled exactly like its
    /// C# method name, and renaming a method breaks its binding.
    /// </summary>
    [DllImport(Lib)] internal static extern void LoopState(int state, int axis);
    [DllImport(Lib)] internal static extern void* Velbetor_Load_Icon(void* hInstance);
    [DllImport(Lib)] internal static extern void Velbetor_Destroy_Icon(void* hIcon);
    [DllImport(Lib)] internal static extern void Velbetor_close_control();
    [DllImport(Lib)] internal static extern void Velbetor_Reset_Motion();
    [DllImport(Lib)] internal static extern ushort Velbetor_Get_Power_Status();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Collisions();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Max_Time();
    [DllImport(Lib)] internal static extern double Velbetor_Get_System_Update_Rate();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Motion_Status();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status(int axis);
    [DllImport(Lib)] internal static extern short Velbetor_Get_Motion_Error();
    [DllImport(Lib)] internal static extern short Velbetor_Get_System_Error();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Motion_Complete();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_At_Target(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_Error_Type(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_Error(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_Close_Loop_Ack(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_Servo_Enable_Ack(int axis);
    [DllImport(Lib)] internal static extern ushort Velbetor_Get_Axis_Status_SkewId(int axis);
    /// <summary>
    /// For a string return, the marshaller copies the native characters into a new managed string
    /// and then frees the native buffer with CoTaskMemFree, so the native side must have allocated
    /// it that way.
    /// </summary>
    [DllImport(Lib)] internal static extern string Velbetor_Get_Axis_Name(int axis);
    /// <summary>
    /// A raw pointer return is neither copied nor freed here. The caller reads the characters in
    /// place as 16-bit C# chars.
    /// </summary>
    [DllImport(Lib)] internal static extern char* Velbetor_Get_Error_String(short code);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Pitch(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Count(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Channel(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Aux_Channel(int axis);
    /// <summary>
    /// The buffer passes as a bare pointer with no marshalling or length check, so the caller must
    /// keep it pinned or unmanaged and large enough for what the native side writes.
    /// </summary>
    [DllImport(Lib)] internal static extern int Velbetor_Read_Fifo_Data(double* buffer, int size, int start, int numAxes);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Digital_Input_By_Module(int module, int input);
    [DllImport(Lib)] internal static extern int Velbetor_Drive_Enabled(int axis);
    /// <summary>
    /// A bool parameter marshals by default as a 4-byte Win32 BOOL, not a one-byte C++ bool.
    /// </summary>
    [DllImport(Lib)] internal static extern void Velbetor_Drive_Enable(int axis, bool enable);
    [DllImport(Lib)] internal static extern int Velbetor_Get_System_Digital_Input(ushort n);
    [DllImport(Lib)] internal static extern int Velbetor_Get_System_Digital_Output(ushort n);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Ttl_Digital_Input(ushort n);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Ttl_Digital_Output(ushort n);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Pics_Digital_Input(ushort n);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Pics_Digital_Output(ushort n);
    [DllImport(Lib)] internal static extern void Velbetor_Set_System_Digital_Output(ushort n, ushort value);
    [DllImport(Lib)] internal static extern void Velbetor_Set_Ttl_Digital_Output(ushort n, ushort value);
    [DllImport(Lib)] internal static extern void Velbetor_Set_Pics_Digital_Output(ushort n, ushort value);
    [DllImport(Lib)] internal static extern void Velbetor_Set_Direction(int direction);
    /// <summary>
    /// The three arrays pass as bare pointers, so their lengths are not checked against numAxes
    /// here. The four bool flags marshal as 4-byte BOOLs.
    /// </summary>
    [DllImport(Lib)] internal static extern int Velbetor_Prepare_Axis_Move(int numAxes, int* axes, double* positions1, double* positions2, bool oneWay, bool incremental, double speed, bool probe, double probeSpeed);
    [DllImport(Lib)] internal static extern int Velbetor_Get_Motion_Ready();
    [DllImport(Lib)] internal static extern int Velbetor_Move_Axis();

    // ---- Names no first-commit file gives, chosen for the stand-in: opening the controller, the
    // axis and I/O counts, the version, the axis readings, the trace set-up and the jog, force,
    // zero, datum, reset, limits and calibration calls. ----
    [DllImport(Lib)] internal static extern short Velbetor_open_control();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Num_Axes();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Digital_Inputs();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Digital_Outputs();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Ttl_Inputs();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Ttl_Outputs();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Pics_Inputs();
    [DllImport(Lib)] internal static extern short Velbetor_Get_Num_Pics_Outputs();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Num_Axis_Digital_Inputs();
    /// <summary>
    /// Marshalled like Velbetor_Get_Axis_Name: copied, then the native buffer freed.
    /// </summary>
    [DllImport(Lib)] internal static extern string Velbetor_Get_Version();
    [DllImport(Lib)] internal static extern int Velbetor_Get_Axis_Status_Datumed(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Position(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Velocity(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Target(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Lag(int axis);
    [DllImport(Lib)] internal static extern double Velbetor_Get_Axis_Max_Lag(int axis);
    [DllImport(Lib)] internal static extern void Velbetor_Configure_Fifo(int numAxes, int* axes, int* types);
    [DllImport(Lib)] internal static extern void Velbetor_Enable_Fifo();
    [DllImport(Lib)] internal static extern void Velbetor_Disable_Fifo();
    [DllImport(Lib)] internal static extern void Velbetor_Jog_Axis(int axis, double speed);
    [DllImport(Lib)] internal static extern void Velbetor_Force_Axis(int axis, int type, double value);
    [DllImport(Lib)] internal static extern void Velbetor_Zero_Axis(int axis);
    [DllImport(Lib)] internal static extern int Velbetor_Datum_Axis(int axis);
    [DllImport(Lib)] internal static extern void Velbetor_Reset_Axis(int axis);
    [DllImport(Lib)] internal static extern void Velbetor_Disable_Limits(int axis, bool disable);
    /// <summary>
    /// The path is copied into a narrow native string that lasts only for the call.
    /// </summary>
    [DllImport(Lib)] internal static extern int Velbetor_Load_Probe_Calibration(string path);
}

// The SWIG-style class GraphForm calls for the same three functions.
internal static unsafe class _libn5api_wrapperPINVOKE
{
    /// <summary>
    /// Each forwarder adds only a call frame. Its results and its load failures are those of the
    /// Module1 import it calls.
    /// </summary>
    internal static void* Velbetor_Load_Icon(void* hInstance) => Module1.Velbetor_Load_Icon(hInstance);
    internal static void Velbetor_Destroy_Icon(void* hIcon) => Module1.Velbetor_Destroy_Icon(hIcon);
    internal static double Velbetor_Get_System_Update_Rate() => Module1.Velbetor_Get_System_Update_Rate();
}
