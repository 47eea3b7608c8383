/*
 * Bridges COM connection-point events to .NET delegates. Each sink helper implements a COM source
 * interface and forwards every callback it receives to the delegate stored in the matching field,
 * or drops the callback when that field is null. Each event provider looks up its connection point
 * from the container on first use. Each add call advises a new sink helper and keeps it in a list
 * together with its cookie, and each remove call unadvises the first helper whose delegate
 * matches. Removing the last helper releases the connection point and clears the list, so the next
 * add looks it up again. The CS0108 warning (a member hides an inherited member) is disabled for
 * the whole namespace and restored at the end.
 */
#pragma warning disable CS0108
namespace BribeDor {
  /// <summary>
  /// Hidden from the type library and given no class interface, so COM sees only the sink interface
  /// this class implements.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class __ClassIO_SinkHelper : __ClassIO
  {
    /// <summary>
    /// The handler this helper forwards to; while it is null, IOEvent does nothing.
    /// </summary>
    public __ClassIO_IOEventEventHandler m_IOEventDelegate;
    /// <summary>
    /// Called by the COM event source through the connection point, with the item passed through
    /// unchanged.
    /// </summary>
    public void IOEvent(ClassIOItem a)
    {
      if (m_IOEventDelegate != null)
      {
        m_IOEventDelegate(a);
      }

    }

    /// <summary>
    /// Cookie returned by Advise; remove_IOEvent hands it back to Unadvise to detach exactly this
    /// helper.
    /// </summary>
    public int m_dwCookie;

		/// <summary>
		/// Internal, so only providers in this assembly create helpers, and they do so inside
		/// add_IOEvent.
		/// </summary>
		internal __ClassIO_SinkHelper()
    {
      m_dwCookie = 0;
      m_IOEventDelegate = null;
    }

  }

