using System;
using System.Runtime.InteropServices;
using System.Collections;
namespace VIDEO_CAMERA_ACTIVEX
{
	// Class for handling VIDEO_CAMERA_ACTIVEX.__cVidCam.Error Event source callback interface, implementation of __cVidCam_Event interface
	internal sealed partial class __cVidCam_EventProvider : __cVidCam_Event, IDisposable
	{
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// find the connection point for the event interface
		/// </summary> 
		private void Init()
		{
			// Looks up the component's connection point for the event interface and starts an
			// empty sink list; runs on first subscription and again after the last one was
			// removed.
			Guid g = typeof(__cVidCam).GUID;
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out m_ConnectionPoint);
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Subscribe to event 'Error' in interface 'VIDEO_CAMERA_ACTIVEX.__cVidCam'
		/// </summary> 
		public void add_Error(__cVidCam_ErrorEventHandler handler)
		{
			//Monitor the lock and enter only if the object is not already locked
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}
				// One sink per subscribed handler, so each handler can be detached on its own by
				// its cookie.
				__cVidCam_SinkHelper eventSink = new __cVidCam_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSink, out cookie);
				// The cookie is stored before the sink is listed, because removal passes it to
				// Unadvise.
				eventSink.m_dwCookie = cookie;
				eventSink.m_ErrorDelegate = handler;
				m_aEventSinkHelpers.Add(eventSink);
			} 
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	
		/// <summary>
		/// Unsubscribe from event 'Error' in interface 'VIDEO_CAMERA_ACTIVEX.__cVidCam'
		/// </summary> 
		public void remove_Error(__cVidCam_ErrorEventHandler handler)
		{
			//Monitor the lock and enter only if the object is not already locked
			System.Threading.Monitor.Enter(this);
			try
			{
				// Only the first sink whose handler equals the given one is removed; an unknown
				// handler, or one removed while no sink list exists, leaves everything unchanged.
				int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int index;
				for (index = 0; index < count; index++)
				{
					__cVidCam_SinkHelper eventSink = (__cVidCam_SinkHelper)m_aEventSinkHelpers[index];
					if (eventSink.m_ErrorDelegate == handler)
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
						// Removing the last sink releases the connection point and clears the
						// list, so the next add_Error goes through Init again.
						if (count == 1) 
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			} 
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	
		/// <summary>
		/// constructor for class VIDEO_CAMERA_ACTIVEX.__cVidCam_EventProvider.
		/// </summary> 
		public __cVidCam_EventProvider(object container)
		{
			// Throws InvalidCastException if the container object does not implement the
			// connection point container interface.
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Implements the dispose pattern.
		/// </summary> 
		public void Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}
	}
}
