// Stand-in for the camera-capture ActiveX control (CLSID 82C33824-0907-4CC8-9385-BE1E25106C5A)
// and its capture device: there is no COM, no control and no camera here. Its devices come from
// the setting CAMERA_DRIVERS (driver names separated by ';'); Windows paths map into the folder
// named by CAMERA_DRIVES, which holds one folder a drive (C:\a\b.avi is CAMERA_DRIVES/C/a/b.avi).
// It writes blank frames, as the stand-in camera has no picture, and its device dialogs are not
// rebuilt. The licence check stays in force: no key registers it, so it runs in trial mode.
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Camera_Capture_ActiveX;
using VIDEO_CAMERA_ACTIVEX;
using ComTypes = System.Runtime.InteropServices.ComTypes;

namespace CameraStandIn
{
	[Guid("82C33824-0907-4CC8-9385-BE1E25106C5A")]
	public class VideoCamera : cVidCam, cCam, ComTypes.IConnectionPointContainer, UCOMIConnectionPointContainer
	{
		private const int FrameWidth = 160;
		private const int FrameHeight = 120;
		private const int FrameBytes = FrameWidth * FrameHeight * 3;

		private readonly ConnectionPoint vidCamPoint;
		private readonly ConnectionPoint camPoint;
		private __cVidCam_Event vidCamEvents;
		private __cCam_Event camEvents;
		private string[] drivers = new string[0];
		private bool connected;
		private string capFile;
		private string capturedFile;
		private byte[] palette = new byte[256 * 4];

		public VideoCamera()
		{
			vidCamPoint = new ConnectionPoint(typeof(__cVidCam).GUID, this);
			camPoint = new ConnectionPoint(typeof(__cCam).GUID, this);
			// The stand-in device's palette: 256 grey levels (red, green, blue, flags).
			for (int i = 0; i < 256; i++)
				palette[i * 4] = palette[i * 4 + 1] = palette[i * 4 + 2] = (byte)i;
		}

		public bool AutoSizing { get; set; }

		/// <summary>
		/// Every key gets the unregistered answer, 0: the control goes on in trial mode.
		/// </summary>
		public int Init(string sKey)
		{
			string setting = Environment.GetEnvironmentVariable("CAMERA_DRIVERS") ?? "";
			drivers = setting.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
			return 0;
		}

		public int DeInit()
		{
			connected = false;
			return 0;
		}

		public int GetDriversX()
		{
			return drivers.Length;
		}

		public string GetDriverXVal(int lIndex)
		{
			if (lIndex < 1 || lIndex > drivers.Length)
			{
				RaiseError(18, "Video capture driver index is invalid: " + lIndex);
				return "";
			}
			return drivers[lIndex - 1];
		}

		public VBA.Collection GetDrivers()
		{
			VBA.Collection collection = new VBA.Collection();
			foreach (string driver in drivers)
				collection.Add(driver);
			return collection;
		}

		/// <summary>
		/// Connects the driver at lDriverIndex, counting from 0.
		/// </summary>
		public bool ConnectDriver(int lDriverIndex)
		{
			if (drivers.Length == 0)
				return RaiseError(17, "There are no drivers found");
			if (lDriverIndex < 0 || lDriverIndex >= drivers.Length)
				return RaiseError(18, "Video capture driver index is invalid: " + lDriverIndex);
			if (connected)
				return RaiseError(4, "Driver is already connected to a target/selected deivce");
			connected = true;
			return true;
		}

		public bool SetSource()
		{
			return Connected();
		}

		public bool SetFormat()
		{
			return Connected();
		}

		public bool SetDisplay()
		{
			return Connected();
		}

		public bool SetCompression()
		{
			return Connected();
		}

		public bool SetAudioFormatDlg()
		{
			return Connected();
		}

		public bool SetCapFile(string sFileName)
		{
			string path;
			if (!MapPath(sFileName, out path))
				return false;
			capFile = path;
			return true;
		}

		/// <summary>
		/// Records lLimitSec × lFps frames with a time limit; without one, lFps frames a second
		/// until the user closes the capture box. Sound and the abort and index options have no
		/// device to act on here.
		/// </summary>
		public bool Capture(ref int lFps, ref bool bLimitSec, ref int lLimitSec, ref bool bCaptureAudio, ref bool bUserHitOKToCapture, ref bool bAbortLeftMouse, ref bool bAbortRightMouse, ref bool bAVStreamMaster, ref int lIndexSize)
		{
			if (!Connected())
				return false;
			if (lFps < 1)
				return RaiseError(5, "No capture framerate is passed");
			if (capFile == null)
				return RaiseError(6, "No capture file name is passed");
			if (bLimitSec && lLimitSec < 1)
				return RaiseError(7, "No timelimit is passed");
			if (bUserHitOKToCapture && MessageBox.Show("Press OK to start capturing video.", "Video capture", MessageBoxButtons.OKCancel) != DialogResult.OK)
				return RaiseError(16, "The capture has been cancelled");
			int frames;
			if (bLimitSec)
			{
				frames = lLimitSec * lFps;
			}
			else
			{
				Stopwatch recording = Stopwatch.StartNew();
				MessageBox.Show("Capturing video. Close this box to stop.", "Video capture");
				frames = (int)(recording.Elapsed.TotalSeconds * lFps);
			}
			if (frames == 0)
				return RaiseError(13, "General error: total video capture frames - is 0");
			WriteAvi(capFile, frames, lFps);
			capturedFile = capFile;
			RaiseError(15, "Video capture complete");
			return true;
		}

