/*
 * Declares two IDispatch-only callback interfaces, one receiving I/O items and one receiving
 * probe-head controller items, each with one method at DispId 1. Each is paired with a delegate
 * copying that method's parameter list. Because delivery goes through IDispatch::Invoke, the
 * DispId rather than member order binds each call, and ComVisible(false) hides the delegates from
 * COM exports.
 */
namespace BribeDor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComImport, TypeLibType(0x1000), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("4F409836-87C0-4B39-881F-4BE7A13EC798")]
    public interface __ClassIO
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IOEvent([In, MarshalAs(UnmanagedType.Interface)] ClassIOItem pItem);
    }

    [      ComVisible(false)]
    public delegate void __ClassIO_IOEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassIOItem pItem);

    [      ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1000), Guid("AEC648DC-4514-48B2-B556-D1D861EC2089")]
    public interface __ClassProbeHeadController
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void ProbeHeadControllerEvent([In, MarshalAs(UnmanagedType.Interface)] ClassProbeHeadControllerItem pItem);
    }

    [      ComVisible(false)]
    public delegate void __ClassProbeHeadController_ProbeHeadControllerEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassProbeHeadControllerItem pItem);
}
