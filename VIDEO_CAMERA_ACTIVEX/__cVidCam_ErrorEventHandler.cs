/*
 * Handler signature for the Error event; changes to either reference argument reach the raiser.
 */
using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{
	[ComVisible(false)]
	public delegate void __cVidCam_ErrorEventHandler([In, Out] ref int lErrNumber, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sErrMessage);
}