		public bool SaveSingleFrame(string sFileName)
		{
			string path;
			if (!Connected() || !MapPath(sFileName, out path))
				return false;
			using (BinaryWriter writer = new BinaryWriter(File.Create(path)))
			{
				writer.Write(Encoding.ASCII.GetBytes("BM"));
				writer.Write(14 + 40 + FrameBytes);
				writer.Write(0);
				writer.Write(14 + 40);
				WriteFrameFormat(writer);
				writer.Write(new byte[FrameBytes]);
			}
			return true;
		}

		/// <summary>
		/// Saves the device's palette as a RIFF palette file.
		/// </summary>
		public bool PaletteSave()
		{
			string file = Connected() ? AskFile(new SaveFileDialog(), "Palette files (*.pal)|*.pal") : null;
			if (file == null)
				return false;
			using (BinaryWriter writer = new BinaryWriter(File.Create(file)))
			{
				writer.Write(Tag("RIFF"));
				writer.Write(16 + palette.Length);
				writer.Write(Tag("PAL "));
				writer.Write(Tag("data"));
				writer.Write(4 + palette.Length);
				writer.Write((short)0x300);
				writer.Write((short)(palette.Length / 4));
				writer.Write(palette);
			}
			return true;
		}

		/// <summary>
		/// Loads a RIFF palette file into the device; false for a file that is not one.
		/// </summary>
		public bool PaletteLoad()
		{
			string file = Connected() ? AskFile(new OpenFileDialog(), "Palette files (*.pal)|*.pal") : null;
			if (file == null)
				return false;
			byte[] data = File.ReadAllBytes(file);
			if (data.Length < 24 || Encoding.ASCII.GetString(data, 0, 4) + Encoding.ASCII.GetString(data, 8, 8) != "RIFFPAL data")
				return false;
			int length = BitConverter.ToInt16(data, 22) * 4;
			if (data.Length < 24 + length)
				return false;
			palette = new byte[length];
			Array.Copy(data, 24, palette, 0, length);
			return true;
		}

		/// <summary>
		/// Copies the last capture to a file the user names.
		/// </summary>
		public bool SetVidFileAs()
		{
			if (capturedFile == null)
				return RaiseError(12, "General error: there is no video capture file size");
			string file = AskFile(new SaveFileDialog(), "AVI files (*.avi)|*.avi");
			if (file == null)
				return false;
			File.Copy(capturedFile, file, true);
			return true;
		}

		private bool Connected()
		{
			return connected || RaiseError(3, "Driver is not connected to the target/selected device");
		}

		/// <summary>
		/// Maps a Windows path into the drives folder; raises the error and gives false for a
		/// name that is empty, on a drive with no folder there, or in a folder that does not exist.
		/// </summary>
		private bool MapPath(string name, out string path)
		{
			path = null;
			if (string.IsNullOrEmpty(name))
				return RaiseError(6, "No capture file name is passed");
			string root = Environment.GetEnvironmentVariable("CAMERA_DRIVES");
			string drive = name.Length > 2 && char.IsLetter(name[0]) && name.Substring(1, 2) == ":\\" ? name.Substring(0, 1).ToUpperInvariant() : null;
			if (drive == null || string.IsNullOrEmpty(root) || !Directory.Exists(Path.Combine(root, drive)))
				return RaiseError(9, "Wrong computer disk is passed as a parameter : " + name);
			string mapped = Path.Combine(root, drive, name.Substring(3).Replace('\\', Path.DirectorySeparatorChar));
			if (Path.GetFileName(mapped) == "" || !Directory.Exists(Path.GetDirectoryName(mapped)))
				return RaiseError(11, "Video capture file name is invalid: " + name);
			path = mapped;
			return true;
		}

		private static string AskFile(FileDialog dialog, string filter)
		{
			using (dialog)
			{
				dialog.Filter = filter;
				return dialog.ShowDialog() == DialogResult.OK ? dialog.FileName : null;
			}
		}

		/// <summary>
		/// Raises Error on every advised sink, in the order they were advised, with the same
		/// variables, so a sink sees what the sinks before it changed. Numbers are the places of
		/// the texts in the sample's list of possible errors.
		/// </summary>
		private bool RaiseError(int number, string message)
		{
			foreach (__cVidCam sink in vidCamPoint.Sinks)
				sink.Error(ref number, ref message);
			foreach (__cCam sink in camPoint.Sinks)
				sink.Error(ref number, ref message);
			return false;
		}

