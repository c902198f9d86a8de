''' <summary>
''' The Visual Basic sample's jobs, each through its form's own controls.
''' </summary>
Public Class SampleTests
    ''' <summary>
    ''' Text of the message box that each device dialog button is expected to show while no driver
    ''' is connected.
    ''' </summary>
    Private Const NotConnected As String = "Error: Driver is not connected to the target/selected device(3)"

    <Fact>
    Public Sub Load_lists_the_drivers_and_selects_the_first()
        Run(Sub(form, drives)
                ' Run's default CAMERA_DRIVERS value, "Camera A;Camera B", is split into these two
                ' entries in that order.
                Assert.Equal({"Camera A", "Camera B"}, form.cboDrivers.Items.Cast(Of String)())
                Assert.Equal(0, form.cboDrivers.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub Connect_connects_and_hides_the_logo()
        Run(Sub(form, drives)
                Using dialogs As New Dialogs()
                    form.cmdConnect.PerformClick()
                    Assert.False(form.picLogo.Visible)
                    form.cmdConnect.PerformClick()
                    ' The second Connect click is expected to raise one message box; Dialogs
                    ' records its text and clicks OK.
                    Assert.Equal({"Error: Driver is already connected to a target/selected deivce(4)"}, dialogs.Shown)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Device_dialog_buttons_need_a_connected_driver()
        Run(Sub(form, drives)
                Using dialogs As New Dialogs()
                    Dim buttons = {form.cmdSource, form.cmdFormat, form.cmdDisplay, form.cmdCompression, form.cmdAudioFormat}
                    For Each button In buttons
                        button.PerformClick()
                    Next
                    ' Before Connect, all five buttons fail the same way, so five identical texts
                    ' are recorded.
                    Assert.Equal(Enumerable.Repeat(NotConnected, 5), dialogs.Shown)
                    form.cmdConnect.PerformClick()
                    For Each button In buttons
                        button.PerformClick()
                    Next
                    ' After Connect, the count stays at five, so no further message box appeared.
                    Assert.Equal(5, dialogs.Shown.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Palettes_are_saved_and_loaded()
        Run(Sub(form, drives)
                Dim saved = Path.Combine(drives, "saved.pal"), again = Path.Combine(drives, "again.pal")
                ' Dialogs answers the file dialogs in order: the first save writes saved, the load
                ' reads saved, and the second save writes again.
                Using dialogs As New Dialogs(saved, saved, again)
                    form.cmdConnect.PerformClick()
                    form.cmdSavePalette.PerformClick()
                    Dim palette = File.ReadAllBytes(saved)
                    ' Bytes 0–3 give "RIFF" and bytes 8–15 give "PAL data", which join to "RIFFPAL
                    ' data".
                    Assert.Equal("RIFFPAL data", Encoding.ASCII.GetString(palette, 0, 4) & Encoding.ASCII.GetString(palette, 8, 8))
                    ' One byte is altered before loading, so the second save must reproduce the
                    ' loaded palette rather than the original one.
                    palette(24) = 7
                    File.WriteAllBytes(saved, palette)
                    form.cmdLoadPalette.PerformClick()
                    form.cmdSavePalette.PerformClick()
                    Assert.Equal(palette, File.ReadAllBytes(again))
                    Assert.Empty(dialogs.Shown)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Capture_writes_the_capture_file()
        Run(Sub(form, drives)
                Using dialogs As New Dialogs()
                    form.cmdConnect.PerformClick()
                    form.cmdSetCaptureFile.PerformClick()
                    form.cmdCapture.PerformClick()
                    ' Completion of the capture is reported as the last message box.
                    Assert.Equal("Error: Video capture complete(15)", dialogs.Shown.Last())
                    Dim avi = File.ReadAllBytes(Path.Combine(drives, "C", "camera_capture.avi"))
                    Assert.Equal("RIFF", Encoding.ASCII.GetString(avi, 0, 4))
                    Assert.Equal("AVI ", Encoding.ASCII.GetString(avi, 8, 4))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Frame_writes_a_bitmap()
        Run(Sub(form, drives)
                ' No Dialogs is created here, so this path is expected to open no modal dialog.
                form.cmdConnect.PerformClick()
                form.cmdFrame.PerformClick()
                Dim bitmap = File.ReadAllBytes(Path.Combine(drives, "C", "CamCapture.bmp"))
                Assert.Equal("BM", Encoding.ASCII.GetString(bitmap, 0, 2))
                ' The file is a 14-byte file header plus a 40-byte info header plus 160×120×3
                ' pixel bytes, which is 57,654 bytes.
                Assert.Equal(14 + 40 + 160 * 120 * 3, bitmap.Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub Closing_the_form_disconnects_the_driver()
        Run(Sub(form, drives)
                Using dialogs As New Dialogs()
                    form.cmdConnect.PerformClick()
                    ' The control is fetched before Close, so it can still be called after the
                    ' form is gone.
                    Dim control = CType(form.cCam1.GetOcx(), VIDEO_CAMERA_ACTIVEX._cVidCam)
                    form.Close()
                    ' Connecting again is expected to succeed, which shows that closing the form
                    ' released the driver.
                    Assert.True(control.ConnectDriver(0))
                End Using
            End Sub)
    End Sub
End Class