  internal sealed partial class __ClassIO_EventProvider : System.IDisposable, __ClassIO_Event {
		/// <summary>
		/// Set once by the constructor and read only by Init.
		/// </summary>
		System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One entry per add_IOEvent call; null before the first add and again after the last
		/// helper is removed.
		/// </summary>
		System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// A null value here tells add_IOEvent that Init must run first.
		/// </summary>
		System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Resolves the connection point for one source interface and starts an empty helper list;
		/// callers hold the provider lock when they call it.
		/// </summary>
		private void Init()
    {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
			// Interface ID of the source interface, built from its 16 raw bytes; each provider in
			// this namespace passes its own ID.
			System.Guid g = new System.Guid( new byte[16]{(byte)54,(byte)152,(byte)64,(byte)79,(byte)192,(byte)135,(byte)57,(byte)75,(byte)136,(byte)31,(byte)75,(byte)231,(byte)161,(byte)62,(byte)199,(byte)152});
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
    
		public void add_IOEvent(__ClassIO_IOEventEventHandler h)
    {
			// Locks on the provider instance, so adds and removes on one provider run one at a
			// time.
			System.Threading.Monitor.Enter(this);
			try
      {
				__ClassIO_SinkHelper sinkHelper;

				// Runs on the first add, and again after the last remove has released the
				// connection point.
				if (m_ConnectionPoint == null)
        {
					Init();
				}

				sinkHelper = new __ClassIO_SinkHelper();
				int cookie;
				// Advise runs before the delegate is stored; a callback arriving in between
				// reaches the null check in IOEvent and is dropped.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_IOEventDelegate = h;
				// The list keeps the helper, and with it the cookie, for the matching remove call.
				m_aEventSinkHelpers.Add(sinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}
    
		/// <summary>
		/// Detaches only the first helper whose delegate equals h, so a handler added twice needs
		/// two removes.
		/// </summary>
		public void remove_IOEvent(__ClassIO_IOEventEventHandler h)
    {
			System.Threading.Monitor.Enter(this);
			try
      {
				if (m_aEventSinkHelpers != null)
        {
					// Count is read before RemoveAt. Count > 1 therefore means other helpers
					// remain: with two handlers, one is removed and the loop ends with the
					// connection point kept; with one handler, Count is 1 and the connection point
					// is released.
					int Count = m_aEventSinkHelpers.Count;
					for (int index=0; index<Count; ++index)
          {
						__ClassIO_SinkHelper sinkHelper = (__ClassIO_SinkHelper)m_aEventSinkHelpers[index];
						// Delegate Equals compares target and method, so a new delegate built from
						// the same method and target still matches.
						if (((sinkHelper.m_IOEventDelegate != null) && (sinkHelper.m_IOEventDelegate.Equals(h))))
            {
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie);
							if (Count > 1)
              {
								break;
							}
							// Releasing and nulling both fields returns the provider to its
							// initial state, and the next add_IOEvent calls Init again.
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The explicit cast throws InvalidCastException when pContainer does not implement
		/// IConnectionPointContainer.
		/// </summary>
		public __ClassIO_EventProvider( object pContainer)
    {
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}

    /// <summary>
    /// Only suppresses finalization; the helper list and the connection point are left as they are.
    /// </summary>
    public void Dispose() 
    {
      System.GC.SuppressFinalize(this);
    }

	}

  /// <summary>
  /// Same layout as the IO sink helper, for the probe head controller source interface.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class __ClassProbeHeadController_SinkHelper : __ClassProbeHeadController
  {
    /// <summary>
    /// The handler for probe head controller callbacks; while it is null, callbacks are ignored.
    /// </summary>
    public __ClassProbeHeadController_ProbeHeadControllerEventEventHandler m_ProbeHeadControllerEventDelegate;
    public void ProbeHeadControllerEvent(ClassProbeHeadControllerItem a)
    {
      if (m_ProbeHeadControllerEventDelegate != null)
      {
        m_ProbeHeadControllerEventDelegate(a);
      }

    }

    /// <summary>
    /// Cookie from Advise, passed back to Unadvise when this helper is removed.
    /// </summary>
    public int m_dwCookie;

		internal __ClassProbeHeadController_SinkHelper()
    {
      m_dwCookie = 0;
      m_ProbeHeadControllerEventDelegate = null;
    }

  }

  internal sealed partial class __ClassProbeHeadController_EventProvider : System.IDisposable, __ClassProbeHeadController_Event {
		System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		System.Collections.ArrayList m_aEventSinkHelpers;
		System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Same lookup as the IO provider's Init, using this provider's own interface ID.
		/// </summary>
		private void Init()
    {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
			System.Guid g = new System.Guid( new byte[16]{(byte)220,(byte)72,(byte)198,(byte)174,(byte)20,(byte)69,(byte)178,(byte)72,(byte)181,(byte)86,(byte)209,(byte)216,(byte)97,(byte)236,(byte)32,(byte)137});
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
    
		/// <summary>
		/// Advises one new helper per call and adds it to the list, initializing the connection
		/// point first when it is null.
		/// </summary>
		public void add_ProbeHeadControllerEvent(__ClassProbeHeadController_ProbeHeadControllerEventEventHandler h)
    {
			System.Threading.Monitor.Enter(this);
			try
      {
				__ClassProbeHeadController_SinkHelper sinkHelper;

				if (m_ConnectionPoint == null)
        {
					Init();
				}

				sinkHelper = new __ClassProbeHeadController_SinkHelper();
				int cookie;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ProbeHeadControllerEventDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}
    
		/// <summary>
		/// Unadvises the first helper whose delegate equals h; when that helper was the only one,
		/// it also releases the connection point and clears the list.
		/// </summary>
		public void remove_ProbeHeadControllerEvent(__ClassProbeHeadController_ProbeHeadControllerEventEventHandler h)
    {
			System.Threading.Monitor.Enter(this);
			try
      {
				if (m_aEventSinkHelpers != null)
        {
					// Captured before removal, so Count == 1 means the list is now empty.
					int Count = m_aEventSinkHelpers.Count;
					for (int index=0; index<Count; ++index)
          {
						__ClassProbeHeadController_SinkHelper sinkHelper = (__ClassProbeHeadController_SinkHelper)m_aEventSinkHelpers[index];
						if (((sinkHelper.m_ProbeHeadControllerEventDelegate != null) && (sinkHelper.m_ProbeHeadControllerEventDelegate.Equals(h))))
            {
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie);
							if (Count > 1)
              {
								break;
							}
							// Reached only when the removed helper was the last one, so the next
							// add runs Init again.
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		public __ClassProbeHeadController_EventProvider( object pContainer)
    {
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}

    public void Dispose() 
    {
      System.GC.SuppressFinalize(this);
    }

	}

  /// <summary>
  /// Sink for the joystick source interface, built the same way as the other single-callback
  /// helpers.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class __ClassJoystick_SinkHelper : __ClassJoystick
  {
    /// <summary>
    /// The handler that JoystickEvent forwards to, when it is not null.
    /// </summary>
    public __ClassJoystick_JoystickEventEventHandler m_JoystickEventDelegate;
    public void JoystickEvent(ClassJoystickItem a)
    {
      if (m_JoystickEventDelegate != null)
      {
        m_JoystickEventDelegate(a);
      }

    }

    public int m_dwCookie;

		internal __ClassJoystick_SinkHelper()
    {
      m_dwCookie = 0;
      m_JoystickEventDelegate = null;
    }

  }

  internal sealed partial class __ClassJoystick_EventProvider : System.IDisposable, __ClassJoystick_Event {
		System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		System.Collections.ArrayList m_aEventSinkHelpers;
		System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Finds the joystick connection point through its own interface ID and starts an empty
		/// helper list.
		/// </summary>
		private void Init()
    {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
			System.Guid g = new System.Guid( new byte[16]{(byte)93,(byte)107,(byte)96,(byte)73,(byte)124,(byte)138,(byte)175,(byte)75,(byte)170,(byte)117,(byte)70,(byte)218,(byte)199,(byte)102,(byte)78,(byte)217});
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
    
		/// <summary>
		/// Holds the provider lock while it initializes if needed, advises a new helper and records
		/// its cookie and delegate.
		/// </summary>
		public void add_JoystickEvent(__ClassJoystick_JoystickEventEventHandler h)
    {
			System.Threading.Monitor.Enter(this);
			try
      {
				__ClassJoystick_SinkHelper sinkHelper;

				if (m_ConnectionPoint == null)
        {
					Init();
				}

				sinkHelper = new __ClassJoystick_SinkHelper();
				int cookie;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_JoystickEventDelegate = h;
				m_aEventSinkHelpers.Add(sinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}
    
		/// <summary>
		/// Removes at most one matching helper per call and keeps the connection point while other
		/// helpers remain.
		/// </summary>
		public void remove_JoystickEvent(__ClassJoystick_JoystickEventEventHandler h)
    {
			System.Threading.Monitor.Enter(this);
			try
      {
				if (m_aEventSinkHelpers != null)
        {
					int Count = m_aEventSinkHelpers.Count;
					for (int index=0; index<Count; ++index)
          {
						__ClassJoystick_SinkHelper sinkHelper = (__ClassJoystick_SinkHelper)m_aEventSinkHelpers[index];
						if (((sinkHelper.m_JoystickEventDelegate != null) && (sinkHelper.m_JoystickEventDelegate.Equals(h))))
            {
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie);
							if (Count > 1)
              {
								break;
							}
							// Last helper gone: the connection point is released and both fields
							// are reset to null.
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		public __ClassJoystick_EventProvider( object pContainer)
    {
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}

    public void Dispose() 
    {
      System.GC.SuppressFinalize(this);
    }

	}

  /// <summary>
  /// This sink carries only a cookie and no delegate fields, so nothing in it forwards callbacks.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class _DBribeDorEvents_SinkHelper : _DBribeDorEvents
  {

    public int m_dwCookie;

		internal _DBribeDorEvents_SinkHelper()
    {
      m_dwCookie = 0;
    }

  }

  internal sealed partial class _DBribeDorEvents_EventProvider : System.IDisposable, _DBribeDorEvents_Event {
		/// <summary>
		/// Container cast in the constructor and read by Init.
		/// </summary>
		System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		System.Collections.ArrayList m_aEventSinkHelpers;
		System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point for this provider's interface ID and starts an empty
		/// helper list.
		/// </summary>
		private void Init()
    {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp = null;
			System.Guid g = new System.Guid( new byte[16]{(byte)121,(byte)97,(byte)156,(byte)47,(byte)181,(byte)26,(byte)30,(byte)78,(byte)178,(byte)222,(byte)129,(byte)10,(byte)249,(byte)127,(byte)205,(byte)243});
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmp;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Stores the container; no COM calls happen until Init runs.
		/// </summary>
		public _DBribeDorEvents_EventProvider( object pContainer)
    {
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}

    /// <summary>
    /// Only suppresses finalization.
    /// </summary>
    public void Dispose() 
    {
      System.GC.SuppressFinalize(this);
    }

	}

  /// <summary>
  /// One helper carries a separate delegate for each of the nine callbacks, and each callback
  /// checks only its own field, so any subset of them can be set.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class __ClassController_SinkHelper : __ClassController
  {
    public __ClassController_ErrorEventEventHandler m_ErrorEventDelegate;
    public __ClassController_ProbeEventEventHandler m_ProbeEventDelegate;
    public __ClassController_MotionEventEventHandler m_MotionEventDelegate;
    public __ClassController_JoystickEventEventHandler m_JoystickEventDelegate;
    public __ClassController_IOEventEventHandler m_IOEventDelegate;
    /// <summary>
    /// Receives a ClassPoint rather than an event item.
    /// </summary>
    public __ClassController_UpdatePositionEventHandler m_UpdatePositionDelegate;
    public __ClassController_ResetEventEventHandler m_ResetEventDelegate;
    public __ClassController_ProbeHeadControllerEventEventHandler m_ProbeHeadControllerEventDelegate;
    public __ClassController_CameraEventEventHandler m_CameraEventDelegate;
    public void ErrorEvent(ClassErrorItem a)
    {
      if (m_ErrorEventDelegate != null)
      {
        m_ErrorEventDelegate(a);
      }

    }

    public void ProbeEvent(ClassProbeItem a)
    {
      if (m_ProbeEventDelegate != null)
      {
        m_ProbeEventDelegate(a);
      }

    }

    public void MotionEvent(ClassMotionItem a)
    {
      if (m_MotionEventDelegate != null)
      {
        m_MotionEventDelegate(a);
      }

    }

    public void JoystickEvent(ClassJoystickItem a)
    {
      if (m_JoystickEventDelegate != null)
      {
        m_JoystickEventDelegate(a);
      }

    }

    public void IOEvent(ClassIOItem a)
    {
      if (m_IOEventDelegate != null)
      {
        m_IOEventDelegate(a);
      }

    }

    public void UpdatePosition(ClassPoint a)
    {
      if (m_UpdatePositionDelegate != null)
      {
        m_UpdatePositionDelegate(a);
      }

    }

    /// <summary>
    /// The only callback without an argument, so the delegate is invoked with no parameters.
    /// </summary>
    public void ResetEvent()
    {
      if (m_ResetEventDelegate != null)
      {
        m_ResetEventDelegate();
      }

    }

    public void ProbeHeadControllerEvent(ClassProbeHeadControllerItem a)
    {
      if (m_ProbeHeadControllerEventDelegate != null)
      {
        m_ProbeHeadControllerEventDelegate(a);
      }

    }

    /// <summary>
    /// Forwards camera items when a camera handler is set.
    /// </summary>
    public void CameraEvent(ClassCameraItem a)
    {
      if (m_CameraEventDelegate != null)
      {
        m_CameraEventDelegate(a);
      }

    }

    /// <summary>
    /// Cookie from Advise, needed later to unadvise this helper.
    /// </summary>
    public int m_dwCookie;

		/// <summary>
		/// Every delegate starts as null, so every callback is a no-op until its field is assigned.
		/// </summary>
		internal __ClassController_SinkHelper()
    {
      m_dwCookie = 0;
      m_ErrorEventDelegate = null;
      m_ProbeEventDelegate = null;
      m_MotionEventDelegate = null;
      m_JoystickEventDelegate = null;
      m_IOEventDelegate = null;
      m_UpdatePositionDelegate = null;
      m_ResetEventDelegate = null;
      m_ProbeHeadControllerEventDelegate = null;
      m_CameraEventDelegate = null;
    }

  }

}
#pragma warning restore CS0108