		/// <summary>
		/// An uncompressed AVI: one video stream of blank 24-bit frames, with its index.
		/// </summary>
		private static void WriteAvi(string path, int frames, int fps)
		{
			int streamList = 4 + 8 + 56 + 8 + 40;
			int headerList = 4 + 8 + 56 + 8 + streamList;
			int movieList = 4 + frames * (8 + FrameBytes);
			using (BinaryWriter writer = new BinaryWriter(File.Create(path)))
			{
				writer.Write(Tag("RIFF"));
				writer.Write(4 + 8 + headerList + 8 + movieList + 8 + frames * 16);
				writer.Write(Tag("AVI "));
				writer.Write(Tag("LIST"));
				writer.Write(headerList);
				writer.Write(Tag("hdrl"));
				writer.Write(Tag("avih"));
				writer.Write(56);
				foreach (int value in new[] { 1000000 / fps, FrameBytes * fps, 0, 0x10, frames, 0, 1, FrameBytes, FrameWidth, FrameHeight, 0, 0, 0, 0 })
					writer.Write(value);
				writer.Write(Tag("LIST"));
				writer.Write(streamList);
				writer.Write(Tag("strl"));
				writer.Write(Tag("strh"));
				writer.Write(56);
				writer.Write(Tag("vids"));
				writer.Write(Tag("DIB "));
				foreach (int value in new[] { 0, 0, 0, 1, fps, 0, frames, FrameBytes, -1, 0 })
					writer.Write(value);
				foreach (short value in new short[] { 0, 0, FrameWidth, FrameHeight })
					writer.Write(value);
				writer.Write(Tag("strf"));
				writer.Write(40);
				WriteFrameFormat(writer);
				writer.Write(Tag("LIST"));
				writer.Write(movieList);
				writer.Write(Tag("movi"));
				for (int i = 0; i < frames; i++)
				{
					writer.Write(Tag("00db"));
					writer.Write(FrameBytes);
					writer.Write(new byte[FrameBytes]);
				}
				writer.Write(Tag("idx1"));
				writer.Write(frames * 16);
				for (int i = 0; i < frames; i++)
				{
					writer.Write(Tag("00db"));
					writer.Write(0x10);
					writer.Write(4 + i * (8 + FrameBytes));
					writer.Write(FrameBytes);
				}
			}
		}

		/// <summary>
		/// The frame's BITMAPINFOHEADER: 24-bit, uncompressed.
		/// </summary>
		private static void WriteFrameFormat(BinaryWriter writer)
		{
			writer.Write(40);
			writer.Write(FrameWidth);
			writer.Write(FrameHeight);
			writer.Write((short)1);
			writer.Write((short)24);
			foreach (int value in new[] { 0, FrameBytes, 0, 0, 0, 0 })
				writer.Write(value);
		}

		private static byte[] Tag(string fourCC)
		{
			return Encoding.ASCII.GetBytes(fourCC);
		}

		public void FindConnectionPoint(ref Guid riid, out ComTypes.IConnectionPoint ppCP)
		{
			ppCP = Find(riid);
		}

		void UCOMIConnectionPointContainer.FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
		{
			ppCP = Find(riid);
		}

		private ConnectionPoint Find(Guid iid)
		{
			if (iid == vidCamPoint.Iid)
				return vidCamPoint;
			if (iid == camPoint.Iid)
				return camPoint;
			throw new COMException("No such connection point", unchecked((int)0x80040200));
		}

		public void EnumConnectionPoints(out ComTypes.IEnumConnectionPoints ppEnum)
		{
			throw new NotSupportedException();
		}

		void UCOMIConnectionPointContainer.EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// The runtime's part for a COM object's Error event: a handler goes to the provider that
		/// the event interface's ComEventInterface attribute names, one for this control.
		/// </summary>
		event VIDEO_CAMERA_ACTIVEX.__cVidCam_ErrorEventHandler __cVidCam_Event.Error
		{
			add { Provider(ref vidCamEvents).Error += value; }
			remove
			{
				try
				{
					Provider(ref vidCamEvents).Error -= value;
				}
				catch (ArgumentException)
				{
					// Marshal.ReleaseComObject refuses this stand-in, which is no COM object, when
					// the last handler goes; the provider has unadvised its sink before that.
				}
			}
		}

		event __cCam_ErrorEventHandler __cCam_Event.Error
		{
			add { Provider(ref camEvents).Error += value; }
			remove
			{
				try
				{
					Provider(ref camEvents).Error -= value;
				}
				catch (ArgumentException)
				{
					// As above: the refusal of Marshal.ReleaseComObject comes after the unadvise.
				}
			}
		}

		private T Provider<T>(ref T provider) where T : class
		{
			if (provider == null)
			{
				ComEventInterfaceAttribute events = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(T), typeof(ComEventInterfaceAttribute));
				provider = (T)Activator.CreateInstance(events.EventProvider, this);
			}
			return provider;
		}
	}
}
