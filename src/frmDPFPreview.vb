Option Strict Off
Option Explicit On
''' <summary>
''' Shows the list as the photo frame would, one file each time frmMain's Timer1 ticks. It shares
''' state with frmMain through dpf_on and the menu and button ticks.
''' </summary>
Public Class frmDPFPreview
    ''' <summary>Milliseconds per picture; Timer1 takes its interval from here on every tick.</summary>
    Public speed As Integer = 1000
    ''' <summary>Set while the slideshow is stopped from the Pause button.</summary>
    Public paused As Boolean
    ' Width of the frame in the window; its height follows the device's shape.
    Private Const box_width As Integer = 320

    Public Sub New()
        InitializeComponent()
        ' The place is read here rather than in Load, because frmMain stores this window's place
        ' when it closes even if the preview was never shown.
        Location = New Point(Integer.Parse(GetOption("frm_dpf_x")), Integer.Parse(GetOption("frm_dpf_y")))
    End Sub

    Private Sub frmDPFPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmMain.mnudpf.Checked = True
        frmMain.dpf_button.Checked = True
    End Sub

    Private Sub frmDPFPreview_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmMain.dpf_on = False
        frmMain.mnudpf.Checked = False
        frmMain.dpf_button.Checked = False
        ' A closed window is no longer paused, so the next show_dpf opens a new one.
        paused = False

        SetOption("frm_dpf_x", Location.X.ToString)
        SetOption("frm_dpf_y", Location.Y.ToString)
        Store()
    End Sub

    Private Sub nudSpeed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSpeed.ValueChanged
        speed = CInt(nudSpeed.Value) * 1000
    End Sub

    ''' <summary>
    ''' Pausing stops the slideshow through dpf_on, so Timer1's ticks pass it by; Play starts it
    ''' again from the picture after the one shown.
    ''' </summary>
    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPause.Click
        If paused Then
            paused = False
            frmMain.dpf_on = True
            btnPause.Text = "Pause"
        Else
            paused = True
            frmMain.dpf_on = False
            btnPause.Text = "Play"
        End If
    End Sub

    ''' <summary>
    ''' Shows a picture scaled into the device's shape on black. A video shows film.jpg, a sound
    ''' music.jpg, and any other type, or a picture that can't be read, question.jpg.
    ''' </summary>
    Public Sub show_file(ByVal path As String)
        Dim shown As String = path
        Dim question As String = Application.StartupPath & IO.Path.DirectorySeparatorChar & "question.jpg"
        Dim frame As Bitmap

        Select Case path.Substring(path.LastIndexOf(".") + 1).ToLower
            Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                shown = Application.StartupPath & IO.Path.DirectorySeparatorChar & "film.jpg"
            Case "mp3", "wav"
                shown = Application.StartupPath & IO.Path.DirectorySeparatorChar & "music.jpg"
            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                ' the picture itself
            Case Else
                shown = question
        End Select

        Try
            ' Read through a stream so the file is not held open after it is shown.
            Using stream_in As IO.Stream = IO.File.OpenRead(shown), picture As Image = Image.FromStream(stream_in)
                frame = draw_frame(picture)
            End Using
        Catch ex As Exception
            Using picture As Image = Image.FromFile(question)
                frame = draw_frame(picture)
            End Using
        End Try

        Text = IO.Path.GetFileName(path)
        dpfpbox.Image = frame
    End Sub

    ''' <summary>
    ''' Fits the picture inside a frame of the device's shape, centred on black, as the export
    ''' letterboxes it, and sizes the window to that frame.
    ''' </summary>
    Private Function draw_frame(ByVal picture As Image) As Bitmap
        Dim frame_w As Integer = frmMain.exp_width
        Dim frame_h As Integer = frmMain.exp_height
        ' "Use original size" leaves the device 0 x 0: the frame then takes the picture's shape.
        If frame_w = 0 Or frame_h = 0 Then
            frame_w = picture.Width
            frame_h = picture.Height
        End If
        Dim box_height As Integer = box_width * frame_h / frame_w
        ClientSize = New Size(box_width, box_height + pnlControls.Height)

        ' Example: 400 x 300 into a 320 x 192 frame (800 x 480) gives 256 x 192, 32 in from the left.
        Dim w, h As Integer
        If picture.Width / picture.Height < box_width / box_height Then
            h = box_height
            w = picture.Width * box_height / picture.Height
        Else
            w = box_width
            h = picture.Height * box_width / picture.Width
        End If

        Dim frame As New Bitmap(box_width, box_height)
        Using g As Graphics = Graphics.FromImage(frame)
            g.Clear(Color.Black)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(picture, (box_width - w) \ 2, (box_height - h) \ 2, w, h)
        End Using
        Return frame
    End Function
End Class
