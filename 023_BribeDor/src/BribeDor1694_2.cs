/*
 * Declares a delegate whose parameter list matches __ClassCamera.CameraEvent, with
 * ComVisible(false) keeping it out of COM exports.
 */
namespace BribeDor
{
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;

    [      ComVisible(false)]
    public delegate void __ClassCamera_CameraEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassCameraItem CameraItem);
}
