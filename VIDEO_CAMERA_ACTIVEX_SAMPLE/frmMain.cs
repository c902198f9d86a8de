/*
 * A Windows Forms window hosts a video capture ActiveX control and routes each button click to one
 * of the control's methods. On load the control is initialized, and the combo box is filled with
 * driver names in the order the control returns them. Connect passes the combo's selected position
 * back to the control. Capture sets the output file before starting, and the control's Error event
 * is shown in a message box. A static field holds the first form built, so InstancePtr and the
 * running window are the same object.
 */
using AxVIDEO_CAMERA_ACTIVEX;
using System;
using System.Linq;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace VIDEO_CAMERA_ACTIVEX_SAMPLE
{
	public class frmMain : Form
	{
		internal System.Windows.Forms.Button cmdFrame;
		internal System.Windows.Forms.Button cmdCapture;
		internal System.Windows.Forms.Button cmdAudioFormat;
		internal System.Windows.Forms.Button cmdSetCaptureFile;
		internal System.Windows.Forms.Button cmdSavePalette;
		internal System.Windows.Forms.Button cmdLoadPalette;
		internal System.Windows.Forms.Button cmdCompression;
		internal System.Windows.Forms.Button cmdDisplay;
		internal System.Windows.Forms.Button cmdFormat;
		internal System.Windows.Forms.Button cmdSource;
		internal System.Windows.Forms.Button cmdConnect;
		internal System.Windows.Forms.ComboBox cboDrivers;
		private AxVIDEO_CAMERA_ACTIVEX.AxcVidCam axcCam1;
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Set by whichever comes first: the constructor or the lazy getter. Later forms never
		/// replace it.
		/// </summary>
		protected static frmMain _InstancePtr = null;

		public static frmMain InstancePtr
		{
			get
			{
				if (_InstancePtr == null)
					_InstancePtr = new frmMain();
				return _InstancePtr;
			}
		}

		public frmMain() : base()
		{
			InitializeComponent();
			if (_InstancePtr == null)
				_InstancePtr = this;
		}

		protected override void Dispose(bool Disposing)
		{
			if (Disposing)
			{
				// This null check matters because InitializeComponent never assigns components.
				if (!(components == null))
				{
					components.Dispose();
				}
			}
			base.Dispose(Disposing);
		}

		/// <summary>
		/// BeginInit and EndInit bracket the ActiveX setup so its saved OcxState from resources is
		/// applied as one step before layout resumes.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
			this.cmdFrame = new System.Windows.Forms.Button();
			this.cmdCapture = new System.Windows.Forms.Button();
			this.cmdAudioFormat = new System.Windows.Forms.Button();
			this.cmdSetCaptureFile = new System.Windows.Forms.Button();
			this.cmdSavePalette = new System.Windows.Forms.Button();
			this.cmdLoadPalette = new System.Windows.Forms.Button();
			this.cmdCompression = new System.Windows.Forms.Button();
			this.cmdDisplay = new System.Windows.Forms.Button();
			this.cmdFormat = new System.Windows.Forms.Button();
			this.cmdSource = new System.Windows.Forms.Button();
			this.cmdConnect = new System.Windows.Forms.Button();
			this.cboDrivers = new System.Windows.Forms.ComboBox();
			this.axcCam1 = new AxVIDEO_CAMERA_ACTIVEX.AxcVidCam();
			((System.ComponentModel.ISupportInitialize)(this.axcCam1)).BeginInit();
			this.SuspendLayout();
			//
			// cmdFrame
			//
			this.cmdFrame.Location = new System.Drawing.Point(328, 136);
			this.cmdFrame.Name = "cmdFrame";
			this.cmdFrame.Size = new System.Drawing.Size(80, 24);
			this.cmdFrame.TabIndex = 24;
			this.cmdFrame.Text = "Frame";
			this.cmdFrame.Click += new System.EventHandler(this.cmdFrame_Click);
			//
			// cmdCapture
			//
			this.cmdCapture.Location = new System.Drawing.Point(248, 136);
			this.cmdCapture.Name = "cmdCapture";
			this.cmdCapture.Size = new System.Drawing.Size(80, 24);
			this.cmdCapture.TabIndex = 23;
			this.cmdCapture.Text = "Capture";
			this.cmdCapture.Click += new System.EventHandler(this.cmdCapture_Click);
			//
			// cmdAudioFormat
			//
			this.cmdAudioFormat.Location = new System.Drawing.Point(144, 136);
			this.cmdAudioFormat.Name = "cmdAudioFormat";
			this.cmdAudioFormat.Size = new System.Drawing.Size(96, 24);
			this.cmdAudioFormat.TabIndex = 22;
			this.cmdAudioFormat.Text = "Audio Format";
			this.cmdAudioFormat.Click += new System.EventHandler(this.cmdAudioFormat_Click);
			//
			// cmdSetCaptureFile
			//
			this.cmdSetCaptureFile.Location = new System.Drawing.Point(40, 136);
			this.cmdSetCaptureFile.Name = "cmdSetCaptureFile";
			this.cmdSetCaptureFile.Size = new System.Drawing.Size(96, 24);
			this.cmdSetCaptureFile.TabIndex = 21;
			this.cmdSetCaptureFile.Text = "Set Capture File";
			this.cmdSetCaptureFile.Click += new System.EventHandler(this.cmdSetCaptureFile_Click);
			//
			// cmdSavePalette
			//
			this.cmdSavePalette.Location = new System.Drawing.Point(328, 104);
			this.cmdSavePalette.Name = "cmdSavePalette";
			this.cmdSavePalette.Size = new System.Drawing.Size(80, 24);
			this.cmdSavePalette.TabIndex = 20;
			this.cmdSavePalette.Text = "Save Palette";
			this.cmdSavePalette.Click += new System.EventHandler(this.cmdSavePalette_Click);
			//
			// cmdLoadPalette
			//
			this.cmdLoadPalette.Location = new System.Drawing.Point(328, 72);
			this.cmdLoadPalette.Name = "cmdLoadPalette";
			this.cmdLoadPalette.Size = new System.Drawing.Size(80, 24);
			this.cmdLoadPalette.TabIndex = 19;
			this.cmdLoadPalette.Text = "Load Palette";
			this.cmdLoadPalette.Click += new System.EventHandler(this.cmdLoadPalette_Click);
			//
			// cmdCompression
			//
			this.cmdCompression.Location = new System.Drawing.Point(128, 104);
			this.cmdCompression.Name = "cmdCompression";
			this.cmdCompression.Size = new System.Drawing.Size(80, 24);
			this.cmdCompression.TabIndex = 18;
			this.cmdCompression.Text = "Compression";
			this.cmdCompression.Click += new System.EventHandler(this.cmdCompression_Click);
			//
			// cmdDisplay
			//
			this.cmdDisplay.Location = new System.Drawing.Point(40, 104);
			this.cmdDisplay.Name = "cmdDisplay";
			this.cmdDisplay.Size = new System.Drawing.Size(80, 24);
			this.cmdDisplay.TabIndex = 17;
			this.cmdDisplay.Text = "Display";
			this.cmdDisplay.Click += new System.EventHandler(this.cmdDisplay_Click);
			//
			// cmdFormat
			//
			this.cmdFormat.Location = new System.Drawing.Point(128, 72);
			this.cmdFormat.Name = "cmdFormat";
			this.cmdFormat.Size = new System.Drawing.Size(80, 24);
			this.cmdFormat.TabIndex = 16;
			this.cmdFormat.Text = "Format";
			this.cmdFormat.Click += new System.EventHandler(this.cmdFormat_Click);
			//
			// cmdSource
			//
			this.cmdSource.Location = new System.Drawing.Point(40, 72);
			this.cmdSource.Name = "cmdSource";
			this.cmdSource.Size = new System.Drawing.Size(80, 24);
			this.cmdSource.TabIndex = 15;
			this.cmdSource.Text = "Source";
			this.cmdSource.Click += new System.EventHandler(this.cmdSource_Click);
			//
			// cmdConnect
			//
			this.cmdConnect.Location = new System.Drawing.Point(40, 40);
			this.cmdConnect.Name = "cmdConnect";
			this.cmdConnect.Size = new System.Drawing.Size(368, 24);
			this.cmdConnect.TabIndex = 14;
			this.cmdConnect.Text = "Connect";
			this.cmdConnect.Click += new System.EventHandler(this.cmdConnect_Click);
			//
			// cboDrivers
			//
			this.cboDrivers.Location = new System.Drawing.Point(40, 16);
			this.cboDrivers.Name = "cboDrivers";
			this.cboDrivers.Size = new System.Drawing.Size(368, 21);
			this.cboDrivers.TabIndex = 13;
			this.cboDrivers.Text = "ComboBox1";
			//
			// axcCam1
			//
			this.axcCam1.Enabled = true;
			this.axcCam1.Location = new System.Drawing.Point(40, 168);
			this.axcCam1.Name = "axcCam1";
			this.axcCam1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axcCam1.OcxState")));
			this.axcCam1.Size = new System.Drawing.Size(368, 256);
			this.axcCam1.TabIndex = 25;
			this.axcCam1.Error += new AxVIDEO_CAMERA_ACTIVEX.__cVidCam_ErrorEventHandler(this.axcCam1_Error);
			//
			// frmMain
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(450, 451);
			this.Controls.Add(this.axcCam1);
			this.Controls.Add(this.cmdFrame);
			this.Controls.Add(this.cmdCapture);
			this.Controls.Add(this.cmdAudioFormat);
			this.Controls.Add(this.cmdSetCaptureFile);
			this.Controls.Add(this.cmdSavePalette);
			this.Controls.Add(this.cmdLoadPalette);
			this.Controls.Add(this.cmdCompression);
			this.Controls.Add(this.cmdDisplay);
			this.Controls.Add(this.cmdFormat);
			this.Controls.Add(this.cmdSource);
			this.Controls.Add(this.cmdConnect);
			this.Controls.Add(this.cboDrivers);
			this.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Name = "frmMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Camera Capture ActiveX Sample 1.0";
			this.Load += new System.EventHandler(this.frmMain_Load);
			((System.ComponentModel.ISupportInitialize)(this.axcCam1)).EndInit();
			this.ResumeLayout(false);
		}

		/// <summary>
		/// COM-hosted ActiveX controls and Windows Forms need a single-threaded apartment on the UI
		/// thread.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new frmMain());
		}

		void GetDrivers()
		{
			// A VBA Collection is 1-based, so the loop runs from 1 through Count inclusive. With
			// three drivers it reads items 1, 2 and 3 into combo positions 0, 1 and 2.
			VBA.Collection objCollection = default(VBA.Collection);
			Int32 nIndex = 0;
			// Item takes its index by ref as an object, so the loop counter is copied into this
			// boxed variable each pass.
			object vIndex = 0;
			objCollection = axcCam1.GetDrivers();
			if (objCollection.Count() > 0)
			{
				for (nIndex = 1; nIndex <= objCollection.Count(); nIndex++)
				{
					vIndex = nIndex;
					cboDrivers.Items.Add(objCollection.Item(ref vIndex).ToString());
				}
				// This line runs only when drivers exist. With none, the combo keeps its designer
				// text and has no selection.
				cboDrivers.SelectedIndex = 0;
			}
		}

		void GetDriversX()
		{
			// Uses X methods that allow you to determine if a long value is
			// passed and what it's value is.  This is not necessary with the
			// previous list of drivers because the return value of each item is
			// a string.

			Int32 nIndex = 0;
			// GetDriversX returns the driver count. Each name is then fetched by its 1-based
			// position through GetDriverXVal.
			long nTotal = 0;
			nTotal = axcCam1.GetDriversX();
			if (nTotal > 0)
			{
				for (nIndex = 1; nIndex <= nTotal; nIndex++)
				{
					cboDrivers.Items.Add(axcCam1.GetDriverXVal(nIndex).ToString());
				}
				cboDrivers.SelectedIndex = 0;
			}

		}

		void frmMain_Load(Object sender, EventArgs e)
		{
			// Get a list of the available drivers and place them into the combo box
			axcCam1.Init("Trial Mode.");
			// Init runs before the driver list is read.
			GetDrivers();
		}

		private void cmdConnect_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Connect to the driver selected in the combo box.
			axcCam1.ConnectDriver(cboDrivers.SelectedIndex);
		}

		private void cmdSource_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Display Source Settings Dialog
			axcCam1.SetSource();
		}

		private void cmdFormat_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Display Format Settings Dialog
			axcCam1.SetFormat();
		}

		private void cmdLoadPalette_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Elect a pallet file to apply to change the color composition of the current video source.
			axcCam1.PaletteLoad();
		}


		private void cmdDisplay_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Display Display Settings Dialog
			axcCam1.SetDisplay();
		}

		private void cmdCompression_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Display Compression Dialog
			axcCam1.SetCompression();
		}

		private void cmdSavePalette_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Save the palette colors to a Microsoft palette file.
			axcCam1.PaletteSave();
		}

		private void cmdSetCaptureFile_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Specify the file name of the video file to save when capturing.
			axcCam1.SetCapFile("C:\\camera_capture.avi");
		}

		private void cmdAudioFormat_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Set the audio format settings from VFW (if connected device supports audio)
			axcCam1.SetAudioFormatDlg();
		}

		private void cmdCapture_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Capture takes every argument by ref, so each value must sit in a local variable
			// rather than be passed as a literal.
			Int32 nTimeLimit = 15;
			bool bCaptureYield = false;
			Int32 l_UF = 30;
			bool bCaptureVideo = true;
			bool bCaptureAudio = true;
			bool bCaptureIndex = true;
			bool bCaptureMCI = true;
			bool bCaptureMap = true;
			Int32 nStartAtFrame = -1;

			// Specify the filename to save the captured video.
			axcCam1.SetCapFile("C:\\camera_capture.avi");

			// The majority of these values can be left at their default values.
			// Be sure to pass each value in the order as found within the method.
			axcCam1.Capture(ref nTimeLimit, ref bCaptureYield, ref l_UF, ref bCaptureVideo, ref bCaptureAudio, ref bCaptureIndex, ref bCaptureMCI, ref bCaptureMap, ref nStartAtFrame);
		}

		private void cmdFrame_Click(System.Object eventSender, System.EventArgs eventArgs)
		{

			// Save a single frame.
			axcCam1.SaveSingleFrame("C:\\CamCapture.bmp");
		}

		private void axcCam1_Error(object eventSender, AxVIDEO_CAMERA_ACTIVEX.__cVidCam_ErrorEvent eventArgs)
		{
			// The message text and the error number are joined without a space. A message "x" with
			// number 5 shows "Error: x(5)".
			MessageBox.Show("Error: " + eventArgs.sErrMessage + "(" + eventArgs.lErrNumber + ")");
		}
	}
}
