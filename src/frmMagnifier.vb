Option Strict Off
Option Explicit On
''' <summary>
''' Preview window for one file at a time. It shares state with frmMain through its flags and menu
''' checks.
''' </summary>
Public Class frmMagnifier
    Public Shared pbox As System.Windows.Forms.PictureBox
    Public Shared myprocess As System.Diagnostics.Process
    Private Shared format, display_file As String
    Private Shared Mag_Old_Ht, Mag_Old_Wd As Integer
    Private Shared Size_Checked As Boolean

    Private Sub frmMagnifier_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frmMain.large_on = True
        frmMain.mnumagnifier.Checked = True
        frmMain.magnifier_button.Checked = True

        Dim x, y As Integer

        ' All four stored options must hold integer text, or Parse throws while the form loads.
        x = Integer.Parse(GetOption("frm_magnify_width"))
        y = Integer.Parse(GetOption("frm_magnify_height"))
        Dim x0, y0 As Integer

        Me.Size = New Size(x, y)

        x0 = Integer.Parse(GetOption("frm_magnify_x"))
        y0 = Integer.Parse(GetOption("frm_magnify_y"))

        Me.Location = New Point(x0, y0)

        ' Only the horizontal position is corrected: the window moves left so its right edge stays
        ' within display_width.
        If x0 + x > frmMain.display_width Then
            Me.Location = New Point(frmMain.display_width - x, y0)
        End If

        AxWindowsMediaPlayer1.Size = New Size(Me.Width - 6, Me.Height - 20)

        System.Windows.Forms.Application.DoEvents()

        pbox = PictureBox1

    End Sub
    Private Sub frmMagnifier_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        frmMain.large_on = False
        frmMain.mnumagnifier.Checked = False
        frmMain.magnifier_button.Checked = False

        SetOption("frm_magnify_height", Me.Size.Height.ToString)
        SetOption("frm_magnify_width", Me.Size.Width.ToString)
        SetOption("frm_magnify_x", Me.Location.X.ToString)
        SetOption("frm_magnify_y", Me.Location.Y.ToString)
        Store()
        If myprocess Is Nothing Then
            ' do nothing - there is no external viewer defined
        Else
            If myprocess.HasExited() = False Then
                myprocess.Kill()
                myprocess.Close()
                myprocess = Nothing
            End If
        End If

        GC.Collect()

    End Sub
    ''' <summary>
    ''' Clears the previous preview, then shows the file by type: picture, media player, or external
    ''' program.
    ''' </summary>
    Public Sub show_file(ByVal filename As String)

        ' Load file into the magnifier window

        Dim screen_width As Integer
        screen_width = My.Computer.Screen.WorkingArea.Width

        Me.Text = filename
        display_file = filename

        ' Stops playback before another file replaces it.
        Me.AxWindowsMediaPlayer1.Ctlcontrols.stop()
        Me.AxWindowsMediaPlayer1.Visible = False

        ' Ends the previous external viewer so that only one runs. The reference is cleared only
        ' when that process was still running.
        If myprocess Is Nothing Then
            ' do nothing - there is no external viewer defined
        Else
            If myprocess.HasExited() = False Then
                myprocess.Kill()
                myprocess.Close()
                myprocess = Nothing
            End If
        End If

        ' The previous picture is released, so its file is no longer held.
        If Me.PictureBox1.Image IsNot Nothing Then Me.PictureBox1.Image.Dispose()
        Me.PictureBox1.Image = Nothing

        lblGIF.Visible = False

        GC.Collect()

        ' The text after the last dot is lowercased and matched, so the test ignores case.
        format = LCase(filename.Substring(filename.LastIndexOf(".") + 1))

        Select Case format

            Case "mp3", "wav", "mp4"
                ' The embedded player is used only when the option text is exactly "True".
                ' Otherwise a placeholder is shown and the file is handed to an external program.
                If GetOption("use_WMP") = "True" And frmMain.do_not_preview_mm = False Then
                    Try
                        Me.AxWindowsMediaPlayer1.Visible = True
                        Me.AxWindowsMediaPlayer1.Size = New Size(Me.Size.Width - 6, Me.Size.Height - 20)
                        System.Windows.Forms.Application.DoEvents()
                        Me.AxWindowsMediaPlayer1.URL = filename
                    Catch ex As Exception
                        MessageBox.Show("Microsoft Media Player can't preview this!", "Media Player Problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                Else
                    PictureBox1.Image = Image.FromFile(Application.StartupPath & IO.Path.DirectorySeparatorChar & "mm.jpg")
                    ' This flag stops the external launch, but the placeholder picture still
                    ' shows.
                    If Not frmMain.do_not_preview_mm Then
                        Try
                            myprocess = System.Diagnostics.Process.Start(filename)
                        Catch ex As Exception
                            MessageBox.Show("There doesn't seem to be anything on the system which is associated with " & format & " files!", "Media Player Problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                    End If

                End If

            ' wma always uses the embedded player, whatever use_WMP says.
            Case "wma"

                If Not frmMain.do_not_preview_mm Then
                    Try
                        Me.AxWindowsMediaPlayer1.Visible = True
                        Me.AxWindowsMediaPlayer1.Size = New Size(Me.Size.Width - 6, Me.Size.Height - 20)
                        System.Windows.Forms.Application.DoEvents()
                        Me.AxWindowsMediaPlayer1.URL = filename
                    Catch ex As Exception
                        MessageBox.Show("Sorry, Microsoft Media Player can't preview this wma file!", "Media Player Problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try

                End If


            ' The first matching Case wins, so gif files end here. Exit Sub skips the final
            ' DoEvents.
            Case "gif"

                PictureBox1.Image = System.Drawing.Bitmap.FromFile(filename)
                Exit Sub

            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                Dim x0, y0, x1, y1 As Integer
                Dim my_image As Image
                Dim stream_in As IO.Stream
                y0 = Me.Size.Height
                Try
                    ' The file is read first so that a missing file gives a message instead of
                    ' an error from the image loader. The picture keeps this copy in memory for its
                    ' whole life, as an image read from a stream needs, and the file is not held.
                    stream_in = New IO.MemoryStream(System.IO.File.ReadAllBytes(filename))
                Catch e As Exception
                    Dim test_file As String = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    MessageBox.Show("The file " & test_file & " is missing")
                    Exit Sub
                End Try
                ' A file that can't be read as a picture is only reported.
                Try
                    my_image = Image.FromStream(stream_in)
                Catch e As ArgumentException
                    MessageBox.Show("The file " & IO.Path.GetFileName(filename) & " can't be shown")
                    Exit Sub
                End Try
                ' Width follows height at the image's ratio. Integer assignment rounds, so a 400
                ' px window with an 800x600 image gives 400*800/600 = 533.33, stored as 533.
                x0 = y0 * my_image.Width / my_image.Height
                ' Keeps the right edge inside the working area with a few pixels to spare. With
                ' screen_width = 1920, X = 1500 and x0 = 533, the width becomes 415 and the height
                ' 415*600/800 = 311.
                If x0 + Me.Location.X + 4 > screen_width Then
                    x0 = screen_width - Me.Location.X - 5
                    y0 = x0 * my_image.Height / my_image.Width
                    Me.Size = New Size(x0, y0)
                Else
                    x1 = y0 * my_image.Width / my_image.Height
                    ' Recomputes the height from the rounded width, so both sides keep the ratio.
                    ' With 533 the height becomes 533*600/800 = 399.75, stored as 400.
                    y1 = x1 * my_image.Height / my_image.Width
                    Me.Size = New Size(x1, y1)
                End If
                PictureBox1.Image = my_image


            ' Any other type shows a question picture and opens in its associated program.
            Case Else
                PictureBox1.Image = Image.FromFile(Application.StartupPath & IO.Path.DirectorySeparatorChar & "question.jpg")

                Try
                    myprocess = System.Diagnostics.Process.Start(filename)
                Catch ex As Exception
                    MessageBox.Show("There doesn't seem to be anything on the system which is associated with " & format & " files!", "Media Player Problem", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try


        End Select

        System.Windows.Forms.Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Repeats the reset and save from frmMagnifier_Closed. If both run, the same values are simply
    ''' written again.
    ''' </summary>
    Private Sub frmMagnifier_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        frmMain.large_on = False
        frmMain.mnumagnifier.Checked = False
        frmMain.magnifier_button.Checked = False

        SetOption("frm_magnify_height", Me.Size.Height.ToString)
        SetOption("frm_magnify_width", Me.Size.Width.ToString)
        SetOption("frm_magnify_x", Me.Location.X.ToString)
        SetOption("frm_magnify_y", Me.Location.Y.ToString)
        Store()

        GC.Collect()

    End Sub

    Private Sub frmMagnifier_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' The size is recorded only once per drag, until ResizeEnd clears Size_Checked.
        If Not Size_Checked Then
            Mag_Old_Ht = Size.Height
            Mag_Old_Wd = Size.Width
            Size_Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Once a drag ends, the window is resized to the image's proportions and clamped to the
    ''' working area.
    ''' </summary>
    Private Sub frmMagnifier_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Janky Sub to present views but not whilst resizing... (DPF Alpha 0.3.3)

        Dim caption As String = Text

        ' Clearing this lets the next ResizeBegin save a fresh starting size, on every way out.
        Size_Checked = False

        ' The designer caption means no file has been shown yet. After show_file the caption holds
        ' the full path, which is reopened below.
        If caption = "Magnifier" Then
            Exit Sub
        End If
        ' Only a picture has a shape to keep; a media or other file leaves the window as it is.
        Select Case format
            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
            Case Else
                Exit Sub
        End Select

        Dim box_ht, box_wd, new_width, new_height As Integer
        Dim myimage As Image


        Dim x_size, y_size As Integer
        box_ht = Me.Size.Height
        box_wd = Me.Size.Width
        new_width = Me.Size.Width
        new_height = Me.Size.Height
        x_size = My.Computer.Screen.WorkingArea.Width
        y_size = My.Computer.Screen.WorkingArea.Height
        ' Read as show_file reads it; only a file that is gone is reported as missing.
        Try
            myimage = Image.FromStream(New IO.MemoryStream(System.IO.File.ReadAllBytes(caption)))
        Catch e2 As Exception
            Dim test_file As String = caption.Substring(caption.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            If Not IO.File.Exists(caption) Then MessageBox.Show("The file " & test_file & " is missing")
            Exit Sub

        End Try

        ' Dividing two Integers with / gives a Double here, so 800x600 gives 1.333 rather than 1.
        Dim aspect_ratio As Double = myimage.Width / myimage.Height

        Dim ht_changed As Boolean
        Dim wd_changed As Boolean

        ' Comparing with the size saved at ResizeBegin shows which edge moved. If both moved, the
        ' width pass runs first and the height pass then works on its result.
        If Mag_Old_Ht <> box_ht Then ht_changed = True
        If Mag_Old_Wd <> box_wd Then wd_changed = True

        new_width = new_height * aspect_ratio

        If wd_changed = True Then
            ' Height follows the dragged width. A 600 px width at 1.333 gives 450.
            Me.Size = New Size(Me.Size.Width, Me.Size.Width / aspect_ratio)
            ' Only a window that now runs past the working area is brought back inside it.
            If Me.Size.Height + Me.Location.Y > y_size - 3 Then
                new_width = x_size - Me.Location.X - 3
                new_height = new_width / aspect_ratio
                If new_height + Me.Location.Y > y_size - 3 Then
                    new_height = y_size - Me.Location.Y - 3
                    new_width = new_height * aspect_ratio
                End If
                ' Adjusts bounds if necessary
                If Me.Size.Width > new_width Or _
                     Me.Size.Height > new_height Then
                    Me.Size = New Size(new_width, new_height)
                Else
                    Me.Size = New Size(Me.Size.Width, Me.Size.Width / aspect_ratio)
                End If
            End If
        End If

        If ht_changed = True Then
            ' Width follows the dragged height at the same ratio.
            Me.Size = New Size(Me.Size.Height * aspect_ratio, Me.Size.Height)
            If Me.Size.Width + Me.Location.X > x_size - 3 Then
                new_width = x_size - Me.Location.X - 3
                new_height = new_width / aspect_ratio
                If new_width > x_size Then
                    new_width = x_size - Me.Location.X - 3
                    new_height = new_width / aspect_ratio
                End If
                If Me.Size.Width > new_width Or _
                    Me.Size.Height > new_height Then
                    Me.Size = New Size(new_width, new_height)
                Else
                    Me.Size = New Size(Me.Size.Width, Me.Size.Width / aspect_ratio)
                End If
            End If

        End If
        ht_changed = False
        wd_changed = False

        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = myimage
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick

        ' There is no external viewer, but you can still view the file at a larger magnification
        ' (Double-click on the image to enlarge it... )

        Try
            ' This process is not kept in myprocess, so closing the form leaves it running.
            System.Diagnostics.Process.Start(display_file)
        Catch ex As Exception
            MessageBox.Show("No association set up for this type of file", _
            "Application not found")
        End Try

    End Sub

End Class
