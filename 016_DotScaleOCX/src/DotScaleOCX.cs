/*
 * Declares the managed side of a COM control so .NET code can call it and receive its events.
 * DotScaleControlClass and DotScaleControl___v0 expose the control's methods, each bound to a
 * fixed dispatch ID, and the runtime forwards every call to the COM object. The two sink helpers
 * implement the control's outgoing interfaces: the COM object calls them, and each callback is
 * passed to a public delegate field if one has been assigned. Nothing in these classes assigns
 * those fields or the cookie.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX
{
    /// <summary>
    /// Receives settings callbacks from COM and hands each one to its matching delegate, so
    /// subscribers never have to implement the COM interface themselves.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __ProgramSettings_SinkHelper : object, __ProgramSettings
    {
        /// <summary>
        /// Each delegate field is public and null after construction, so any of the six callbacks
        /// may have no handler.
        /// </summary>
        public __ProgramSettings_GetSettingEventHandler m_GetSettingDelegate;

        public __ProgramSettings_GetUserSettingEventHandler m_GetUserSettingDelegate;

        public __ProgramSettings_GetIndexedSettingEventHandler m_GetIndexedSettingDelegate;

        public __ProgramSettings_SaveSettingEventHandler m_SaveSettingDelegate;

        public __ProgramSettings_SaveUserSettingEventHandler m_SaveUserSettingDelegate;

        public __ProgramSettings_SaveIndexedSettingEventHandler m_SaveIndexedSettingDelegate;

        /// <summary>
        /// Set to 0 by the constructor; nothing in this class changes it afterwards.
        /// </summary>
        public int m_dwCookie;

        internal __ProgramSettings_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_GetSettingDelegate = null;
            this.m_GetUserSettingDelegate = null;
            this.m_GetIndexedSettingDelegate = null;
            this.m_SaveSettingDelegate = null;
            this.m_SaveUserSettingDelegate = null;
            this.m_SaveIndexedSettingDelegate = null;
        }

        /// <summary>
        /// With no handler this returns at once, and bstrValue and pfFound keep whatever values the
        /// caller passed in, so the caller has to pre-set its not-found defaults.
        /// </summary>
        public void GetSetting(string strAppName, string strSection, string strKey, ref string bstrValue, ref bool pfFound)
        {
            if (this.m_GetSettingDelegate != null)
            {
                this.m_GetSettingDelegate(strAppName, strSection, strKey, ref bstrValue, ref pfFound);
                return;
            }
        }

        public void GetUserSetting(string strAppName, string strSection, string strKey, ref string bstrValue, ref bool pfFound)
        {
            if (this.m_GetUserSettingDelegate != null)
            {
                this.m_GetUserSettingDelegate(strAppName, strSection, strKey, ref bstrValue, ref pfFound);
                return;
            }
        }

        /// <summary>
        /// Same forwarding as GetSetting, with the entry name and lSubEntry index passed through
        /// unchanged to pick one item in an indexed group.
        /// </summary>
        public void GetIndexedSetting(string strAppName, string strSection, string strEntry, int lSubEntry, string strKey, ref string bstrValue, ref bool pfFound)
        {
            if (this.m_GetIndexedSettingDelegate != null)
            {
                this.m_GetIndexedSettingDelegate(strAppName, strSection, strEntry, lSubEntry, strKey, ref bstrValue, ref pfFound);
                return;
            }
        }

        /// <summary>
        /// The three Save callbacks pass an int by reference in the position where the Get
        /// callbacks pass the value string; a missing handler leaves both ref arguments unchanged.
        /// </summary>
        public void SaveSetting(string strAppName, string strSection, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound)
        {
            if (this.m_SaveSettingDelegate != null)
            {
                this.m_SaveSettingDelegate(strAppName, strSection, strKey, ref pfWritten_Replaces_bstrValue, ref pfFound);
                return;
            }
        }

        public void SaveUserSetting(string strAppName, string strSection, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound)
        {
            if (this.m_SaveUserSettingDelegate != null)
            {
                this.m_SaveUserSettingDelegate(strAppName, strSection, strKey, ref pfWritten_Replaces_bstrValue, ref pfFound);
                return;
            }
        }

        public void SaveIndexedSetting(string strAppName, string strSection, string strEntry, int lSubEntry, string strKey, ref int pfWritten_Replaces_bstrValue, ref bool pfFound)
        {
            if (this.m_SaveIndexedSettingDelegate != null)
            {
                this.m_SaveIndexedSettingDelegate(strAppName, strSection, strEntry, lSubEntry, strKey, ref pfWritten_Replaces_bstrValue, ref pfFound);
                return;
            }
        }
    }

    /// <summary>
    /// Sink for the control's single event; the COM object calls ProbeOccured and this forwards it
    /// to the one delegate field.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __DotScaleControl_SinkHelper : object, __DotScaleControl
    {
        public __DotScaleControl_ProbeOccuredEventHandler m_ProbeOccuredDelegate;

        public int m_dwCookie;

        internal __DotScaleControl_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ProbeOccuredDelegate = null;
        }

        /// <summary>
        /// The three measured values are passed by reference, so a handler can overwrite them and
        /// the new values go back to the COM caller; with no handler they return as they came.
        /// </summary>
        public void ProbeOccured(ref double XMeasured, ref double YMeasured, ref double AMeasured)
        {
            if (this.m_ProbeOccuredDelegate != null)
            {
                this.m_ProbeOccuredDelegate(ref XMeasured, ref YMeasured, ref AMeasured);
                return;
            }
        }
    }
    
    /// <summary>
    /// Imported coclass: the runtime creates the COM object by this GUID, and ComSourceInterfaces
    /// names __DotScaleControl as the event source in its null-terminated list, which makes the
    /// ProbeOccured event subscribable from .NET.
    /// </summary>
    [ComImport, Guid("7CDBB83C-B6A5-4AA4-BEBF-CD340FE1FF6F"), TypeLibType(TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("DotScaleOCX.__DotScaleControl\0\0")]
    public class DotScaleControlClass : _DotScaleControl, DotScaleControl, __DotScaleControl_Event
    {
        /// <summary>
        /// extern with InternalCall has no managed body; the runtime sends the call to the COM
        /// object, so the DispId has to match the control's type library.
        /// </summary>
        [DispId(1610809376), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Initialize();

        /// <summary>
        /// MarshalAs Struct returns a VARIANT, and its contents reach the caller as a boxed object.
        /// </summary>
        [DispId(1610809378), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object LoadDotMap();

        [DispId(1610809382), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool InitializeDS();

        [DispId(1610809383), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ClearDotMap();

        /// <summary>
        /// Each [In][Out] ref argument is sent to the control and read back after the call, so
        /// callers supply initial values and receive results in the same variables.
        /// </summary>
        [DispId(1610809386), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ReadPosition([In][Out] ref bool ReadLastProbedPoint, [In][Out] ref double XPosition, [In][Out] ref double YPosition, [In][Out] ref double APosition);

        [DispId(1610809387), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ReadPositionANDCell([In][Out] ref double XPosition, [In][Out] ref double YPosition, [In][Out] ref double APosition, [In][Out] ref int XCell, [In][Out] ref int YCell);

        [DispId(1610809388), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ReadSwissGrid([In][Out] ref double XPosition, [In][Out] ref double YPosition);

        [DispId(1610809390), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool RawModeON();

        [DispId(1610809391), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Terminate();

        /// <summary>
        /// The getter and setter share one DispId, as COM property get and put do, and each is
        /// forwarded to the control.
        /// </summary>
        [DispId(1745027102)]
        public virtual extern bool FuzzyON { [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Subscribing or unsubscribing is handled by the runtime through the event source
        /// interface named on the class.
        /// </summary>
        public virtual extern event __DotScaleControl_ProbeOccuredEventHandler ProbeOccured;
    }
    
    /// <summary>
    /// Hidden COM interface carrying the same members and DispIds as the class, identified by its
    /// own GUID.
    /// </summary>
    [ComImport, Guid("75430272-29C1-4393-A577-73D9E0E7CA37"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DotScaleControl___v0
    {
        [DispId(1610809376), MethodImpl(MethodImplOptions.InternalCall)]
        bool Initialize();

        [DispId(1610809378), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object LoadDotMap();

        [DispId(1610809382), MethodImpl(MethodImplOptions.InternalCall)]
        bool InitializeDS();

        [DispId(1610809383), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ClearDotMap();

        [DispId(1610809386), MethodImpl(MethodImplOptions.InternalCall)]
        bool ReadPosition([In][Out] ref bool ReadLastProbedPoint, [In][Out] ref double XPosition, [In][Out] ref double YPosition, [In][Out] ref double APosition);

        [DispId(1610809387), MethodImpl(MethodImplOptions.InternalCall)]
        bool ReadPositionANDCell([In][Out] ref double XPosition, [In][Out] ref double YPosition, [In][Out] ref double APosition, [In][Out] ref int XCell, [In][Out] ref int YCell);

        [DispId(1610809388), MethodImpl(MethodImplOptions.InternalCall)]
        bool ReadSwissGrid([In][Out] ref double XPosition, [In][Out] ref double YPosition);

        /// <summary>
        /// Member order here sets the interface's vtable slots, so moving this property or adding
        /// members between others changes which COM method each slot calls.
        /// </summary>
        [DispId(1745027102)]
        bool FuzzyON
        {
            [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        [DispId(1610809390), MethodImpl(MethodImplOptions.InternalCall)]
        bool RawModeON();

        [DispId(1610809391), MethodImpl(MethodImplOptions.InternalCall)]
        bool Terminate();
    }
}
