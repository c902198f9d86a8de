using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;
using AxVIDEO_CAMERA_ACTIVEX;
using VIDEO_CAMERA_ACTIVEX_SAMPLE;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CameraCapture.Tests
{
	/// <summary>
	/// Starts the C# sample's form on a thread of its own, with the stand-in's settings: the given drivers
	/// and a new drives folder holding C.
	/// </summary>
	internal static class Ui
	{
		public static void Run(Action<frmMain, AxcVidCam, string> body, string drivers = "Camera A;Camera B")
		{
			string drives = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(drives, "C"));
			Environment.SetEnvironmentVariable("CAMERA_DRIVES", drives);
			Environment.SetEnvironmentVariable("CAMERA_DRIVERS", drivers);
			Exception error = null;
			Thread thread = new Thread(() =>
			{
				try
				{
					using (frmMain form = new frmMain())
					{
						form.Show();
						body(form, form.Controls.OfType<AxcVidCam>().Single(), drives);
					}
				}
				catch (Exception e)
				{
					error = e;
				}
			});
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
			thread.Join();
			if (error != null)
				ExceptionDispatchInfo.Capture(error).Throw();
		}
	}

	/// <summary>
	/// Answers the modal dialogs that open, in turn: a message box by the button named, a file
	/// dialog with the file named; OK once the answers run out. Keeps the message boxes' texts.
	/// </summary>
	internal sealed class Dialogs : IDisposable
	{
		public readonly List<string> Shown = new List<string>();
		private readonly Queue<string> answers;
		private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 300 };

		public Dialogs(params string[] answers)
		{
			this.answers = new Queue<string>(answers);
			timer.Tick += delegate { Answer(); };
			timer.Start();
		}

		private void Answer()
		{
			foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(form => form.Modal).ToArray())
			{
				string answer = answers.Count > 0 ? answers.Dequeue() : "OK";
				FieldInfo text = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
				if (text != null)
					Shown.Add((string)text.GetValue(dialog));
				else
					All(dialog).OfType<ComboBox>().First(box => box.GetType() == typeof(ComboBox) && box.DropDownStyle == ComboBoxStyle.DropDown).Text = answer;
				All(dialog).OfType<Button>().First(button => text != null ? button.Text == answer : button.Text == "Save" || button.Text == "Open").PerformClick();
			}
		}

		private static IEnumerable<Control> All(Control parent)
		{
			return parent.Controls.Cast<Control>().SelectMany(child => new[] { child }.Concat(All(child)));
		}

		public void Dispose()
		{
			timer.Dispose();
		}
	}
}
