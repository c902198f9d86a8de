/*
 * Checks the Error event of a VideoCamera through both interfaces it converts to. Through wraps
 * each interface's add, remove and ConnectDriver in delegates, so every theory runs once per
 * interface, and Handler records each error raised.
 */
using System;
using System.Collections.Generic;
using CameraStandIn;
using Xunit;

namespace CameraCapture.Tests
{
	/// <summary>
	/// The interop assemblies' Error event, through their coclass interfaces and event providers.
	/// </summary>
	public class EventProviderTests
	{
		/// <summary>
		/// Records each error as "number: message"; with Rename set, it overwrites both ref
		/// arguments, so a handler running later sees 99 and the new text.
		/// </summary>
		private sealed class Handler
		{
			public readonly List<string> Got = new List<string>();
			public string Rename;

			public void Error(ref int lErrNumber, ref string sErrMessage)
			{
				Got.Add(lErrNumber + ": " + sErrMessage);
				if (Rename != null)
				{
					lErrNumber = 99;
					sErrMessage = Rename;
				}
			}
		}

		private sealed class Events
		{
			public Action<Handler> Add, Remove;
			public Func<int, bool> Connect;
		}

		private static Events Through(string part)
		{
			VideoCamera camera = new VideoCamera();
			if (part == "VIDEO_CAMERA_ACTIVEX")
			{
				VIDEO_CAMERA_ACTIVEX.cVidCam vidCam = camera;
				return new Events { Add = h => vidCam.Error += h.Error, Remove = h => vidCam.Error -= h.Error, Connect = vidCam.ConnectDriver };
			}
			Camera_Capture_ActiveX.cCam cam = camera;
			return new Events { Add = h => cam.Error += h.Error, Remove = h => cam.Error -= h.Error, Connect = cam.ConnectDriver };
		}

		[Theory]
		[InlineData("VIDEO_CAMERA_ACTIVEX")]
		[InlineData("Camera_Capture_ActiveX")]
		public void Error_reaches_a_handler_until_it_is_removed(string part)
		{
			Events events = Through(part);
			Handler handler = new Handler();
			// Removing a handler that was never added must be harmless, and the second
			// ConnectDriver shows that removing it stops delivery.
			events.Remove(handler);
			events.Add(handler);
			events.Connect(0);
			events.Remove(handler);
			events.Connect(0);
			Assert.Equal(new[] { "17: There are no drivers found" }, handler.Got);
		}

		[Theory]
		[InlineData("VIDEO_CAMERA_ACTIVEX")]
		[InlineData("Camera_Capture_ActiveX")]
		public void Providers_keep_one_sink_a_handler(string part)
		{
			Events events = Through(part);
			Handler a = new Handler(), b = new Handler();
			events.Add(a);
			events.Add(b);
			events.Connect(0);
			Assert.Single(a.Got);
			Assert.Single(b.Got);

			// After the duplicate add, one removal still leaves a subscribed, and removing a
			// handler that was never added changes nothing, so both lists reach 2.
			events.Add(a);
			events.Remove(a);
			events.Remove(new Handler());
			events.Connect(0);
			Assert.Equal(2, a.Got.Count);
			Assert.Equal(2, b.Got.Count);

			b.Rename = "renamed";
			// b rewrites the ref arguments, and a, which runs after it, records 99 and the new
			// text.
			events.Connect(0);
			Assert.Equal("99: renamed", a.Got[2]);

			events.Remove(a);
			events.Remove(b);
			events.Connect(0);
			Assert.Equal(3, a.Got.Count);
			Assert.Equal(3, b.Got.Count);
		}
	}
}
