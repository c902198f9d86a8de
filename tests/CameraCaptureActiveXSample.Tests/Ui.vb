<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the Visual Basic sample's form on a thread of its own, with the stand-in's settings: the
''' given drivers and a new drives folder holding C.
''' </summary>
Friend Module Ui
    Public Sub Run(ByVal body As Action(Of frmMain, String), Optional ByVal drivers As String = "Camera A;Camera B")
        Dim drives As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(drives, "C"))
        Environment.SetEnvironmentVariable("CAMERA_DRIVES", drives)
        Environment.SetEnvironmentVariable("CAMERA_DRIVERS", drivers)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         Using form As New frmMain()
                                             form.Show()
                                             body(form, drives)
                                         End Using
                                     Catch e As Exception
                                         failure = e
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs that open, in turn: a message box by the button named, a file dialog
''' with the file named; OK once the answers run out. Keeps the message boxes' texts.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly answers As Queue(Of String)
    Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 300}

    Public Sub New(ByVal ParamArray answers As String())
        Me.answers = New Queue(Of String)(answers)
        timer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(form) form.Modal).ToArray()
            Dim reply As String = If(answers.Count > 0, answers.Dequeue(), "OK")
            Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If text IsNot Nothing Then
                Shown.Add(CStr(text.GetValue(dialog)))
            Else
                All(dialog).OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = reply
            End If
            All(dialog).OfType(Of Button)().First(Function(button) If(text IsNot Nothing, button.Text = reply, button.Text = "Save" OrElse button.Text = "Open")).PerformClick()
        Next
    End Sub

    Private Shared Function All(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(child) {child}.Concat(All(child)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
