/*
 * Bridges COM connection-point events to .NET event handlers for a settings event interface and a
 * control event interface. Each provider keeps the container object it was built with and looks up
 * one connection point on it, by a fixed interface ID, the first time a handler is added. Each
 * added handler gets its own sink helper, advised separately on that connection point; the
 * returned cookie is stored on the helper so removal can unadvise exactly that sink. The helper
 * list and connection point are shared by all events of a provider and guarded by locking on the
 * provider itself. When the last helper is removed, the connection point is released and both
 * fields go back to null, so a later add runs Init again.
 */
using System;
using System.Runtime.InteropServices;

namespace DotScaleOCX
{
	/// <summary>
	/// Exposes six settings events, all routed through a single connection point and a single
	/// helper list; each helper carries the delegate for just one of these events.
	/// </summary>
	internal sealed class __ProgramSettings_EventProvider : __ProgramSettings_Event, IDisposable
	{
	/// <summary>
	/// Explicit interface events forward to the public add_/remove_ methods, so subscribing through
	/// the interface or calling the methods directly takes the same locked path.
	/// </summary>
	event __ProgramSettings_GetSettingEventHandler __ProgramSettings_Event.GetSetting { add { add_GetSetting(value); } remove { remove_GetSetting(value); } }
	event __ProgramSettings_GetUserSettingEventHandler __ProgramSettings_Event.GetUserSetting { add { add_GetUserSetting(value); } remove { remove_GetUserSetting(value); } }
	event __ProgramSettings_GetIndexedSettingEventHandler __ProgramSettings_Event.GetIndexedSetting { add { add_GetIndexedSetting(value); } remove { remove_GetIndexedSetting(value); } }
	event __ProgramSettings_SaveSettingEventHandler __ProgramSettings_Event.SaveSetting { add { add_SaveSetting(value); } remove { remove_SaveSetting(value); } }
	event __ProgramSettings_SaveUserSettingEventHandler __ProgramSettings_Event.SaveUserSetting { add { add_SaveUserSetting(value); } remove { remove_SaveUserSetting(value); } }
	event __ProgramSettings_SaveIndexedSettingEventHandler __ProgramSettings_Event.SaveIndexedSetting { add { add_SaveIndexedSetting(value); } remove { remove_SaveIndexedSetting(value); } }
	/// <summary>
	/// Adding a handler never checks for duplicates: adding the same delegate twice advises two
	/// separate sinks, and each remove call unadvises only one of them.
	/// </summary>
	public void add_GetSetting(DotScaleOCX.__ProgramSettings_GetSettingEventHandler handler)
	{
		bool lockTaken = false;
		// The ref lockTaken form lets the finally block exit the monitor only if Enter actually
		// acquired it.
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			// The connection point is null both before the first add and after the last remove, so
			// this covers first use and reuse after full teardown.
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			// If Advise throws, the helper is never added to the list and the finally block still
			// releases the lock.
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			// The cookie is the only key Unadvise accepts, so it must stay with the helper for the
			// remove path.
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_GetSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Walks the helpers in order and removes only the first whose GetSetting delegate equals the
	/// given handler; helpers holding other events' delegates have a null GetSetting slot and are
	/// skipped. If the list is null (no add yet, or already torn down) or no helper matches,
	/// nothing changes.
	/// </summary>
	public void remove_GetSetting(DotScaleOCX.__ProgramSettings_GetSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				// The count check stops the do-while from reading index 0 of an empty list.
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_GetSettingDelegate != null) && (sinkHelper.m_GetSettingDelegate.Equals(handler)))
					{
						// Removing and then breaking right away means the shifted indices after
						// RemoveAt are never read.
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						// eventSinkCount is the count before RemoveAt and covers helpers of all
						// six events. With 3 helpers it was 3, so the connection point stays open
						// for the other 2. With 1 it was 1, so nothing is left and the else branch
						// tears down.
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							// Dropping the COM reference and nulling both fields makes the next
							// add call Init and look up the connection point afresh.
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Same flow as add_GetSetting, but the handler goes into the helper's GetUserSetting slot.
	/// </summary>
	public void add_GetUserSetting(DotScaleOCX.__ProgramSettings_GetUserSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_GetUserSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Matches only on the GetUserSetting slot. Otherwise it behaves like remove_GetSetting,
	/// including releasing the shared connection point when this was the provider's last helper.
	/// </summary>
	public void remove_GetUserSetting(DotScaleOCX.__ProgramSettings_GetUserSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_GetUserSettingDelegate != null) && (sinkHelper.m_GetUserSettingDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Advises a new sink whose only set delegate is the GetIndexedSetting handler.
	/// </summary>
	public void add_GetIndexedSetting(DotScaleOCX.__ProgramSettings_GetIndexedSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_GetIndexedSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Finds the first helper whose GetIndexedSetting delegate equals the handler, unadvises it by
	/// its cookie, and tears down if it was the provider's only helper.
	/// </summary>
	public void remove_GetIndexedSetting(DotScaleOCX.__ProgramSettings_GetIndexedSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_GetIndexedSettingDelegate != null) && (sinkHelper.m_GetIndexedSettingDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Advises a new sink for the SaveSetting handler; the helper joins the list shared by every
	/// settings event.
	/// </summary>
	public void add_SaveSetting(DotScaleOCX.__ProgramSettings_SaveSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_SaveSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Removes the first SaveSetting match only; the teardown check counts helpers of all events,
	/// not just SaveSetting ones.
	/// </summary>
	public void remove_SaveSetting(DotScaleOCX.__ProgramSettings_SaveSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_SaveSettingDelegate != null) && (sinkHelper.m_SaveSettingDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Advises a new sink holding the SaveUserSetting handler under the provider lock.
	/// </summary>
	public void add_SaveUserSetting(DotScaleOCX.__ProgramSettings_SaveUserSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_SaveUserSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Unadvises the first helper whose SaveUserSetting delegate equals the handler; a handler that
	/// was never added leaves everything unchanged.
	/// </summary>
	public void remove_SaveUserSetting(DotScaleOCX.__ProgramSettings_SaveUserSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_SaveUserSettingDelegate != null) && (sinkHelper.m_SaveUserSettingDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Advises a new sink holding the SaveIndexedSetting handler, initializing the connection point
	/// first if needed.
	/// </summary>
	public void add_SaveIndexedSetting(DotScaleOCX.__ProgramSettings_SaveIndexedSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper=new DotScaleOCX.__ProgramSettings_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_SaveIndexedSettingDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Removes the first SaveIndexedSetting match and releases the connection point if no helpers
	/// of any event remain.
	/// </summary>
	public void remove_SaveIndexedSetting(DotScaleOCX.__ProgramSettings_SaveIndexedSettingEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__ProgramSettings_SinkHelper sinkHelper = (DotScaleOCX.__ProgramSettings_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_SaveIndexedSettingDelegate != null) && (sinkHelper.m_SaveIndexedSettingDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
		/// <summary>
		/// Set once by the constructor and read only by Init; it is kept after teardown so Init can
		/// look up the connection point again.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// One entry per added handler, across all six events; null until the first add and again
		/// after the last remove.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Non-null exactly while at least one sink is advised, or after an add whose Advise
		/// failed.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Called only from add methods while the lock is held. It asks the container for the
		/// connection point of the event interface identified by this GUID and starts an empty
		/// helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp=null;
			System.Guid tmp2=new System.Guid("16F7DA99-EDF9-4CF4-B4DD-D603F8FCD1DD");
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp2,out tmp);
			m_ConnectionPoint=(System.Runtime.InteropServices.ComTypes.IConnectionPoint) tmp;
			m_aEventSinkHelpers=new System.Collections.ArrayList();
		}
		/// <summary>
		/// The cast throws InvalidCastException if the object does not implement
		/// IConnectionPointContainer, so a bad container fails here, not at the first add.
		/// </summary>
		public __ProgramSettings_EventProvider(object container)
		{
			m_ConnectionPointContainer=(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) container;
		}

		/// <summary>
		/// Only suppresses finalization; advised sinks and the connection point stay as they are,
		/// and unadvising happens only through the remove methods.
		/// </summary>
		public void Dispose()
		{
			GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Same connection-point design as the settings provider, but for the control's single
	/// ProbeOccured event, looked up by its own interface ID.
	/// </summary>
	internal sealed class __DotScaleControl_EventProvider : __DotScaleControl_Event, IDisposable
	{
	event __DotScaleControl_ProbeOccuredEventHandler __DotScaleControl_Event.ProbeOccured { add { add_ProbeOccured(value); } remove { remove_ProbeOccured(value); } }
	/// <summary>
	/// Locks, initializes on first use, advises a new sink, then records its cookie and handler so
	/// remove_ProbeOccured can find and unadvise it.
	/// </summary>
	public void add_ProbeOccured(DotScaleOCX.__DotScaleControl_ProbeOccuredEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_ConnectionPoint==null)
			{
				this.Init();
			}
			DotScaleOCX.__DotScaleControl_SinkHelper sinkHelper=new DotScaleOCX.__DotScaleControl_SinkHelper();
			int cookie = 0;
			this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
			sinkHelper.m_dwCookie=cookie;
			sinkHelper.m_ProbeOccuredDelegate=handler;
			this.m_aEventSinkHelpers.Add(sinkHelper);
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
	/// <summary>
	/// Because this provider has one event, the helper count equals the number of ProbeOccured
	/// subscriptions; removing the last one releases the connection point.
	/// </summary>
	public void remove_ProbeOccured(DotScaleOCX.__DotScaleControl_ProbeOccuredEventHandler handler)
	{
		bool lockTaken = false;
		System.Threading.Monitor.Enter(this, ref lockTaken);
		try
		{
			if (this.m_aEventSinkHelpers!=null)
			{
				int eventSinkCount=this.m_aEventSinkHelpers.Count;
				int eventSinkIndex = 0;
				if(0 < eventSinkCount) do 
				{
					DotScaleOCX.__DotScaleControl_SinkHelper sinkHelper = (DotScaleOCX.__DotScaleControl_SinkHelper) this.m_aEventSinkHelpers[eventSinkIndex];
					if ((sinkHelper.m_ProbeOccuredDelegate != null) && (sinkHelper.m_ProbeOccuredDelegate.Equals(handler)))
					{
						this.m_aEventSinkHelpers.RemoveAt(eventSinkIndex);
						this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						if (eventSinkCount > 1) 
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(this.m_ConnectionPoint);
							this.m_ConnectionPoint=null;
							this.m_aEventSinkHelpers=null;
							break;
						}
					}
					eventSinkIndex++;
				} while (eventSinkIndex < eventSinkCount);
			}
		}
		finally
		{
			if (lockTaken)
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
		/// <summary>
		/// Kept after teardown so a later add can call Init and search this container again.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Null until the first ProbeOccured handler is added and after the last is removed.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Runs under the caller's lock; it looks up the connection point for this provider's event
		/// interface ID and resets the helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp=null;
			System.Guid tmp2=new System.Guid("5FF07804-137A-491C-B351-A194B41F996C");
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp2,out tmp);
			m_ConnectionPoint=(System.Runtime.InteropServices.ComTypes.IConnectionPoint) tmp;
			m_aEventSinkHelpers=new System.Collections.ArrayList();
		}
		/// <summary>
		/// Stores the container as IConnectionPointContainer; no connection point is looked up
		/// until a handler is added.
		/// </summary>
		public __DotScaleControl_EventProvider(object container)
		{
			m_ConnectionPointContainer=(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) container;
		}

		/// <summary>
		/// Only suppresses finalization; any remaining ProbeOccured sinks stay advised until
		/// removed.
		/// </summary>
		public void Dispose()
		{
			GC.SuppressFinalize(this);
		}
	}


}
