/*
 * Declares two IDispatch-only callback interfaces, one receiving motion items and one receiving
 * joystick items, each with a single method at DispId 1. Each is paired with a delegate that
 * copies that method's parameter list. Calls reach an implementation through IDispatch::Invoke, so
 * DispId 1 is what selects the method, and ComVisible(false) keeps both delegates out of COM
 * exports.
 */
namespace BribeDor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComImport, Guid("8A683F63-448D-4DCF-9179-EF0A7FC72B9A"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1000)]
    public interface __ClassMotion
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MotionEvent([In, MarshalAs(UnmanagedType.Interface)] ClassMotionItem pItem);
    }

    [      ComVisible(false)]
    public delegate void __ClassMotion_MotionEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassMotionItem pItem);

    [      ComImport, Guid("49606B5D-8A7C-4BAF-AA75-46DAC7664ED9"), TypeLibType(0x1000), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __ClassJoystick
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void JoystickEvent([In, MarshalAs(UnmanagedType.Interface)] ClassJoystickItem pItem);
    }

    [      ComVisible(false)]
    public delegate void __ClassJoystick_JoystickEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassJoystickItem pItem);
}
