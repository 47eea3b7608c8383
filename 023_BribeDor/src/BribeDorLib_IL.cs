/*
 * Links handlers in managed code to the connection-point events of COM objects, and defines three
 * COM-visible enums whose extra members are aliases for existing values. For each event source, an
 * event provider wraps the object's IConnectionPointContainer and looks up one connection point
 * when the first handler is added. Each added handler gets its own sink-helper object, which is
 * advised on that point and kept in a list together with its cookie. Removing a handler unadvises
 * that sink, and removing the last one releases the connection point, so the next add looks it up
 * again.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using Microsoft.Win32;

namespace BribeDor
{
	/// <summary>
	/// Each member's value is given explicitly, so the numbers the COM side sees stay fixed if
	/// members are reordered or aliases are added.
	/// </summary>
	[Guid("6C24D0EE-9BFA-11D6-AD8C-000102B71593")]
	public enum AxisControlTypes
	{
		ServoAxisType     = 0,
		MeasurementAxisType = 1,
		// The names the sample programs use for these values.
		Servo = ServoAxisType,
		Measurement = MeasurementAxisType,
	}
	
	/// <summary>
	/// Three base values (0 to 2), each with two alias names; the six aliases add no new values.
	/// </summary>
	[Guid("6C24D0F0-9BFA-11D6-AD8C-000102B71593")]
	public enum CircleAxesTypes
	{
		CircleXYType      = 0,
		CircleXZType      = 1,
		CircleYZType      = 2,
		// The names the sample programs use for these values.
		caXY = CircleXYType,
		cctAxes_X_Y = CircleXYType,
		/// <summary>
		/// caZX is value 1, the same as CircleXZType, even though its letters are in the other
		/// order.
		/// </summary>
		caZX = CircleXZType,
		cctAxes_X_Z = CircleXZType,
		caYZ = CircleYZType,
		cctAxes_Y_Z = CircleYZType,
	}
	
	/// <summary>
	/// Zero is the "no event" value; the camera kinds that follow run from 1 to 4.
	/// </summary>
	[Guid("7BA4DC5B-FB9F-4101-8383-9A34574B7C8A")]
	public enum CameraEventTypes
	{
		NoCameraEventType = 0,
		CameraAxisAutoFocusSearchType = 1,
		CameraAxisAutoFocusMeasureType = 2,
		CameraMotionAutoFocusSearchType = 3,
		CameraMotionAutoFocusMeasureType = 4,
	}
	
	/// <summary>
	/// Each instance is handed to the connection point as one advised sink. The event source calls
	/// ProbeEvent on it, and the call goes to the one delegate this instance holds.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class __ClassProbe_SinkHelper : __ClassProbe
	{
		internal __ClassProbe_SinkHelper()
		{
		  m_dwCookie = 0;
		  m_ProbeEventDelegate = null;
		}
		
		/// <summary>
		/// The cookie that Advise returned for this sink; Unadvise needs it to disconnect exactly
		/// this sink.
		/// </summary>
		public int m_dwCookie;
		/// <summary>
		/// Set by the provider just after Advise; stays null until then, and any event arriving in
		/// that gap is dropped by the null check.
		/// </summary>
		public __ClassProbe_ProbeEventEventHandler m_ProbeEventDelegate;
		/// <summary>
		/// The event source calls this for each probe event; the item is passed through to the
		/// handler unchanged.
		/// </summary>
		public void ProbeEvent(ClassProbeItem item)
		{
		  if (m_ProbeEventDelegate != null) 
			m_ProbeEventDelegate(item);
		}
	}
	
	internal sealed partial class __ClassProbe_EventProvider : __ClassProbe_Event, IDisposable
	{
		/// <summary>
		/// Supplied through the constructor and never replaced; Init queries it each time the
		/// connection point has to be looked up again.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One helper per added handler, in the order they were added. It is null before the first
		/// add and again after the last removal, and the remove method treats null as "nothing to
		/// remove".
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means "not connected"; add_ calls Init whenever it finds it null.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Called only from add_ under the lock. It finds the connection point for the event
		/// interface and starts a new, empty helper list, discarding any earlier one.
		/// </summary>
		private void Init()
		{
			IConnectionPoint pCP = null;
			// The 16 bytes are the interface id of the outgoing event interface whose connection
			// point is requested.
			Guid clsid = new Guid(new byte[] { 183,9,49,152,151,58,139,73,154,43,48,160,12,29,246,95 });
			m_ConnectionPointContainer.FindConnectionPoint(ref clsid, out pCP);
			m_ConnectionPoint = (IConnectionPoint) pCP;
			m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// Each call advises a new sink, even for a handler that is already added, so adding the
		/// same delegate twice gives two sinks and two deliveries per event.
		/// </summary>
		public void add_ProbeEvent(__ClassProbe_ProbeEventEventHandler handler)
		{
			// Locking the provider serializes add and remove, so the list, the count and the
			// connection point cannot change between the checks and the updates.
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassProbe_SinkHelper helper = new __ClassProbe_SinkHelper();
			  int nCookie = 0;
			  // Advise is called before the delegate is stored, so the sink is already connected
			  // while its delegate is still null.
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_ProbeEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		/// <summary>
		/// Removes at most one sink: the first one in add order whose delegate equals the handler.
		/// A handler that was never added, or a null one, changes nothing.
		/// </summary>
		public void remove_ProbeEvent(__ClassProbe_ProbeEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  // The count is read before RemoveAt, so "count <= 1" means the list held only this
			  // helper.
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassProbe_SinkHelper helper = (__ClassProbe_SinkHelper) m_aEventSinkHelpers[i];
				// Delegate Equals compares target and method, so a newly created delegate for the
				// same method on the same object matches the one that was added.
				if ((helper.m_ProbeEventDelegate != null) && helper.m_ProbeEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  // Disconnects the sink with the cookie stored when it was advised.
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  // Example: with two helpers, removing one sees count 2 and keeps the connection
				  // point; removing the remaining one sees count 1 and releases it.
				  if (count <= 1) {
					// Drops the runtime wrapper's reference to the connection point. Nulling the
					// fields right after forces the next add to run Init again.
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  // The loop must stop here, because RemoveAt has shifted later items down and the
				  // loop bound still holds the old count.
				  break;
				}
			  }
			}
		}
		/// <summary>
		/// The cast throws InvalidCastException at construction if the object does not implement
		/// IConnectionPointContainer; no connection point is looked up until the first add.
		/// </summary>
		public __ClassProbe_EventProvider(Object containerInstance)
		{
		  m_ConnectionPointContainer = (IConnectionPointContainer) (containerInstance);
		}
		/// <summary>
		/// Does nothing except suppress finalization; sinks that are still advised stay connected
		/// until their handlers are removed.
		/// </summary>
		public void Dispose()
		{
		  GC.SuppressFinalize(this);
		}
	}
	
	internal sealed partial class __ClassController_EventProvider : __ClassController_Event, IDisposable
	{
		/// <summary>
		/// Every event kind below goes through this single connection point and this single list.
		/// Each helper carries the handler for just one kind, and its other delegate fields are
		/// left null.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint pCP = null;
			// The interface id for this source's event connection point, used the same way as in
			// the probe provider.
			Guid clsid = new Guid(new byte[] { 189,150,108,68,102,46,37,69,155,139,234,208,100,98,123,178 });
			m_ConnectionPointContainer.FindConnectionPoint(ref clsid, out pCP);
			m_ConnectionPoint = (IConnectionPoint) pCP;
			m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// The same add pattern as in the probe provider; only m_ErrorEventDelegate is set on this
		/// helper.
		/// </summary>
		public void add_ErrorEvent(__ClassController_ErrorEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  // The other delegate fields stay null, so this sink forwards only error events.
			  helper.m_ErrorEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		/// <summary>
		/// Only helpers whose error delegate is set can match. A Motion handler that is the same
		/// delegate object is never removed by this call.
		/// </summary>
		public void remove_ErrorEvent(__ClassController_ErrorEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  // The count includes helpers of every event kind. Example: with one error handler
			  // and one motion handler, removing the error handler sees count 2 and keeps the
			  // connection point.
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_ErrorEventDelegate != null) && helper.m_ErrorEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// Probe handlers share the controller's connection point with the other event kinds.
		/// </summary>
		public void add_ProbeEvent(__ClassController_ProbeEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_ProbeEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		/// <summary>
		/// Matches only on the probe delegate field; other kinds are skipped even when the same
		/// handler is stored there.
		/// </summary>
		public void remove_ProbeEvent(__ClassController_ProbeEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_ProbeEventDelegate != null) && helper.m_ProbeEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// Motion handlers from the controller use this provider's shared helper list, not the one
		/// in the motion provider.
		/// </summary>
		public void add_MotionEvent(__ClassController_MotionEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_MotionEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_MotionEvent(__ClassController_MotionEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_MotionEventDelegate != null) && helper.m_MotionEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// A joystick handler is advised as its own sink with only the joystick delegate set.
		/// </summary>
		public void add_JoystickEvent(__ClassController_JoystickEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_JoystickEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_JoystickEvent(__ClassController_JoystickEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_JoystickEventDelegate != null) && helper.m_JoystickEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// An IO handler is advised as its own sink with only the IO delegate set.
		/// </summary>
		public void add_IOEvent(__ClassController_IOEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_IOEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_IOEvent(__ClassController_IOEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_IOEventDelegate != null) && helper.m_IOEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// A position-update handler gets its own sink and cookie, the same as the other kinds.
		/// </summary>
		public void add_UpdatePosition(__ClassController_UpdatePositionEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_UpdatePositionDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_UpdatePosition(__ClassController_UpdatePositionEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_UpdatePositionDelegate != null) && helper.m_UpdatePositionDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// A reset handler is advised as its own sink with only the reset delegate set.
		/// </summary>
		public void add_ResetEvent(__ClassController_ResetEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_ResetEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_ResetEvent(__ClassController_ResetEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_ResetEventDelegate != null) && helper.m_ResetEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// A probe-head controller handler gets its own sink and cookie, the same as the other
		/// kinds.
		/// </summary>
		public void add_ProbeHeadControllerEvent(__ClassController_ProbeHeadControllerEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_ProbeHeadControllerEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_ProbeHeadControllerEvent(__ClassController_ProbeHeadControllerEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_ProbeHeadControllerEventDelegate != null) && helper.m_ProbeHeadControllerEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		
		/// <summary>
		/// Camera handlers added here are separate from those of the camera provider further down.
		/// </summary>
		public void add_CameraEvent(__ClassController_CameraEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassController_SinkHelper helper = new __ClassController_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_CameraEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_CameraEvent(__ClassController_CameraEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassController_SinkHelper helper = (__ClassController_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_CameraEventDelegate != null) && helper.m_CameraEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		/// <summary>
		/// Same construction contract as the probe provider: the cast must succeed, and the lookup
		/// is deferred to the first add.
		/// </summary>
		public __ClassController_EventProvider(Object containerInstance)
		{
		  m_ConnectionPointContainer = (IConnectionPointContainer) (containerInstance);
		}
		public void Dispose()
		{
		  GC.SuppressFinalize(this);
		}
	}
	
	/// <summary>
	/// The sink the motion provider advises; the event source's MotionEvent call reaches the one
	/// delegate stored here.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class __ClassMotion_SinkHelper : __ClassMotion
	{
		internal __ClassMotion_SinkHelper()
		{
		  m_dwCookie = 0;
		  m_MotionEventDelegate = null;
		}
		
		public int m_dwCookie;
		public __ClassMotion_MotionEventEventHandler m_MotionEventDelegate;
		/// <summary>
		/// If no delegate is set, the event is ignored.
		/// </summary>
		public void MotionEvent(ClassMotionItem item)
		{
		  if (m_MotionEventDelegate != null) 
			m_MotionEventDelegate(item);
		}
	}
	
	internal sealed partial class __ClassMotion_EventProvider : __ClassMotion_Event, IDisposable
	{
		/// <summary>
		/// Same fields and same lifecycle as the probe provider, for the motion event interface.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint pCP = null;
			// The interface id for the motion source's event connection point.
			Guid clsid = new Guid(new byte[] { 99,63,104,138,141,68,207,77,145,121,239,10,127,199,43,154 });
			m_ConnectionPointContainer.FindConnectionPoint(ref clsid, out pCP);
			m_ConnectionPoint = (IConnectionPoint) pCP;
			m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// Adds one sink per call; duplicate handlers are delivered to twice.
		/// </summary>
		public void add_MotionEvent(__ClassMotion_MotionEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassMotion_SinkHelper helper = new __ClassMotion_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_MotionEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_MotionEvent(__ClassMotion_MotionEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassMotion_SinkHelper helper = (__ClassMotion_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_MotionEventDelegate != null) && helper.m_MotionEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  // The connection point is released only when the helper being removed was the
				  // last one in the list.
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		/// <summary>
		/// Lookup of the connection point is deferred to the first add_MotionEvent.
		/// </summary>
		public __ClassMotion_EventProvider(Object containerInstance)
		{
		  m_ConnectionPointContainer = (IConnectionPointContainer) (containerInstance);
		}
		public void Dispose()
		{
		  GC.SuppressFinalize(this);
		}
	}
	
	/// <summary>
	/// The sink the camera provider advises; it forwards each camera event to the delegate stored
	/// here.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class __ClassCamera_SinkHelper : __ClassCamera
	{
		internal __ClassCamera_SinkHelper()
		{
		  m_dwCookie = 0;
		  m_CameraEventDelegate = null;
		}
		
		public int m_dwCookie;
		public __ClassCamera_CameraEventEventHandler m_CameraEventDelegate;
		/// <summary>
		/// If no delegate is set, the event is ignored.
		/// </summary>
		public void CameraEvent(ClassCameraItem item)
		{
		  if (m_CameraEventDelegate != null) 
			m_CameraEventDelegate(item);
		}
	}
	
	internal sealed partial class __ClassCamera_EventProvider : __ClassCamera_Event, IDisposable
	{
		private IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint pCP = null;
			// The interface id for the camera source's event connection point.
			Guid clsid = new Guid(new byte[] { 234,51,25,150,101,243,149,72,158,167,69,193,18,214,217,162 });
			m_ConnectionPointContainer.FindConnectionPoint(ref clsid, out pCP);
			m_ConnectionPoint = (IConnectionPoint) pCP;
			m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// Connects lazily through Init on first use or after the last removal, then advises a new
		/// sink.
		/// </summary>
		public void add_CameraEvent(__ClassCamera_CameraEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_ConnectionPoint == null) Init();
			  __ClassCamera_SinkHelper helper = new __ClassCamera_SinkHelper();
			  int nCookie = 0;
			  m_ConnectionPoint.Advise(helper, out nCookie);
			  helper.m_dwCookie = nCookie;
			  helper.m_CameraEventDelegate = handler;
			  m_aEventSinkHelpers.Add(helper);
			}
		}
		
		/// <summary>
		/// Removes the first matching sink only; the connection point is released when it was the
		/// sole entry.
		/// </summary>
		public void remove_CameraEvent(__ClassCamera_CameraEventEventHandler handler)
		{
			lock (this)
			{
			  if (m_aEventSinkHelpers == null) return;
			  int count = m_aEventSinkHelpers.Count;
			  for (int i = 0; i < count; i++)
			  {
				__ClassCamera_SinkHelper helper = (__ClassCamera_SinkHelper) m_aEventSinkHelpers[i];
				if ((helper.m_CameraEventDelegate != null) && helper.m_CameraEventDelegate.Equals(handler))
				{
				  m_aEventSinkHelpers.RemoveAt(i);
				  m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				  if (count <= 1) {
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				  }
				  break;
				}
			  }
			}
		}
		public __ClassCamera_EventProvider(Object containerInstance)
		{
		  m_ConnectionPointContainer = (IConnectionPointContainer) (containerInstance);
		}
		/// <summary>
		/// Does nothing except suppress finalization, as in the other providers.
		/// </summary>
		public void Dispose()
		{
		  GC.SuppressFinalize(this);
		}
	}
}
