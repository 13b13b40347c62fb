Imports System.Reflection

''' <summary>The DPF preview slideshow (frmDPFPreview, Timer1) and the magnifier.</summary>
Public Class PreviewTests
    ''' <summary>Clicks a check-box button as the mouse does: it toggles, then runs its Click.</summary>
    Private Sub ClickButton(ByVal button As CheckBox)
        ' CheckBox has no public PerformClick, so its protected OnClick is invoked through
        ' reflection.
        GetType(CheckBox).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    Private Function Preview(ByVal main As frmMain) As frmDPFPreview
        ' Reads frmMain's private frmDpf field, the preview window the button opens.
        Return CType(GetPrivate(main, "frmDpf"), frmDPFPreview)
    End Function

    Private Sub Tick(ByVal main As frmMain)
        ' Runs the timer's Elapsed handler once with Nothing for sender and arguments, so each
        ' call advances the slideshow by one step.
        CallPrivate(main, "Timer1_Elapsed", Nothing, Nothing)
    End Sub

    ''' <summary>Starts with three pictures and the slideshow opened from its button.</summary>
    Private Function StartSlideshow() As frmMain
        Dim folder As String = NewFolder("pics")
        Dim main As frmMain = StartMain(MakePicture(folder, "a.jpg", 40, 30), MakePicture(folder, "b.jpg", 40, 30), MakePicture(folder, "c.jpg", 40, 30))
        ' Ticks come only from the test, not from the running timer.
        main.Timer1.Enabled = False
        ClickButton(main.btndpf)
        Return main
    End Function

    <Fact>
    Public Sub PreviewShowsAPictureInTheDeviceShapeOnBlack()
        Dim folder As String = NewFolder("pics")
        Dim wide As String = MakePicture(folder, "wide.jpg", 400, 100)
        Dim main As frmMain = StartMain()
        Try
            ClickButton(main.btndpf)
            Dim frmDpf As frmDPFPreview = Preview(main)
            frmDpf.show_file(wide)
            ' The default device is 800 x 600: a 320 x 240 frame, the picture 320 x 80 across its middle.
            Dim frame As Bitmap = CType(frmDpf.dpfpbox.Image, Bitmap)
            Assert.Equal(New Size(320, 240), frame.Size)
            ' The 400 x 100 picture scales by 320 / 400 = 0.8 to 320 x 80 and fills rows 80 to
            ' 159. Row 20 therefore lies in the black bar and row 120 inside the picture.
            Assert.Equal(Color.Black.ToArgb, frame.GetPixel(160, 20).ToArgb)
            Assert.InRange(CInt(frame.GetPixel(160, 120).B), 150, 220)
            ' The preview title is the file name without its folder.
            Assert.Equal("wide.jpg", frmDpf.Text)

            ' "Use original size" (0 x 0) gives a frame of the picture's own shape.
            frmMain.exp_width = 0
            frmMain.exp_height = 0
            frmDpf.show_file(wide)
            Assert.Equal(New Size(320, 80), frmDpf.dpfpbox.Image.Size)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub TimerTickWalksTheListAtTheChosenSpeedAndWraps()
        Dim main As frmMain = StartSlideshow()
        Try
            Dim frmDpf As frmDPFPreview = Preview(main)
            ' Speed 3 sets the timer interval to 3000 ms. Four ticks over three pictures show a, b
            ' and c, then wrap back to a.
            frmDpf.nudSpeed.Value = 3
            Dim shown As New List(Of String)
            For k As Integer = 1 To 4
                Tick(main)
                shown.Add(frmDpf.Text)
            Next
            Assert.Equal({"a.jpg", "b.jpg", "c.jpg", "a.jpg"}, shown)
            Assert.Equal(3000.0, main.Timer1.Interval)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub PausedPreviewDoesNotAdvanceAndReopensOnceClosed()
        Dim main As frmMain = StartSlideshow()
        Try
            Dim frmDpf As frmDPFPreview = Preview(main)
            ' The first tick shows a. While paused, dpf_on is false and a tick leaves a shown;
            ' once unpaused, the next tick moves to b.
            Tick(main)
            frmDpf.btnPause.PerformClick()
            Assert.False(frmMain.dpf_on)
            Tick(main)
            Assert.Equal("a.jpg", frmDpf.Text)

            frmDpf.btnPause.PerformClick()
            Tick(main)
            Assert.Equal("b.jpg", frmDpf.Text)

            ' A paused preview closed from its window leaves the button to open a new one.
            frmDpf.btnPause.PerformClick()
            frmDpf.Close()
            ' After a close while paused, clicking the button again opens a visible preview and
            ' sets dpf_on.
            ClickButton(main.btndpf)
            Assert.True(frmMain.dpf_on)
            Assert.True(Preview(main).Visible)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingThePreviewUnticksItAndKeepsItsPlace()
        Dim main As frmMain = StartMain()
        Try
            main.mnuShow_dpf.PerformClick()
            Dim frmDpf As frmDPFPreview = Preview(main)
            Assert.True(main.btndpf.Checked)
            ' Closing unticks both the menu item and the button, and reopening from the menu puts
            ' the preview back at 300, 200.
            frmDpf.Location = New Point(300, 200)
            frmDpf.Close()
            Assert.False(frmMain.dpf_on)
            Assert.False(main.mnuShow_dpf.Checked)
            Assert.False(main.btndpf.Checked)

            main.mnuShow_dpf.PerformClick()
            Assert.True(frmMain.dpf_on)
            Assert.Equal(New Point(300, 200), Preview(main).Location)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub MagnifierShowsTheSelectedPictureAndFollowsTheSelection()
        Dim folder As String = NewFolder("pics")
        Dim a As String = MakePicture(folder, "a.jpg", 40, 30)
        Dim b As String = MakePicture(folder, "b.jpg", 40, 30)
        Dim c As String = MakePicture(folder, "c.jpeg", 60, 30)
        Dim main As frmMain = StartMain(a, b, c)
        Try
            main.mnuShow_magnifier.PerformClick()
            Dim frmMagnify As frmMagnifier = CType(GetPrivate(main, "frmMagnify"), frmMagnifier)
            ' frmMagnify is frmMain's private magnifier window. Its title is the full path of the
            ' picture shown, a at first.
            Assert.Equal(a, frmMagnify.Text)

            main.ListView1.Items(0).Selected = False
            main.ListView1.Items(1).Selected = True
            ' ListView1_Click is called directly after the selection changes, since setting
            ' Selected does not raise Click.
            CallPrivate(main, "ListView1_Click", main.ListView1, EventArgs.Empty)
            Assert.Equal(b, frmMagnify.Text)

            ' Down moves from b to c.jpeg with no prompt, and the magnifier shows c at its own 60
            ' x 30 size. Delete then removes c, and the magnifier falls back to b.
            Assert.Empty(Answering(Sub() CallPrivate(main, "ListView1_KeyDown", main.ListView1, New KeyEventArgs(Keys.Down)), "OK"))
            Assert.Equal(c, frmMagnify.Text)
            Assert.Equal(New Size(60, 30), frmMagnify.PictureBox1.Image.Size)

            CallPrivate(main, "ListView1_KeyDown", main.ListView1, New KeyEventArgs(Keys.Delete))
            Assert.Equal(b, frmMagnify.Text)

            ' A window dragged wider keeps its width, and its height follows the picture.
            Dim start As Size = frmMagnify.Size
            CallPrivate(frmMagnify, "frmMagnifier_ResizeBegin", frmMagnify, EventArgs.Empty)
            frmMagnify.Size = New Size(start.Width + 100, start.Height)
            CallPrivate(frmMagnify, "frmMagnifier_ResizeEnd", frmMagnify, EventArgs.Empty)
            ' b is 40 x 30, so the height is the width × 3 / 4: a width of 400 gives 300.
            Assert.Equal(New Size(start.Width + 100, CInt((start.Width + 100) * 3 / 4)), frmMagnify.Size)

            ' A sound file has no shape to keep and is not missing.
            Dim sound As String = IO.Path.Combine(folder, "s.mp3")
            IO.File.WriteAllText(sound, "not a picture")
            ' With use_WMP set, the .mp3 is shown as sound, and ResizeEnd must raise no prompt for
            ' it.
            ConfigOpt.SetOption("use_WMP", "True")
            frmMagnify.show_file(sound)
            CallPrivate(frmMagnify, "frmMagnifier_ResizeBegin", frmMagnify, EventArgs.Empty)
            Assert.Empty(Answering(Sub() CallPrivate(frmMagnify, "frmMagnifier_ResizeEnd", frmMagnify, EventArgs.Empty), "OK"))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheMagnifierUnticksItsMenuItemAndButton()
        Dim main As frmMain = StartMain()
        Try
            ' The first click opens the magnifier and ticks its menu item. The second closes it,
            ' clearing large_on and unticking both the menu item and the button.
            ClickButton(main.btnMagnify)
            Assert.True(main.mnuShow_magnifier.Checked)
            ClickButton(main.btnMagnify)
            Assert.False(frmMain.large_on)
            Assert.False(main.mnuShow_magnifier.Checked)
            Assert.False(main.btnMagnify.Checked)
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
