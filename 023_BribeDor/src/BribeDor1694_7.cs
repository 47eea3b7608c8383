/*
 * Declares the delegate matching __ClassController.ProbeHeadControllerEvent, hidden from COM
 * exports by ComVisible(false).
 */
namespace BribeDor
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComVisible(false)]
    public delegate void __ClassController_ProbeHeadControllerEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassProbeHeadControllerItem pItem);
}
