/*
 * Hosts two ActiveX controls in Windows Forms through AxHost subclasses: one exposes calls for
 * reading probe positions and working with the dot map, and the other exposes get and save calls
 * for settings. Each wrapper keeps the control's COM interface in a field that AttachInterfaces
 * fills, and every property or method throws InvalidActiveXStateException while that field is
 * null. CreateSink connects a multicaster object to the control's event source. When the control
 * fires an event, the multicaster packs the arguments into a plain event object, raises the
 * wrapper's .NET event, then copies the writable fields back into the by-ref arguments so handlers
 * can answer the control. DetachSink disconnects that connection.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
namespace AxDotScaleOCX
{
    /// <summary>
    /// Wrapper class for the ActiveX control DotScaleOCX.DotScaleControl
    /// </summary>
    [DefaultEvent("ProbeOccured"),
     AxHost.Clsid("{7cdbb83c-b6a5-4aa4-bebf-cd340fe1ff6f}"),
     DesignTimeVisible(true)]
    public class AxDotScaleControl : AxHost
    {
        /// <summary>
        /// Typed COM interface of the hosted control. It stays null until AttachInterfaces
        /// succeeds, and each wrapper member checks it before calling through.
        /// </summary>
        private DotScaleOCX._DotScaleControl ocx = null;
        /// <summary>
        /// Receives the control's events for this wrapper; holding it in a field keeps it
        /// referenced while the connection exists.
        /// </summary>
        private AxDotScaleControlEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection between the control's event source and eventMulticaster, which DetachSink
        /// uses to disconnect. It stays null if CreateSink fails.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// AxDotScaleControl constructor. Initializes base class using the CLSID of the ActiveX control
        /// </summary>
        public AxDotScaleControl() 
            : base("7cdbb83c-b6a5-4aa4-bebf-cd340fe1ff6f")
        {
        }


        /// <summary>
        /// Gets or sets the FuzzyON property of the ActiveX control
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),      
        DispId((int) 0x6803001e)]
        public virtual System.Boolean FuzzyON
        {
            get
            {
                // Before AttachInterfaces has run, or if its cast failed, there is no interface to
                // call. The access is then reported as an invalid ActiveX state rather than as a
                // NullReferenceException.
                if (ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FuzzyON", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Reads straight through to the control; no value is cached in the wrapper.
                return ocx.FuzzyON;
            }
            set
            {
                if (ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FuzzyON", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Writes straight to the control. The property is hidden from designer
                // serialization, so it is not written into form code and has to be set at run
                // time.
                ocx.FuzzyON = value;
            }
        }

        /// <summary>
        /// Event: ProbeOccured
        /// </summary>
        public event __DotScaleControl_ProbeOccuredEventHandler ProbeOccured;

        /// <summary>
        /// Method Initialize
        /// </summary>
        public virtual System.Boolean Initialize()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Initialize", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Guard, then forward: the boolean comes from the control and is returned unchanged.
            System.Boolean returnValue = ocx.Initialize();
            return returnValue;
        }

        /// <summary>
        /// Method LoadDotMap
        /// </summary>
        public virtual System.Object LoadDotMap()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("LoadDotMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The result is returned as an untyped object, exactly as the control hands it back.
            System.Object returnValue = ocx.LoadDotMap();
            return returnValue;
        }

        /// <summary>
        /// Method InitializeDS
        /// </summary>
        public virtual System.Boolean InitializeDS()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("InitializeDS", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same guard-then-forward pattern as Initialize, returning the control's boolean.
            System.Boolean returnValue = ocx.InitializeDS();
            return returnValue;
        }

        /// <summary>
        /// Method ClearDotMap
        /// </summary>
        public virtual System.Object ClearDotMap()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ClearDotMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's untyped result unchanged.
            System.Object returnValue = ocx.ClearDotMap();
            return returnValue;
        }

        /// <summary>
        /// Method ReadPosition
        /// </summary>
        public virtual System.Boolean ReadPosition(ref System.Boolean readLastProbedPoint, ref System.Double xPosition, ref System.Double yPosition, ref System.Double aPosition)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ReadPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // All four arguments travel by reference, so the control can overwrite the three
            // coordinates and also readLastProbedPoint, and the caller sees those values after the
            // call.
            System.Boolean returnValue = ocx.ReadPosition(ref readLastProbedPoint, ref xPosition, ref yPosition, ref aPosition);
            return returnValue;
        }

        /// <summary>
        /// Method ReadPositionANDCell
        /// </summary>
        public virtual System.Boolean ReadPositionANDCell(ref System.Double xPosition, ref System.Double yPosition, ref System.Double aPosition, ref System.Int32 xCell, ref System.Int32 yCell)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ReadPositionANDCell", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Like ReadPosition but without the flag; it also fills the integer xCell and yCell by
            // reference.
            System.Boolean returnValue = ocx.ReadPositionANDCell(ref xPosition, ref yPosition, ref aPosition, ref xCell, ref yCell);
            return returnValue;
        }

        /// <summary>
        /// Method ReadSwissGrid
        /// </summary>
        public virtual System.Boolean ReadSwissGrid(ref System.Double xPosition, ref System.Double yPosition)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ReadSwissGrid", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Only two coordinates travel by reference here, and the control may overwrite both.
            System.Boolean returnValue = ocx.ReadSwissGrid(ref xPosition, ref yPosition);
            return returnValue;
        }

        /// <summary>
        /// Method RawModeON
        /// </summary>
        public virtual System.Boolean RawModeON()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("RawModeON", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards to the control and returns its boolean result.
            System.Boolean returnValue = ocx.RawModeON();
            return returnValue;
        }

        /// <summary>
        /// Method Terminate
        /// </summary>
        public virtual System.Boolean Terminate()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Terminate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards to the control and returns its boolean result; the wrapper keeps its
            // interface afterwards.
            System.Boolean returnValue = ocx.Terminate();
            return returnValue;
        }

        /// <summary>
        /// AxHost calls this to hook up events. It builds the multicaster around this wrapper and
        /// registers it with the control's connection point for the __DotScaleControl source
        /// interface. Because it passes ocx, it depends on AttachInterfaces having set that field
        /// first. Any exception is swallowed, which leaves method calls working but ProbeOccured
        /// never raised.
        /// </summary>
        protected override void CreateSink() 
        {
            try 
            {
                eventMulticaster = new AxDotScaleControlEventMulticaster(this);
                      cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(DotScaleOCX.__DotScaleControl));
            }
            catch (Exception) 
            {
            }
        }

        /// <summary>
        /// Breaks the event connection. If CreateSink failed, cookie is null, and the resulting
        /// exception is swallowed like any other disconnect failure.
        /// </summary>
        protected override void DetachSink() 
        {
            try 
            {
                this.cookie.Disconnect();
            }
            catch (Exception) 
            {
            }
        }
     
        /// <summary>
        /// Fetches the underlying control object and casts it to the typed interface. If GetOcx or
        /// the cast throws, ocx stays null, so every later member call throws
        /// InvalidActiveXStateException and CreateSink cannot connect.
        /// </summary>
        protected override void AttachInterfaces() 
        {
            try 
            {
                ocx = (DotScaleOCX._DotScaleControl)this.GetOcx();
            }
            catch (Exception) 
            {
            }
        }

        /// <summary>
        /// The multicaster calls this on the COM event path. With no subscribers nothing happens,
        /// and the event object keeps the values it was built with.
        /// </summary>
        internal void RaiseOnProbeOccured(object sender, __DotScaleControl_ProbeOccuredEvent e)
        {
            if (ProbeOccured != null) ProbeOccured(sender, e);
        }

    }

    /// <summary>
    /// Signature of ProbeOccured handlers. The event argument is a mutable class, not an EventArgs
    /// subclass.
    /// </summary>
    public delegate void __DotScaleControl_ProbeOccuredEventHandler(object sender, __DotScaleControl_ProbeOccuredEvent e);
    /// <summary>
    /// ProbeOccured Event
    /// </summary>


    public class __DotScaleControl_ProbeOccuredEvent 
    {
        /// <summary>
        /// These are public mutable fields. Handlers may change them, and the multicaster copies
        /// them back into the control's by-ref arguments after the handlers return.
        /// </summary>
        public double xPosition;
        public double yPosition;
        public double aPosition;
        public __DotScaleControl_ProbeOccuredEvent(double xPosition, double yPosition, double aPosition)
        {
            this.xPosition = xPosition;
            this.yPosition = yPosition;
            this.aPosition = aPosition;

        }
    }

    /// <summary>
    /// Event multicaster class for AxDotScaleControl
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxDotScaleControlEventMulticaster : DotScaleOCX.__DotScaleControl
    {
        /// <summary>
        /// Wrapper whose .NET event receives each callback. The constructor sets it once.
        /// </summary>
        AxDotScaleControl parent;

        public AxDotScaleControlEventMulticaster(AxDotScaleControl parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// The control invokes this through the connection point. It packs the three by-ref
        /// coordinates into an event object, raises ProbeOccured with the wrapper as sender, then
        /// writes the possibly changed fields back. For example, if the control reports (1.5, 2.0,
        /// 90.0) and a handler sets e.xPosition to 0, the control receives (0, 2.0, 90.0).
        /// </summary>
        public virtual void ProbeOccured(ref double xPosition, ref double yPosition, ref double aPosition)
        {
            __DotScaleControl_ProbeOccuredEvent e = new __DotScaleControl_ProbeOccuredEvent(xPosition, yPosition, aPosition);
            this.parent.RaiseOnProbeOccured(parent, e);
            // The copy-back happens after all handlers have run, so the last handler that writes a
            // field decides the value the control sees.
            xPosition = e.xPosition;
            yPosition = e.yPosition;
            aPosition = e.aPosition;
        }

    }

    /// <summary>
    /// Wrapper class for the ActiveX control DotScaleOCX.ProgramSettings
    /// </summary>
    [DefaultEvent("GetSettingEvent"),
     AxHost.Clsid("{8632dfe0-b2dd-4a92-82df-7c0377737e01}"),
     DesignTimeVisible(true)]
    public class AxProgramSettings : AxHost
    {
        /// <summary>
        /// Typed COM interface of the settings control, null until AttachInterfaces succeeds.
        /// </summary>
        private DotScaleOCX._ProgramSettings ocx = null;
        /// <summary>
        /// Receives the settings control's events for this wrapper.
        /// </summary>
        private AxProgramSettingsEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection used by DetachSink; it stays null if CreateSink fails.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// AxProgramSettings constructor. Initializes base class using the CLSID of the
        /// ActiveX control
        /// </summary>
        public AxProgramSettings() 
            : base("8632dfe0-b2dd-4a92-82df-7c0377737e01")
        {
        }


        /// <summary>
        /// Event: GetSettingEvent
        /// </summary>
        public event __ProgramSettings_GetSettingEventHandler GetSettingEvent;

        /// <summary>
        /// Event: GetUserSettingEvent
        /// </summary>
        public event __ProgramSettings_GetUserSettingEventHandler GetUserSettingEvent;

        /// <summary>
        /// Event: GetIndexedSettingEvent
        /// </summary>
        public event __ProgramSettings_GetIndexedSettingEventHandler GetIndexedSettingEvent;

        /// <summary>
        /// Event: SaveSettingEvent
        /// </summary>
        public event __ProgramSettings_SaveSettingEventHandler SaveSettingEvent;

        /// <summary>
        /// Event: SaveUserSettingEvent
        /// </summary>
        public event __ProgramSettings_SaveUserSettingEventHandler SaveUserSettingEvent;

        /// <summary>
        /// Event: SaveIndexedSettingEvent
        /// </summary>
        public event __ProgramSettings_SaveIndexedSettingEventHandler SaveIndexedSettingEvent;

        /// <summary>
        /// Method GetUserSetting
        /// </summary>
        public virtual System.String GetUserSetting(System.String keyPath, System.String subKey, System.String defaultValue)
        {
            // Throws while no interface is attached, just like the probe wrapper's members.
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetUserSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards all three strings unchanged; the string the control returns is the result.
            System.String returnValue = ocx.GetUserSetting(keyPath, subKey, defaultValue);
            return returnValue;
        }

        /// <summary>
        /// Method GetSetting
        /// </summary>
        public virtual System.String GetSetting(System.String keyPath, System.String subKey, System.String defaultValue)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same forwarding as GetUserSetting, against the control's other lookup method.
            System.String returnValue = ocx.GetSetting(keyPath, subKey, defaultValue);
            return returnValue;
        }

        /// <summary>
        /// Method GetIndexedSetting
        /// </summary>
        public virtual System.String GetIndexedSetting(System.String keyPath, System.String subKey, System.String subKeySuffix, System.String listName, System.Int32 index, System.String defaultValue)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("GetIndexedSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards all six arguments in order; index is an Int32 passed by value.
            System.String returnValue = ocx.GetIndexedSetting(keyPath, subKey, subKeySuffix, listName, index, defaultValue);
            return returnValue;
        }

        /// <summary>
        /// Method SaveSetting
        /// </summary>
        public virtual System.Int32 SaveSetting(System.String keyPath, System.String subKey, System.String value)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's integer status unchanged.
            System.Int32 returnValue = ocx.SaveSetting(keyPath, subKey, value);
            return returnValue;
        }

        /// <summary>
        /// Method SaveUserSetting
        /// </summary>
        public virtual System.Int32 SaveUserSetting(System.String keyPath, System.String subKey, System.String value)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveUserSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns the control's integer status unchanged.
            System.Int32 returnValue = ocx.SaveUserSetting(keyPath, subKey, value);
            return returnValue;
        }

        /// <summary>
        /// Method SaveIndexedSetting
        /// </summary>
        public virtual System.Int32 SaveIndexedSetting(System.String keyPath, System.String subKey, System.String subKeySuffix, System.String listName, System.Int32 index, System.String value)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SaveIndexedSetting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Forwards all six arguments in order and returns the control's integer status.
            System.Int32 returnValue = ocx.SaveIndexedSetting(keyPath, subKey, subKeySuffix, listName, index, value);
            return returnValue;
        }

        /// <summary>
        /// Works like the probe wrapper's sink setup but registers for the __ProgramSettings source
        /// interface. Failures are swallowed, which leaves all six settings events silent.
        /// </summary>
        protected override void CreateSink() 
        {
            try 
            {
                eventMulticaster = new AxProgramSettingsEventMulticaster(this);
                      cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(DotScaleOCX.__ProgramSettings));
            }
            catch (Exception) 
            {
            }
        }

        /// <summary>
        /// Disconnects the settings events. A null cookie or a failed disconnect is swallowed.
        /// </summary>
        protected override void DetachSink() 
        {
            try 
            {
                this.cookie.Disconnect();
            }
            catch (Exception) 
            {
            }
        }
     
        /// <summary>
        /// Casts the hosted object to _ProgramSettings. On failure ocx stays null, and every method
        /// throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() 
        {
            try 
            {
                ocx = (DotScaleOCX._ProgramSettings)this.GetOcx();
            }
            catch (Exception) 
            {
            }
        }

        /// <summary>
        /// Each Raise method fires its event only when it has subscribers. Otherwise value or
        /// retval, and handled, go back to the control as they came in.
        /// </summary>
        internal void RaiseOnGetSettingEvent(object sender, __ProgramSettings_GetSettingEvent e)
        {
            if (GetSettingEvent != null) GetSettingEvent(sender, e);
        }

        internal void RaiseOnGetUserSettingEvent(object sender, __ProgramSettings_GetUserSettingEvent e)
        {
            if (GetUserSettingEvent != null) GetUserSettingEvent(sender, e);
        }

        internal void RaiseOnGetIndexedSettingEvent(object sender, __ProgramSettings_GetIndexedSettingEvent e)
        {
            if (GetIndexedSettingEvent != null) GetIndexedSettingEvent(sender, e);
        }

        internal void RaiseOnSaveSettingEvent(object sender, __ProgramSettings_SaveSettingEvent e)
        {
            if (SaveSettingEvent != null) SaveSettingEvent(sender, e);
        }

        internal void RaiseOnSaveUserSettingEvent(object sender, __ProgramSettings_SaveUserSettingEvent e)
        {
            if (SaveUserSettingEvent != null) SaveUserSettingEvent(sender, e);
        }

        internal void RaiseOnSaveIndexedSettingEvent(object sender, __ProgramSettings_SaveIndexedSettingEvent e)
        {
            if (SaveIndexedSettingEvent != null) SaveIndexedSettingEvent(sender, e);
        }

    }

    /// <summary>
    /// Handler signature for GetSettingEvent.
    /// </summary>
    public delegate void __ProgramSettings_GetSettingEventHandler(object sender, __ProgramSettings_GetSettingEvent e);
    /// <summary>
    /// GetSettingEvent Event
    /// </summary>


    public class __ProgramSettings_GetSettingEvent 
    {
        /// <summary>
        /// keyPath, subKey and defaultValue only go to handlers. value and handled are the fields
        /// the multicaster copies back to the control.
        /// </summary>
        public string keyPath;
        public string subKey;
        public string defaultValue;
        public string value;
        public bool handled;
        public __ProgramSettings_GetSettingEvent(string keyPath, string subKey, string defaultValue, string value, bool handled)
        {
            this.keyPath = keyPath;
            this.subKey = subKey;
            this.defaultValue = defaultValue;
            this.value = value;
            this.handled = handled;

        }
    }

    public delegate void __ProgramSettings_GetUserSettingEventHandler(object sender, __ProgramSettings_GetUserSettingEvent e);
    /// <summary>
    /// GetUserSettingEvent Event
    /// </summary>


    public class __ProgramSettings_GetUserSettingEvent 
    {
        /// <summary>
        /// Same shape as the GetSettingEvent arguments; value and handled are the fields read back.
        /// </summary>
        public string keyPath;
        public string subKey;
        public string defaultValue;
        public string value;
        public bool handled;
        public __ProgramSettings_GetUserSettingEvent(string keyPath, string subKey, string defaultValue, string value, bool handled)
        {
            this.keyPath = keyPath;
            this.subKey = subKey;
            this.defaultValue = defaultValue;
            this.value = value;
            this.handled = handled;

        }
    }

    public delegate void __ProgramSettings_GetIndexedSettingEventHandler(object sender, __ProgramSettings_GetIndexedSettingEvent e);
    /// <summary>
    /// GetIndexedSettingEvent Event
    /// </summary>


    public class __ProgramSettings_GetIndexedSettingEvent 
    {
        /// <summary>
        /// Carries subKeySuffix, listName and index for an indexed lookup. There is no subKey
        /// field; this matches the sink method's parameters.
        /// </summary>
        public string keyPath;
        public string subKeySuffix;
        public string listName;
        public int index;
        public string defaultValue;
        public string value;
        public bool handled;
        public __ProgramSettings_GetIndexedSettingEvent(string keyPath, string subKeySuffix, string listName, int index, string defaultValue, string value, bool handled)
        {
            this.keyPath = keyPath;
            this.subKeySuffix = subKeySuffix;
            this.listName = listName;
            this.index = index;
            this.defaultValue = defaultValue;
            this.value = value;
            this.handled = handled;

        }
    }

    public delegate void __ProgramSettings_SaveSettingEventHandler(object sender, __ProgramSettings_SaveSettingEvent e);
    /// <summary>
    /// SaveSettingEvent Event
    /// </summary>


    public class __ProgramSettings_SaveSettingEvent 
    {
        /// <summary>
        /// keyPath, subKey and value only go to handlers. retval and handled are copied back after
        /// the handlers run.
        /// </summary>
        public string keyPath;
        public string subKey;
        public string value;
        public int retval;
        public bool handled;
        public __ProgramSettings_SaveSettingEvent(string keyPath, string subKey, string value, int retval, bool handled)
        {
            this.keyPath = keyPath;
            this.subKey = subKey;
            this.value = value;
            this.retval = retval;
            this.handled = handled;

        }
    }

    public delegate void __ProgramSettings_SaveUserSettingEventHandler(object sender, __ProgramSettings_SaveUserSettingEvent e);
    /// <summary>
    /// SaveUserSettingEvent Event
    /// </summary>


    public class __ProgramSettings_SaveUserSettingEvent 
    {
        /// <summary>
        /// Same shape as the SaveSettingEvent arguments; retval and handled are read back.
        /// </summary>
        public string keyPath;
        public string subKey;
        public string value;
        public int retval;
        public bool handled;
        public __ProgramSettings_SaveUserSettingEvent(string keyPath, string subKey, string value, int retval, bool handled)
        {
            this.keyPath = keyPath;
            this.subKey = subKey;
            this.value = value;
            this.retval = retval;
            this.handled = handled;

        }
    }

    public delegate void __ProgramSettings_SaveIndexedSettingEventHandler(object sender, __ProgramSettings_SaveIndexedSettingEvent e);
    /// <summary>
    /// SaveIndexedSettingEvent Event
    /// </summary>


    public class __ProgramSettings_SaveIndexedSettingEvent 
    {
        /// <summary>
        /// Indexed save arguments. Only retval and handled return to the control.
        /// </summary>
        public string keyPath;
        public string subKeySuffix;
        public string listName;
        public int index;
        public string value;
        public int retval;
        public bool handled;
        public __ProgramSettings_SaveIndexedSettingEvent(string keyPath, string subKeySuffix, string listName, int index, string value, int retval, bool handled)
        {
            this.keyPath = keyPath;
            this.subKeySuffix = subKeySuffix;
            this.listName = listName;
            this.index = index;
            this.value = value;
            this.retval = retval;
            this.handled = handled;

        }
    }

    /// <summary>
    /// Event multicaster class for AxProgramSettings
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxProgramSettingsEventMulticaster : DotScaleOCX.__ProgramSettings
    {
        /// <summary>
        /// Settings wrapper whose events receive every callback.
        /// </summary>
        AxProgramSettings parent;

        public AxProgramSettingsEventMulticaster(AxProgramSettings parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// The control invokes this when it looks up a setting. It builds the event from the
        /// incoming value and handled, raises GetSettingEvent, then returns e.value and e.handled
        /// to the control. A handler that sets value to "5" and handled to true sends both back;
        /// with no handler, both come back unchanged.
        /// </summary>
        public virtual void GetSetting(string keyPath, string subKey, string defaultValue, ref string value, ref bool handled)
        {
            __ProgramSettings_GetSettingEvent e = new __ProgramSettings_GetSettingEvent(keyPath, subKey, defaultValue, value, handled);
            this.parent.RaiseOnGetSettingEvent(parent, e);
            value = e.value;
            handled = e.handled;
        }

        /// <summary>
        /// Same round trip as GetSetting, through GetUserSettingEvent.
        /// </summary>
        public virtual void GetUserSetting(string keyPath, string subKey, string defaultValue, ref string value, ref bool handled)
        {
            __ProgramSettings_GetUserSettingEvent e = new __ProgramSettings_GetUserSettingEvent(keyPath, subKey, defaultValue, value, handled);
            this.parent.RaiseOnGetUserSettingEvent(parent, e);
            value = e.value;
            handled = e.handled;
        }

        /// <summary>
        /// Indexed variant. keyPath, subKeySuffix, listName, index and defaultValue reach handlers
        /// as inputs only; just value and handled go back.
        /// </summary>
        public virtual void GetIndexedSetting(string keyPath, string subKeySuffix, string listName, int index, string defaultValue, ref string value, ref bool handled)
        {
            __ProgramSettings_GetIndexedSettingEvent e = new __ProgramSettings_GetIndexedSettingEvent(keyPath, subKeySuffix, listName, index, defaultValue, value, handled);
            this.parent.RaiseOnGetIndexedSettingEvent(parent, e);
            value = e.value;
            handled = e.handled;
        }

        /// <summary>
        /// The control invokes this when it saves a setting. Only retval and handled return to it,
        /// so a handler that sets e.retval to 1 and e.handled to true makes the control receive 1
        /// and true.
        /// </summary>
        public virtual void SaveSetting(string keyPath, string subKey, string value, ref int retval, ref bool handled)
        {
            __ProgramSettings_SaveSettingEvent e = new __ProgramSettings_SaveSettingEvent(keyPath, subKey, value, retval, handled);
            this.parent.RaiseOnSaveSettingEvent(parent, e);
            retval = e.retval;
            handled = e.handled;
        }

        /// <summary>
        /// Same round trip as SaveSetting, through SaveUserSettingEvent.
        /// </summary>
        public virtual void SaveUserSetting(string keyPath, string subKey, string value, ref int retval, ref bool handled)
        {
            __ProgramSettings_SaveUserSettingEvent e = new __ProgramSettings_SaveUserSettingEvent(keyPath, subKey, value, retval, handled);
            this.parent.RaiseOnSaveUserSettingEvent(parent, e);
            retval = e.retval;
            handled = e.handled;
        }

        /// <summary>
        /// Indexed save variant. listName and index reach handlers as inputs, and only retval and
        /// handled are copied back.
        /// </summary>
        public virtual void SaveIndexedSetting(string keyPath, string subKeySuffix, string listName, int index, string value, ref int retval, ref bool handled)
        {
            __ProgramSettings_SaveIndexedSettingEvent e = new __ProgramSettings_SaveIndexedSettingEvent(keyPath, subKeySuffix, listName, index, value, retval, handled);
            this.parent.RaiseOnSaveIndexedSettingEvent(parent, e);
            retval = e.retval;
            handled = e.handled;
        }

    }
}
