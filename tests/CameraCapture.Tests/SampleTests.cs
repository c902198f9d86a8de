/*
 * Runs each job of the C# sample by clicking the form's own buttons, then checks the files written
 * under the drives folder and the message boxes that Dialogs captures. Ui.Run starts the form with
 * the drivers Camera A and Camera B, so loading the form fills the combo box with them.
 */
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

namespace CameraCapture.Tests
{
	/// <summary>
	/// The C# sample's jobs, each through its form's own controls.
	/// </summary>
	public class SampleTests
	{
		private const string NotConnected = "Error: Driver is not connected to the target/selected device(3)";

		[Fact]
		public void Load_lists_the_drivers_and_selects_the_first()
		{
			Ui.Run((form, camera, drives) =>
			{
				Assert.Equal(new[] { "Camera A", "Camera B" }, form.cboDrivers.Items.Cast<string>());
				Assert.Equal(0, form.cboDrivers.SelectedIndex);
			});
		}

		[Fact]
		public void Connect_connects_once()
		{
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					// The second click finds the driver already connected and reports error 4.
					form.cmdConnect.PerformClick();
					form.cmdConnect.PerformClick();
					Assert.Equal(new[] { "Error: Driver is already connected to a target/selected deivce(4)" }, dialogs.Shown);
				}
			});
		}

		[Fact]
		public void Device_dialog_buttons_need_a_connected_driver()
		{
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					// Before Connect, each of these five buttons reports error 3; after it, none
					// adds a message, so the count stays at 5.
					var buttons = new[] { form.cmdSource, form.cmdFormat, form.cmdDisplay, form.cmdCompression, form.cmdAudioFormat };
					foreach (var button in buttons)
						button.PerformClick();
					Assert.Equal(Enumerable.Repeat(NotConnected, 5), dialogs.Shown);
					form.cmdConnect.PerformClick();
					foreach (var button in buttons)
						button.PerformClick();
					Assert.Equal(5, dialogs.Shown.Count);
				}
			});
		}

		[Fact]
		public void Palettes_are_saved_and_loaded()
		{
			Ui.Run((form, camera, drives) =>
			{
				string saved = Path.Combine(drives, "saved.pal"), again = Path.Combine(drives, "again.pal"), text = Path.Combine(drives, "text.pal");
				// The file dialogs take these names in order: the save button, the load button,
				// then the wrapper's direct PaletteSave and PaletteLoad.
				using (Dialogs dialogs = new Dialogs(saved, saved, again, text))
				{
					form.cmdConnect.PerformClick();
					form.cmdSavePalette.PerformClick();
					byte[] palette = File.ReadAllBytes(saved);
					// A RIFF palette file has "RIFF" at offset 0 and "PAL data" at offset 8, then
					// a 24-byte header and 256 four-byte entries, 1048 bytes in all. Changing byte
					// 24, the first entry, shows that the palette saved again is the one that was
					// loaded.
					Assert.Equal("RIFFPAL data", Encoding.ASCII.GetString(palette, 0, 4) + Encoding.ASCII.GetString(palette, 8, 8));
					Assert.Equal(24 + 256 * 4, palette.Length);
					palette[24] = 7;
					File.WriteAllBytes(saved, palette);
					form.cmdLoadPalette.PerformClick();
					Assert.True(camera.PaletteSave());
					Assert.Equal(palette, File.ReadAllBytes(again));
					File.WriteAllText(text, "not a palette");
					// A text file without a palette header must fail to load, and no message box
					// may appear during the whole test.
					Assert.False(camera.PaletteLoad());
					Assert.Empty(dialogs.Shown);
				}
			});
		}

		[Fact]
		public void Capture_writes_the_capture_file()
		{
			Ui.Run((form, camera, drives) =>
			{
				using (Dialogs dialogs = new Dialogs())
				{
					form.cmdConnect.PerformClick();
					form.cmdSetCaptureFile.PerformClick();
					form.cmdCapture.PerformClick();
					Assert.Equal("Error: Video capture complete(15)", dialogs.Shown.Last());
					// A RIFF header with the form type "AVI " at offset 8 shows that an AVI file
					// was written at C:\camera_capture.avi under the drives folder.
					byte[] avi = File.ReadAllBytes(Path.Combine(drives, "C", "camera_capture.avi"));
					Assert.Equal("RIFF", Encoding.ASCII.GetString(avi, 0, 4));
					Assert.Equal("AVI ", Encoding.ASCII.GetString(avi, 8, 4));
				}
			});
		}

		[Fact]
		public void Frame_writes_a_bitmap()
		{
			Ui.Run((form, camera, drives) =>
			{
				form.cmdConnect.PerformClick();
				form.cmdFrame.PerformClick();
				byte[] bitmap = File.ReadAllBytes(Path.Combine(drives, "C", "CamCapture.bmp"));
				Assert.Equal("BM", Encoding.ASCII.GetString(bitmap, 0, 2));
				// A 24-bit bitmap of 160 by 120 has 480-byte rows, already a multiple of 4, so its
				// size is the 14-byte file header, the 40-byte info header and 57600 pixel bytes.
				Assert.Equal(14 + 40 + 160 * 120 * 3, bitmap.Length);
			});
		}
	}
}
