// interface VIDEO_CAMERA_ACTIVEX.cVidCam

using System;
using System.Runtime.InteropServices;
namespace VIDEO_CAMERA_ACTIVEX
{

	/// <summary>
	/// CoClass lets new cVidCam() create cVidCamClass; it shares its Guid with _cVidCam.
	/// </summary>
	[ComImport]
	[CoClass(typeof(cVidCamClass))]
	[Guid("E44D8A26-B42D-45AF-BC98-D1A83B90112A")]
	public interface cVidCam : _cVidCam, __cVidCam_Event
	{
	}
}
