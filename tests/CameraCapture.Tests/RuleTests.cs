/*
 * Checks the error rules of the ActiveX wrapper on the C# sample's form. Calls made before the
 * control exists throw. Later failures show a message box whose text, which Dialogs captures, ends
 * with the error number in parentheses. Each test runs inside Ui.Run, which supplies the form, its
 * camera control and a drives folder that holds only C.
 */
using System.IO;
using System.Text;
using AxVIDEO_CAMERA_ACTIVEX;
using Xunit;
using AxHost = AxHosting.AxHost;

namespace CameraCapture.Tests
{
	/// <summary>
	/// The rules the jobs rest on, through the wrapper on the C# sample's form; the errors reach the form's
	/// message box.
	/// </summary>
	public class RuleTests
	{
		[Fact]
		public void Wrapper_calls_before_the_control_exists_throw()
		{
			// Built apart from any form, the wrapper has no live control yet, so methods and
			// property getters alike throw.
			AxcVidCam camera = new AxcVidCam();
			Assert.Throws<AxHost.InvalidActiveXStateException>(() => camera.Init("Trial Mode."));
			Assert.Throws<AxHost.InvalidActiveXStateException>(() => camera.Capture(15));
			Assert.Throws<AxHost.InvalidActiveXStateException>(() => camera.AutoSizing);
		}

		[Fact]
		public void Driver_errors()
		{
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					// With the default two drivers, only indices 0 and 1 are valid, so 3, 2 and -1
					// each fail with error 18, and GetDriverXVal returns an empty string.
					Assert.Equal("", camera.GetDriverXVal(3));
					Assert.False(camera.ConnectDriver(2));
					Assert.False(camera.ConnectDriver(-1));
					Assert.Equal(new[] { "Error: Video capture driver index is invalid: 3(18)", "Error: Video capture driver index is invalid: 2(18)", "Error: Video capture driver index is invalid: -1(18)" }, dialogs.Shown);
				}
			});
			// An empty driver list leaves the combo box empty, so Connect reports error 17
			// instead.
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					Assert.Empty(form.cboDrivers.Items);
					form.cmdConnect.PerformClick();
					Assert.Equal(new[] { "Error: There are no drivers found(17)" }, dialogs.Shown);
				}
			}, "");
		}

		[Fact]
		public void Capture_checks_its_arguments_and_counts_frames()
		{
			Ui.Run((form, camera, drives) =>
			{
				// Each message box takes the next answer: the four argument errors get OK, and the
				// start prompt that the fifth flag asks for gets Cancel.
				using (Dialogs dialogs = new Dialogs("OK", "OK", "OK", "OK", "Cancel"))
				{
					int fps = 0, limit = 0, index = -1;
					bool limited = true, yes = true, no = false;
					// Each call in turn supplies one more missing thing: a connected driver (3), a
					// frame rate (5), a capture file (6) and a time limit (7).
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					form.cmdConnect.PerformClick();
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					fps = 5;
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					Assert.True(camera.SetCapFile("C:\\limited.avi"));
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					limit = 2;
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref yes, ref no, ref no, ref no, ref index));
					Assert.True(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					byte[] avi = File.ReadAllBytes(Path.Combine(drives, "C", "limited.avi"));
					// Offset 48 of an AVI file is the main header's total frame count, and 5
					// frames a second over a 2-second limit gives 10.
					Assert.Equal(10, System.BitConverter.ToInt32(avi, 48));
					fps = 1;
					limited = false;
					// Without a time limit, the capture runs until its message box closes; Dialogs
					// closes it with OK, and the capture then fails with zero frames (13).
					Assert.False(camera.Capture(ref fps, ref limited, ref limit, ref no, ref no, ref no, ref no, ref no, ref index));
					Assert.Equal(new[] {
						"Error: Driver is not connected to the target/selected device(3)",
						"Error: No capture framerate is passed(5)",
						"Error: No capture file name is passed(6)",
						"Error: No timelimit is passed(7)",
						"Press OK to start capturing video.",
						"Error: The capture has been cancelled(16)",
						"Error: Video capture complete(15)",
						"Capturing video. Close this box to stop.",
						"Error: General error: total video capture frames - is 0(13)" }, dialogs.Shown);
				}
			});
		}

		[Fact]
		public void Windows_paths_map_into_the_drives_folder()
		{
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					// Only C exists under the drives folder, so a lowercase c: path into an
					// existing subfolder maps there, while D:, a path with no drive and a missing
					// folder all fail.
					Directory.CreateDirectory(Path.Combine(drives, "C", "sub"));
					form.cmdConnect.PerformClick();
					Assert.True(camera.SaveSingleFrame("c:\\sub\\frame.bmp"));
					Assert.True(File.Exists(Path.Combine(drives, "C", "sub", "frame.bmp")));
					Assert.False(camera.SetCapFile(""));
					Assert.False(camera.SetCapFile("D:\\capture.avi"));
					Assert.False(camera.SetCapFile("capture.avi"));
					Assert.False(camera.SaveSingleFrame("C:\\missing\\frame.bmp"));
					Assert.Equal(new[] {
						"Error: No capture file name is passed(6)",
						"Error: Wrong computer disk is passed as a parameter : D:\\capture.avi(9)",
						"Error: Wrong computer disk is passed as a parameter : capture.avi(9)",
						"Error: Video capture file name is invalid: C:\\missing\\frame.bmp(11)" }, dialogs.Shown);
				}
			});
		}
	}
}
