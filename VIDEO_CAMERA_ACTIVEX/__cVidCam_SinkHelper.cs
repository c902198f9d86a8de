/*
 * Receives Error callbacks from the COM object and forwards them to one managed handler.
 */
using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class __cVidCam_SinkHelper : __cVidCam
	{
		public __cVidCam_ErrorEventHandler m_ErrorDelegate;
		/// <summary>
		/// Cookie returned by Advise, which remove_Error later passes to Unadvise.
		/// </summary>
		public int m_dwCookie;

		public void Error(ref int lErrNumber, ref string sErrMessage)
		{
			// A sink with no handler ignores the callback.
			if (m_ErrorDelegate != null)
				m_ErrorDelegate(ref lErrNumber, ref sErrMessage);
		}

		/// <summary>
		/// Default Constructor
		/// </summary> 
		internal __cVidCam_SinkHelper()
		{
			m_dwCookie = 0;
			m_ErrorDelegate = null;
		}
	}
}
