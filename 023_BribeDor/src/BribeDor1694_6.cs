/*
 * Declares eight delegates for the __ClassController callbacks other than
 * ProbeHeadControllerEvent. Each copies its callback's parameter list one for one, including the
 * marshalling of the item as a COM interface, and ComVisible(false) keeps them out of COM exports.
 */
namespace BribeDor
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComVisible(false)]
    public delegate void __ClassController_CameraEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassCameraItem CameraItem);

    [      ComVisible(false)]
    public delegate void __ClassController_ErrorEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassErrorItem pError);

    [      ComVisible(false)]
    public delegate void __ClassController_IOEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassIOItem pItem);

    [      ComVisible(false)]
    public delegate void __ClassController_JoystickEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassJoystickItem pItem);

    [      ComVisible(false)]
    public delegate void __ClassController_MotionEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassMotionItem pItem);

    [      ComVisible(false)]
    public delegate void __ClassController_ProbeEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassProbeItem pItem);

    /// <summary>
    /// This is the only parameterless delegate here, matching ResetEvent, which passes no item.
    /// </summary>
    [      ComVisible(false)]
    public delegate void __ClassController_ResetEventEventHandler();

    [      ComVisible(false)]
    public delegate void __ClassController_UpdatePositionEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pPos);
}
