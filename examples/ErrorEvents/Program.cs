// Example: a caller of the interop assemblies VIDEO_CAMERA_ACTIVEX and Camera_Capture_ActiveX. It
// creates the control's stand-in in place of COM activation and handles Error through each
// assembly's coclass interface.
using System;

namespace ErrorEvents
{
	internal static class Program
	{
		private static void Main()
		{
			VIDEO_CAMERA_ACTIVEX.cVidCam vidCam = new CameraStandIn.VideoCamera();
			VIDEO_CAMERA_ACTIVEX.__cVidCam_ErrorEventHandler onVidCamError = Print;
			Console.WriteLine("VIDEO_CAMERA_ACTIVEX.cVidCam");
			vidCam.Error += onVidCamError;
			Use(vidCam.Init, vidCam.GetDriversX, vidCam.GetDriverXVal, vidCam.ConnectDriver);
			vidCam.Error -= onVidCamError;
			// The sink is already unadvised here, so this failure shows only as False, with no
			// Error line.
			Console.WriteLine("  handler removed; ConnectDriver(-1): " + vidCam.ConnectDriver(-1));

			Camera_Capture_ActiveX.cCam cam = new CameraStandIn.VideoCamera();
			Camera_Capture_ActiveX.__cCam_ErrorEventHandler onCamError = Print;
			Console.WriteLine("Camera_Capture_ActiveX.cCam");
			cam.Error += onCamError;
			Use(cam.Init, cam.GetDriversX, cam.GetDriverXVal, cam.ConnectDriver);
			cam.Error -= onCamError;
			Console.WriteLine("  handler removed; ConnectDriver(-1): " + cam.ConnectDriver(-1));
		}

		private static void Use(Func<string, int> init, Func<int> count, Func<int, string> driver, Func<int, bool> connect)
		{
			Console.WriteLine("  Init: " + init("Trial Mode."));
			for (int i = 1; i <= count(); i++)
				Console.WriteLine("  driver " + i + ": " + driver(i));
			// GetDriverXVal counts from 1 but ConnectDriver from 0, so count() is one past the
			// last driver and raises error 18. With no drivers, both calls raise error 17 instead.
			Console.WriteLine("  ConnectDriver(" + count() + "): " + connect(count()));
			Console.WriteLine("  ConnectDriver(0): " + connect(0));
		}

		private static void Print(ref int lErrNumber, ref string sErrMessage)
		{
			Console.WriteLine("  Error " + lErrNumber + ": " + sErrMessage);
		}
	}
}
