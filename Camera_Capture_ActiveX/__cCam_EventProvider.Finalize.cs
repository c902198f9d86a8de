/*
 * Routes Error subscriptions on the cCam event interface to the provider's add_Error and
 * remove_Error, and Finalize tears down any remaining sink connections while holding the
 * provider's own monitor.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
namespace Camera_Capture_ActiveX
{
    internal sealed partial class __cCam_EventProvider
    {
        event __cCam_ErrorEventHandler __cCam_Event.Error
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
            Monitor.Enter(this);
            try
            {
                // With no connection point there is nothing advised, so only the finally block
                // runs.
                if (m_ConnectionPoint != null)
                {
                    foreach (__cCam_SinkHelper sinkHelper in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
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
                Monitor.Exit(this);
            }
        }
    }
}
