using System;
using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{
	internal sealed partial class __cVidCam_EventProvider
	{
		event __cVidCam_ErrorEventHandler __cVidCam_Event.Error
		{
			add { add_Error(value); }
			remove { remove_Error(value); }
		}

		/// <summary>
		/// Unadvises every sink still listed and releases the connection point, as remove_Error
		/// does when the last one goes.
		/// </summary>
		public void Finalize()
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint != null)
				{
					foreach (__cVidCam_SinkHelper eventSink in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
					m_aEventSinkHelpers = null;
					Marshal.ReleaseComObject(m_ConnectionPoint);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				m_ConnectionPoint = null;
				System.Threading.Monitor.Exit(this);
			}
		}
	}
}
