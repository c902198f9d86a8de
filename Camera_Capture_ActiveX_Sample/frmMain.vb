Imports AxVIDEO_CAMERA_ACTIVEX
''' <summary>
''' Main window. Each button makes one cCam1 call with no checks of its own, and this form keeps no
''' connection or capture state.
''' </summary>
Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every report from the component ends in a blocking message box, including the completion and
    ''' cancel notices listed below.
    ''' </summary>
    Private Sub cCam1_Error(ByVal eventSender As System.Object, ByVal eventArgs As AxVIDEO_CAMERA_ACTIVEX.__cVidCam_ErrorEvent) Handles cCam1.Error
        'Occurs when error has ocured during derver open/close and cam capture/record procedures.
        'sErrMessage - contains the error description
        'lErrNumber - contains the error number
        '
        'Possible errors:
        '========================================
        'External COM components are missing
        'Driver is locked and cannot be connected/disconnected
        'Driver is not connected to the target/selected device
        'Driver is already connected to a target/selected deivce
        'No capture framerate is passed
        'No capture file name is passed
        'No timelimit is passed
        'Selected driver indexes are not connected
        'Wrong computer disk is passed as a parameter : C:\Windows\Media\tada.wav
        'Capture video file is already in use
        'Video capture file name is invalid: C:\capture.avi
        'General error: there is no video capture file size
        'General error: total video capture frames - is 0
        'Video capture has failed.To troubleshoot, decrease the value of the AvgBytesPerSec parameter using the SetAudioFormatDlg procedure
        'Video capture complete
        'The capture has been cancelled
        'There are no drivers found
        'Video capture driver index is invalid: 4
        '========================================
        '

        MsgBox("Error: " & eventArgs.sErrMessage & "(" & eventArgs.lErrNumber & ")")

    End Sub

    Private Sub cmdCompression_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCompression.Click
        'Opens the video capture compression dialog
        cCam1.SetCompression()

    End Sub

    Private Sub cmdAudioFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAudioFormat.Click
        'Opens the audio compression dialog
        cCam1.SetAudioFormatDlg()


    End Sub

    ''' <summary>
    ''' The same fixed path as cmdSetCaptureFile is set again here, so a capture has a file even if
    ''' that button was never pressed.
    ''' </summary>
    Private Sub cmdCapture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCapture.Click
        'Set capture avi file
        cCam1.SetCapFile("C:\camera_capture.avi")

        'Start capture
        cCam1.Capture(15)

    End Sub

    ''' <summary>
    ''' The logo is hidden right after the call, whether or not the driver connects.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConnect.Click
        'Connect the drivers
        cCam1.ConnectDriver(cboDrivers.SelectedIndex)
        'Hide logo
        picLogo.Visible = False

    End Sub

    Private Sub cmdDisplay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisplay.Click
        'Open the Display dialog
        cCam1.SetDisplay()

    End Sub

    Private Sub cmdFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFormat.Click
        'Opens the video capture format dialog
        cCam1.SetFormat()

    End Sub

    Private Sub cmdFrame_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFrame.Click
        'Save single capture frame
        cCam1.SaveSingleFrame("C:\CamCapture.bmp")

    End Sub

    Private Sub cmdLoadPalette_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadPalette.Click
        'Load palette
        cCam1.PaletteLoad()

    End Sub

    Private Sub cmdSavePalette_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSavePalette.Click
        'Save palette
        cCam1.PaletteSave()

    End Sub

    Private Sub cmdSetCaptureFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCaptureFile.Click
        'Set capture file
        cCam1.SetCapFile("C:\camera_capture.avi")

    End Sub

    Private Sub cmdSource_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSource.Click
        'Open camera source dialog
        cCam1.SetSource()

    End Sub

    ''' <summary>
    ''' Init runs before any driver query. DeInit in FormClosed undoes it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Initialize the driver and register the component with your key
        cCam1.Init("Trial Mode.")

        Dim i As Integer
        Dim drivers_no As Integer
        'Get the number of connected drivers
        drivers_no = cCam1.GetDriversX()

        'List
        If drivers_no > 0 Then
            ' Driver values are requested with i from 1 to drivers_no, so combo item k holds the
            ' value for i = k + 1. For example, item 0 holds GetDriverXVal(1).
            For i = 1 To drivers_no
                cboDrivers.Items.Add(cCam1.GetDriverXVal(i))
            Next i
            ' With no drivers the list stays empty and SelectedIndex stays -1. cmdConnect then
            ' passes -1 to ConnectDriver.
            cboDrivers.SelectedIndex = 0
        End If


    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cCam1.DeInit()
    End Sub
End Class
