<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents lblAddress As System.Windows.Forms.Label
	Public WithEvents picLogo As System.Windows.Forms.Panel
	Public WithEvents cCam1 As AxVIDEO_CAMERA_ACTIVEX.AxcVidCam
	Public WithEvents cmdConnect As System.Windows.Forms.Button
	Public WithEvents cboDrivers As System.Windows.Forms.ComboBox
	Public WithEvents cmdLoadPalette As System.Windows.Forms.Button
	Public WithEvents cmdSavePalette As System.Windows.Forms.Button
	Public WithEvents cmdSetCaptureFile As System.Windows.Forms.Button
	Public WithEvents cmdAudioFormat As System.Windows.Forms.Button
	Public WithEvents cmdFormat As System.Windows.Forms.Button
	Public WithEvents cmdSource As System.Windows.Forms.Button
	Public WithEvents cmdDisplay As System.Windows.Forms.Button
	Public WithEvents cmdCompression As System.Windows.Forms.Button
	Public WithEvents cmdCapture As System.Windows.Forms.Button
	Public WithEvents cmdFrame As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
		Me.components = New System.ComponentModel.Container()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
    Me.picLogo = New System.Windows.Forms.Panel
    Me.lblTitle = New System.Windows.Forms.Label
    Me.lblAddress = New System.Windows.Forms.Label
    Me.cCam1 = New AxVIDEO_CAMERA_ACTIVEX.AxcVidCam
    Me.cmdConnect = New System.Windows.Forms.Button
    Me.cboDrivers = New System.Windows.Forms.ComboBox
    Me.cmdLoadPalette = New System.Windows.Forms.Button
    Me.cmdSavePalette = New System.Windows.Forms.Button
    Me.cmdSetCaptureFile = New System.Windows.Forms.Button
    Me.cmdAudioFormat = New System.Windows.Forms.Button
    Me.cmdFormat = New System.Windows.Forms.Button
    Me.cmdSource = New System.Windows.Forms.Button
    Me.cmdDisplay = New System.Windows.Forms.Button
    Me.cmdCompression = New System.Windows.Forms.Button
    Me.cmdCapture = New System.Windows.Forms.Button
    Me.cmdFrame = New System.Windows.Forms.Button
    Me.picLogo.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolTip1
    '
    Me.ToolTip1.Active = True
    CType(Me.cCam1, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'Text
    '
    Me.Text = "Camera Capture ActiveX Sample"
    '
    'ClientSize
    '
    Me.ClientSize = New System.Drawing.Size(445, 446)
    '
    'Location
    '
    Me.Location = New System.Drawing.Point(4, 30)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
    Me.ControlBox = True
    Me.Enabled = True
    Me.KeyPreview = False
    Me.MaximizeBox = True
    Me.MinimizeBox = True
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = True
    Me.HelpButton = False
    Me.WindowState = System.Windows.Forms.FormWindowState.Normal
    Me.Name = "frmMain"
    '
    'picLogo
    '
    Me.picLogo.BackColor = System.Drawing.SystemColors.ControlText
    Me.picLogo.Size = New System.Drawing.Size(297, 105)
    Me.picLogo.Location = New System.Drawing.Point(72, 240)
    Me.picLogo.TabIndex = 13
    Me.picLogo.Dock = System.Windows.Forms.DockStyle.None
    Me.picLogo.CausesValidation = True
    Me.picLogo.Enabled = True
    Me.picLogo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picLogo.Cursor = System.Windows.Forms.Cursors.Default
    Me.picLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picLogo.TabStop = True
    Me.picLogo.Visible = True
    Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.picLogo.Name = "picLogo"
    '
    'lblTitle
    '
    Me.lblTitle.Text = "Camera Capture ActiveX 1.0"
    Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.lblTitle.ForeColor = System.Drawing.Color.Red
    Me.lblTitle.Size = New System.Drawing.Size(267, 23)
    Me.lblTitle.Location = New System.Drawing.Point(16, 24)
    Me.lblTitle.TabIndex = 15
    Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.lblTitle.BackColor = System.Drawing.Color.Transparent
    Me.lblTitle.Enabled = True
    Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblTitle.UseMnemonic = True
    Me.lblTitle.Visible = True
    Me.lblTitle.AutoSize = True
    Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lblTitle.Name = "lblTitle"
    '
    'lblAddress
    '
    Me.lblAddress.Text = "http://www.vendor.example"
    Me.lblAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.lblAddress.ForeColor = System.Drawing.Color.FromArgb(0, 192, 0)
    Me.lblAddress.Size = New System.Drawing.Size(177, 13)
    Me.lblAddress.Location = New System.Drawing.Point(56, 56)
    Me.lblAddress.TabIndex = 14
    Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.lblAddress.BackColor = System.Drawing.Color.Transparent
    Me.lblAddress.Enabled = True
    Me.lblAddress.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblAddress.UseMnemonic = True
    Me.lblAddress.Visible = True
    Me.lblAddress.AutoSize = True
    Me.lblAddress.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lblAddress.Name = "lblAddress"
    '
    'cCam1
    '
    Me.cCam1.OcxState = CType(resources.GetObject("cCam1.OcxState"), System.Windows.Forms.AxHost.State)
    Me.cCam1.Size = New System.Drawing.Size(369, 257)
    Me.cCam1.Location = New System.Drawing.Point(40, 176)
    Me.cCam1.TabIndex = 12
    Me.cCam1.Name = "cCam1"
    '
    'cmdConnect
    '
    Me.cmdConnect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdConnect.Text = "Connect"
    Me.cmdConnect.Size = New System.Drawing.Size(361, 29)
    Me.cmdConnect.Location = New System.Drawing.Point(40, 40)
    Me.cmdConnect.TabIndex = 11
    Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
    Me.cmdConnect.CausesValidation = True
    Me.cmdConnect.Enabled = True
    Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdConnect.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdConnect.TabStop = True
    Me.cmdConnect.Name = "cmdConnect"
    '
    'cboDrivers
    '
    Me.cboDrivers.Size = New System.Drawing.Size(361, 21)
    Me.cboDrivers.Location = New System.Drawing.Point(40, 16)
    Me.cboDrivers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDrivers.TabIndex = 10
    Me.cboDrivers.BackColor = System.Drawing.SystemColors.Window
    Me.cboDrivers.CausesValidation = True
    Me.cboDrivers.Enabled = True
    Me.cboDrivers.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboDrivers.IntegralHeight = True
    Me.cboDrivers.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboDrivers.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboDrivers.Sorted = False
    Me.cboDrivers.TabStop = True
    Me.cboDrivers.Visible = True
    Me.cboDrivers.Name = "cboDrivers"
    '
    'cmdLoadPalette
    '
    Me.cmdLoadPalette.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdLoadPalette.Text = "Load Palette"
    Me.cmdLoadPalette.Size = New System.Drawing.Size(81, 25)
    Me.cmdLoadPalette.Location = New System.Drawing.Point(320, 80)
    Me.cmdLoadPalette.TabIndex = 9
    Me.cmdLoadPalette.BackColor = System.Drawing.SystemColors.Control
    Me.cmdLoadPalette.CausesValidation = True
    Me.cmdLoadPalette.Enabled = True
    Me.cmdLoadPalette.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdLoadPalette.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdLoadPalette.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdLoadPalette.TabStop = True
    Me.cmdLoadPalette.Name = "cmdLoadPalette"
    '
    'cmdSavePalette
    '
    Me.cmdSavePalette.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdSavePalette.Text = "Save Palette"
    Me.cmdSavePalette.Size = New System.Drawing.Size(81, 25)
    Me.cmdSavePalette.Location = New System.Drawing.Point(320, 112)
    Me.cmdSavePalette.TabIndex = 8
    Me.cmdSavePalette.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSavePalette.CausesValidation = True
    Me.cmdSavePalette.Enabled = True
    Me.cmdSavePalette.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSavePalette.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdSavePalette.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdSavePalette.TabStop = True
    Me.cmdSavePalette.Name = "cmdSavePalette"
    '
    'cmdSetCaptureFile
    '
    Me.cmdSetCaptureFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdSetCaptureFile.Text = "Set Capture File"
    Me.cmdSetCaptureFile.Size = New System.Drawing.Size(97, 25)
    Me.cmdSetCaptureFile.Location = New System.Drawing.Point(40, 144)
    Me.cmdSetCaptureFile.TabIndex = 7
    Me.cmdSetCaptureFile.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSetCaptureFile.CausesValidation = True
    Me.cmdSetCaptureFile.Enabled = True
    Me.cmdSetCaptureFile.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSetCaptureFile.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdSetCaptureFile.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdSetCaptureFile.TabStop = True
    Me.cmdSetCaptureFile.Name = "cmdSetCaptureFile"
    '
    'cmdAudioFormat
    '
    Me.cmdAudioFormat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdAudioFormat.Text = "Audio Format"
    Me.cmdAudioFormat.Size = New System.Drawing.Size(89, 25)
    Me.cmdAudioFormat.Location = New System.Drawing.Point(144, 144)
    Me.cmdAudioFormat.TabIndex = 6
    Me.cmdAudioFormat.BackColor = System.Drawing.SystemColors.Control
    Me.cmdAudioFormat.CausesValidation = True
    Me.cmdAudioFormat.Enabled = True
    Me.cmdAudioFormat.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdAudioFormat.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdAudioFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdAudioFormat.TabStop = True
    Me.cmdAudioFormat.Name = "cmdAudioFormat"
    '
    'cmdFormat
    '
    Me.cmdFormat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdFormat.Text = "Format"
    Me.cmdFormat.Size = New System.Drawing.Size(81, 25)
    Me.cmdFormat.Location = New System.Drawing.Point(128, 80)
    Me.cmdFormat.TabIndex = 5
    Me.cmdFormat.BackColor = System.Drawing.SystemColors.Control
    Me.cmdFormat.CausesValidation = True
    Me.cmdFormat.Enabled = True
    Me.cmdFormat.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdFormat.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdFormat.TabStop = True
    Me.cmdFormat.Name = "cmdFormat"
    '
    'cmdSource
    '
    Me.cmdSource.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdSource.Text = "Source"
    Me.cmdSource.Size = New System.Drawing.Size(81, 25)
    Me.cmdSource.Location = New System.Drawing.Point(40, 80)
    Me.cmdSource.TabIndex = 4
    Me.cmdSource.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSource.CausesValidation = True
    Me.cmdSource.Enabled = True
    Me.cmdSource.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSource.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdSource.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdSource.TabStop = True
    Me.cmdSource.Name = "cmdSource"
    '
    'cmdDisplay
    '
    Me.cmdDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdDisplay.Text = "Display"
    Me.cmdDisplay.Size = New System.Drawing.Size(81, 25)
    Me.cmdDisplay.Location = New System.Drawing.Point(40, 112)
    Me.cmdDisplay.TabIndex = 3
    Me.cmdDisplay.BackColor = System.Drawing.SystemColors.Control
    Me.cmdDisplay.CausesValidation = True
    Me.cmdDisplay.Enabled = True
    Me.cmdDisplay.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdDisplay.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdDisplay.TabStop = True
    Me.cmdDisplay.Name = "cmdDisplay"
    '
    'cmdCompression
    '
    Me.cmdCompression.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdCompression.Text = "Compression"
    Me.cmdCompression.Size = New System.Drawing.Size(81, 25)
    Me.cmdCompression.Location = New System.Drawing.Point(128, 112)
    Me.cmdCompression.TabIndex = 2
    Me.cmdCompression.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCompression.CausesValidation = True
    Me.cmdCompression.Enabled = True
    Me.cmdCompression.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCompression.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCompression.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCompression.TabStop = True
    Me.cmdCompression.Name = "cmdCompression"
    '
    'cmdCapture
    '
    Me.cmdCapture.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdCapture.Text = "Capture"
    Me.cmdCapture.Size = New System.Drawing.Size(81, 25)
    Me.cmdCapture.Location = New System.Drawing.Point(240, 144)
    Me.cmdCapture.TabIndex = 1
    Me.cmdCapture.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCapture.CausesValidation = True
    Me.cmdCapture.Enabled = True
    Me.cmdCapture.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCapture.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCapture.TabStop = True
    Me.cmdCapture.Name = "cmdCapture"
    '
    'cmdFrame
    '
    Me.cmdFrame.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdFrame.Text = "Frame"
    Me.cmdFrame.Size = New System.Drawing.Size(81, 25)
    Me.cmdFrame.Location = New System.Drawing.Point(328, 144)
    Me.cmdFrame.TabIndex = 0
    Me.cmdFrame.BackColor = System.Drawing.SystemColors.Control
    Me.cmdFrame.CausesValidation = True
    Me.cmdFrame.Enabled = True
    Me.cmdFrame.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdFrame.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdFrame.TabStop = True
    Me.cmdFrame.Name = "cmdFrame"
    '
    'Controls Added
    '
    Me.Controls.Add(picLogo)
    Me.Controls.Add(cCam1)
    Me.Controls.Add(cmdConnect)
    Me.Controls.Add(cboDrivers)
    Me.Controls.Add(cmdLoadPalette)
    Me.Controls.Add(cmdSavePalette)
    Me.Controls.Add(cmdSetCaptureFile)
    Me.Controls.Add(cmdAudioFormat)
    Me.Controls.Add(cmdFormat)
    Me.Controls.Add(cmdSource)
    Me.Controls.Add(cmdDisplay)
    Me.Controls.Add(cmdCompression)
    Me.Controls.Add(cmdCapture)
    Me.Controls.Add(cmdFrame)
    Me.picLogo.Controls.Add(lblTitle)
    Me.picLogo.Controls.Add(lblAddress)
    CType(Me.cCam1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picLogo.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()
	End Sub
#End Region 
End Class
