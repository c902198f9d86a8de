using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{
	/// <summary>
	/// Event side of the coclass interface; the runtime hands a subscription to Error to the
	/// provider named here, which advises a sink on the component's __cVidCam connection point.
	/// </summary>
	[ComEventInterface(typeof(__cVidCam), typeof(__cVidCam_EventProvider))]
	[ComVisible(false)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface __cVidCam_Event
	{
		event __cVidCam_ErrorEventHandler Error;
	}
}
