' Handles the main list of picture and media files: changing the thumbnail size, keyboard
' navigation and reordering, adding files with a running size total, rotating images, a few option
' toggles, and opening the export folder. add_file is the common entry for new items. It builds a
' TagItem in the shared ti field, makes a thumbnail, appends a ListView1 item and adds to
' list_size, and update_size turns list_size and dest_size into the two labels. rotate reuses
' add_file for each rewritten image, then moves the appended item back into place and takes the
' old file's size off list_size. reload_thumbs rebuilds the whole list by saving it to a temporary
' file and loading it back, keeping open_file and list_changed across the round trip.
Imports System.Media
Imports System.ComponentModel
Imports System.IO
Imports System.Globalization.CultureInfo
Imports VB = Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While this is True, add_file skips updating the count label and the size labels for each
    ''' added file.
    ''' </summary>
    Shared changing_thumbnails As Boolean
    ''' <summary>
    ''' add_file adds one for every file it rejects as unsupported or fails on; silently skipped
    ''' names such as "._" files do not count.
    ''' </summary>
    Public Shared unsupported_file_count As Integer
    ''' <summary>
    ''' Progress window shown while rotating; rotate makes a new one whenever this is Nothing or
    ''' already disposed.
    ''' </summary>
    Public Shared frmRotator As frmRotate
    ''' <summary>
    ''' check_supported does a plain text search in this string, and a string ending in "*.*"
    ''' accepts every type.
    ''' </summary>
    Public Shared file_extensions As String
    ''' <summary>
    ''' Capacity that update_size compares list_size against; at zero or below no percentage is
    ''' shown.
    ''' </summary>
    Public Shared dest_size As Integer
    ''' <summary>
    ''' Reset to False before the fixer dialog opens and read after it closes; when True,
    ''' new_filename is loaded into the list.
    ''' </summary>
    Public Shared new_file As Boolean
    Public Shared new_filename As String
    ''' <summary>
    ''' add_file sets this False whenever a file is rejected or throws while being added.
    ''' </summary>
    Private Shared success As Boolean
    ''' <summary>
    ''' Mirrors the check state of mnuPreview and is saved with it as an option.
    ''' </summary>
    Public Shared do_not_preview_mm As Boolean

    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents mnuthmbsmall As System.Windows.Forms.MenuItem
    Friend WithEvents mnuthmbmed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuthmblge As System.Windows.Forms.MenuItem
    Friend WithEvents mnuthmbxlge As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNoThumbs As System.Windows.Forms.MenuItem
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents btnRotate_right As System.Windows.Forms.Button
    Friend WithEvents btnRotate_left As System.Windows.Forms.Button
    Friend WithEvents mnuWMP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreview As System.Windows.Forms.MenuItem

#Region "Thumbnail sizes"

    ' set thumbs to extra large
    Private Sub mnuthmbxlge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuthmbxlge.Click

        ' The item count is taken first because a non-empty list is rebuilt with reload_thumbs,
        ' while an empty one is only cleared.
        Dim counter As Integer = Me.ListView1.Items.Count
        Me.mnuNoThumbs.Checked = False
        Me.mnuthmbsmall.Checked = False
        Me.mnuthmbmed.Checked = False
        Me.mnuthmblge.Checked = False
        Me.mnuthmbxlge.Checked = True
        ' Size 4 is the extra large setting; add_file gives items an empty caption when thumb_size
        ' is 4.
        thumb_size = 4
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        Me.ImageList1.Dispose()
        ' 216 by 144 pixels keeps a 3:2 picture shape for the extra large thumbnails.
        Me.ImageList1.ImageSize = New Size(216, 144)
        If counter > 0 Then
            reload_thumbs()
        Else
            clear_list()
        End If

    End Sub

    ''' <summary>
    ''' Turns the five thumbnail size menus on or off together so another resize cannot start during
    ''' a reload; the list cursor is set to SizeAll either way.
    ''' </summary>
    Private Sub resize_enable(ByVal enable As Boolean)

        mnuNoThumbs.Enabled = enable
        mnuthmbsmall.Enabled = enable
        mnuthmbmed.Enabled = enable
        mnuthmblge.Enabled = enable
        mnuthmbxlge.Enabled = enable
        Me.ListView1.Cursor = System.Windows.Forms.Cursors.SizeAll

    End Sub

    ''' <summary>
    ''' Rebuilds every thumbnail at the current size by saving the list to tmp.tmp in the app data
    ''' folder, clearing it and loading the file back.
    ''' </summary>
    Private Sub reload_thumbs()
        ConfigOpt.SetOption("thumbsize", thumb_size)
        resize_enable(False)
        ' open_file and list_changed are captured before clear_list so the reload can restore
        ' them, keeping an unsaved list marked as changed.
        Dim original_file As String = open_file
        Dim original_status As Boolean = list_changed

        Try
            '' Save the current info to a temporary file
            save_file(MyAppDataFolderPath & IO.Path.DirectorySeparatorChar & "tmp.tmp")

            ' clear the thumbnails
            clear_list()

            '' Re-load the temp file
            open_file = original_file
            list_changed = original_status
            LoadFile(MyAppDataFolderPath & IO.Path.DirectorySeparatorChar & "tmp.tmp")

            ' The background shows save state: red means unsaved changes and green means the list
            ' matches its file.
            If list_changed Then
                background("red")
            Else
                background("green")
            End If

            ' delete the temporary file
            File.Delete(MyAppDataFolderPath & IO.Path.DirectorySeparatorChar & "tmp.tmp")
        Catch
            ' Any failure in the save, clear, load or delete steps shows this one message.
            MessageBox.Show("Problem with re-size operation", "File problem", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The size menus are turned back on whether or not the rebuild succeeded.
        resize_enable(True)
    End Sub
#End Region


    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' Every key is marked handled, so the list view's own keyboard movement is replaced by the
        ' cases below.
        e.Handled = True
        ' Plain Home clears the selection and selects only the first item; an empty list is
        ' ignored.
        If e.KeyCode = Keys.Home And e.Shift = False And Me.ListView1.Items.Count > 0 Then
            ' home key with out shift - move to first image
            Me.ListView1.BeginUpdate()

            For Each item As ListViewItem In Me.ListView1.SelectedItems
                item.Selected = False
            Next

            Me.ListView1.Items(0).Selected = True
            Me.ListView1.Items(0).EnsureVisible()

            Me.ListView1.EndUpdate()

            ' When the magnifier is on, it follows the item that has just been selected.
            If large_on Then
                Dim SelectedItem As ListViewItem = ListView1.Items(0)
                ti = CType(SelectedItem.Tag, TagItem)
                frmMagnify.show_file(ti.FolderName & ti.FileName)
            End If


        End If
        ' Plain End does the same as Home but for the last item.
        If e.KeyCode = Keys.End And e.Shift = False And Me.ListView1.Items.Count > 0 Then

            ' end key - move to last item selected
            Me.ListView1.BeginUpdate()

            For Each item As ListViewItem In Me.ListView1.SelectedItems
                item.Selected = False
            Next

            Me.ListView1.Items(Me.ListView1.Items.Count - 1).Selected = True
            Me.ListView1.Items(Me.ListView1.Items.Count - 1).EnsureVisible()

            Me.ListView1.EndUpdate()

            If large_on Then
                Dim SelectedItem As ListViewItem = ListView1.Items(ListView1.Items.Count - 1)
                ti = CType(SelectedItem.Tag, TagItem)
                frmMagnify.show_file(ti.FolderName & ti.FileName)
            End If

        End If
        If e.KeyCode = Keys.Up And e.Shift = False Then

            ' up - move to preceeding item
            Me.ListView1.BeginUpdate()
            If Me.ListView1.SelectedItems.Count > 0 Then
                ' SelectedIndices is in ascending order, so last index minus count plus one gives
                ' the first index of a contiguous block: with 3, 4 and 5 selected it gives 5 - 3 +
                ' 1 = 3, and the item above, 2, becomes the only selection.
                Dim index As Integer = Me.ListView1.SelectedIndices(Me.ListView1.SelectedItems.Count - 1) - Me.ListView1.SelectedItems.Count + 1
                Dim SelectedItem As ListViewItem = Me.ListView1.Items(index)
                ti = CType(SelectedItem.Tag, TagItem)
                ' At index 0 there is nothing above, so the selection stays as it is.
                If index > 0 Then

                    ' The focus mark is cleared before reselecting so it does not stay on the old
                    ' item.
                    If ListView1.FocusedItem Is Nothing Then
                        'do nothing
                    Else
                        ListView1.FocusedItem.Focused = False
                    End If
                    For index1 As Integer = 0 To Me.ListView1.Items.Count - 1

                        Me.ListView1.Items(index1).Selected = False

                    Next
                    Me.ListView1.Items(index - 1).Selected = True

                    Me.ListView1.Items(index - 1).EnsureVisible()
                    If large_on Then
                        SelectedItem = ListView1.Items(index - 1)
                        ti = CType(SelectedItem.Tag, TagItem)
                        frmMagnify.show_file(ti.FolderName & ti.FileName)
                    End If
                End If
            End If

            Me.ListView1.EndUpdate()

        End If
        If e.KeyCode = Keys.Down And e.Shift = False Then

            ' down - move to next item
            Me.ListView1.BeginUpdate()
            If Me.ListView1.SelectedItems.Count > 0 Then
                ' Down starts from the first selected index, so with 3, 4 and 5 selected, item 4
                ' becomes the only selection.
                Dim index As Integer = Me.ListView1.SelectedIndices(0)
                ' On the last item Down does nothing.
                If index < Me.ListView1.Items.Count - 1 Then

                    If ListView1.FocusedItem Is Nothing Then
                        'do nothing
                    Else
                        ListView1.FocusedItem.Focused = False
                    End If
                    For index1 As Integer = 0 To Me.ListView1.Items.Count - 1

                        Me.ListView1.Items(index1).Selected = False

                    Next

                    Me.ListView1.Items(index + 1).Selected = True
                    Me.ListView1.Items(index + 1).EnsureVisible()

                    If large_on Then
                        Dim SelectedItem As ListViewItem = ListView1.Items(index + 1)
                        ti = CType(SelectedItem.Tag, TagItem)
                        frmMagnify.show_file(ti.FolderName & ti.FileName)
                    End If
                End If
            End If

            Me.ListView1.EndUpdate()

        End If

        ' Delete calls delete() whatever the Shift state.
        If e.KeyCode = Keys.Delete Then
            delete()
        End If

        ' With Shift held, the arrow, Home and End keys move the selected items in the list
        ' instead of moving the selection.
        If e.KeyCode = Keys.Up And e.Shift = True Then
            ' Shift+up - move item up 
            Me.up_one()
        End If
        If e.KeyCode = Keys.Down And e.Shift = True Then
            ' Shift+down - move item down 
            Me.down_one()
        End If

        If e.KeyCode = Keys.Home And e.Shift = True Then
            ' Shift+home - move item to top 
            Me.send_to_top()
        End If

        If e.KeyCode = Keys.End And e.Shift = True Then
            ' Shift+end - move item to end 
            Me.send_to_end()
        End If

        ' Alt+R - reset layout
        If e.KeyCode = Keys.R And e.Shift = False And e.Control = False And e.Alt Then
            Me.reset_layout()
        End If

        ' Ctrl+S - save
        If e.KeyCode = Keys.S And e.Shift = False And e.Control = True And e.Alt = False Then
            ' Ctrl+S writes straight to the open file, and falls back to Save As when no file has
            ' been opened yet.
            If open_file <> "" Then
                Me.save_file(open_file)
            Else
                Me.Save_dpf_file_as()
            End If
        End If

    End Sub

    '********************************************************************************

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Alt+R - reset layout
        If e.KeyCode = Keys.R And e.Shift = False And e.Control = False And e.Alt Then
            Me.reset_layout()
        End If

    End Sub


    ''' <summary>
    ''' Adds one file path to the list; ignored system files return at once, and unsupported or
    ''' failing files are reported and counted instead of added.
    ''' </summary>
    Private Sub add_file(ByVal filename As String)

        Dim file_name As String
        Dim file_type As String

        ' The type is the text after the last dot, lowercased: "C:\pics\Photo.JPG" gives "jpg";
        ' with no dot LastIndexOf returns -1 and the whole path is used.
        file_type = filename.Substring(1 + filename.LastIndexOf("."))
        file_type = file_type.ToLower

        Try
            ' The bare name after the last separator, lowercased, is only used for the "._" check
            ' below.
            file_name = filename.Substring(1 + filename.LastIndexOf(IO.Path.DirectorySeparatorChar)).ToLower

            ' this catches those files that begin with an underscore, as makes DPF Manager act funny!
            If Microsoft.VisualBasic.Left(file_name, 2) = "._" Or file_type = "db" Or file_type = "lnk" Or file_type = "ini" Or file_type = "ds_store" Or file_type = "trashes" Then
                Exit Sub

            End If

            If check_supported(file_type) = False Then
                MessageBox.Show("Sorry, can't support this type of file: " & filename, "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                success = False
                unsupported_file_count += 1
            Else
                ti = New TagItem(filename)

                Select Case file_type

                    ' Video and audio files get a stock picture from the program folder and always
                    ' count their real file size.
                    Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                        CreateThumbNail(Application.StartupPath & IO.Path.DirectorySeparatorChar & "film.jpg")
                        list_size += ti.FileSize

                    Case "mp3", "wav"
                        CreateThumbNail(Application.StartupPath & IO.Path.DirectorySeparatorChar & "music.jpg")
                        list_size += ti.FileSize

                    ' Images use the file itself as the thumbnail and count unit_size when it is
                    ' positive, else their real size; for example, ten images with unit_size 300
                    ' add 3000 to list_size.
                    Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"

                        CreateThumbNail(filename)
                        If unit_size > 0 Then
                            list_size += unit_size
                        Else
                            list_size += ti.FileSize
                        End If

                    Case Else

                        CreateThumbNail(Application.StartupPath & IO.Path.DirectorySeparatorChar & "question.jpg")
                        list_size += ti.FileSize
                End Select

                ' Each new item points at the last image in ImageList1, so it pairs with the
                ' thumbnail CreateThumbNail has just appended.
                If thumb_size = 4 Then
                    Me.ListView1.Items.Add("", Me.ImageList1.Images.Count - 1).Tag = ti
                Else
                    Me.ListView1.Items.Add(ti.FileName, Me.ImageList1.Images.Count - 1).Tag = ti
                End If
                ' DoEvents lets the window repaint between files during a long batch of adds.
                Application.DoEvents()


                Me.ListView1.Cursor = Cursors.AppStarting

                ProgressBar1.PerformStep() 'Increment the step
                ' Only the very first item added to an empty list is sent to the magnifier.
                If large_on = True And Me.ListView1.Items.Count = 1 Then
                    Dim SelectedItem As ListViewItem = ListView1.Items(0)
                    ti = CType(SelectedItem.Tag, TagItem)
                    frmMagnify.show_file(ti.FolderName & ti.FileName)
                End If

                If changing_thumbnails = False Then
                    lblCount.Text = Me.ListView1.Items.Count


                    update_size()

                End If

            End If

        Catch
            ' Any exception while adding is reported with the file type and counted as a failure,
            ' like an unsupported type.
            MessageBox.Show("Sorry, problem with this file: " & file_type, "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            success = False
            unsupported_file_count += 1

        End Try


    End Sub

    ''' <summary>
    ''' Writes the total and the fill percentage into the two labels. list_size 2500 shows "2 Mb"
    ''' because the division is truncated to whole units, and 999 shows "999 kB".
    ''' </summary>
    Public Sub update_size()

        Dim size_mess As String = ""
        Dim size_mess_part1 As String = ""
        Dim size_mess_part2 As String = ""
        If list_size > 999 Then
            size_mess_part1 = Int(10 * Int(list_size / 1000) / 10).ToString & " Mb"
        Else
            size_mess_part1 = list_size.ToString & " kB"
        End If
        Dim size_link As String = " ≈ "
        size_mess = "Exported" & size_link & size_mess_part1
        Dim space_used As Integer
        If dest_size > 0 Then
            ' With list_size 2500 and dest_size 5000, space_used is 50; when dest_size is not
            ' positive it stays 0 and the percent label is left blank.
            space_used = Int((100 * list_size) / dest_size)
            size_mess_part2 = "Space used " & space_used.ToString & "%"
        End If
        Me.lblSize.Text = size_mess
        Me.lblPercent.Text = size_mess_part2

        ' Only a total above 100% turns the percentage red.
        If space_used > 100 Then
            Me.lblPercent.ForeColor = Color.Red
        Else
            Me.lblPercent.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a lowercased extension may be added, based on file_extensions.
    ''' </summary>
    Private Function check_supported(ByVal filetype As String) As Boolean


        If Microsoft.VisualBasic.Right(file_extensions, 3) = "*.*" Then
            Return True
        End If
        filetype = filetype.ToLower
        ' The search is plain text, so any occurrence after the first character counts, including
        ' inside a longer extension.
        If file_extensions.LastIndexOf(filetype) > 0 Then
            Return True
        End If

        ' hack because jpg uses two sets of letters - could be anything I can't rewrite all the set of letters into the fetch extensions function
        If filetype = "jpg" Or filetype = "jpeg" Then
            ' jpg and jpeg are accepted even when file_extensions does not contain them.
            Return True
        End If


        Return False

    End Function


#Region "DPF fixer"

    ''' <summary>
    ''' open_file is set before LoadFile so later saves go back to the same file.
    ''' </summary>
    Private Sub dpf_fix_Openfile(ByVal filename As String)
        open_file = filename
        LoadFile(filename)

    End Sub

    ' Fire up the DPF fixer to select a file
    ' When finished, reload new file if it was "save as"
    Private Sub mnuDPFfix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDPFfix.Click
        ' The flag is cleared first so a value left from an earlier run cannot trigger a load.
        new_file = False

        Dim frmFixer As New frmFileFixer
        frmFixer.filename = ""


        ' ShowDialog blocks, so new_file and new_filename are read only after the fixer has
        ' closed.
        frmFixer.ShowDialog()

        If new_file = True Then
            open_file = new_filename
            LoadFile(new_filename)
            new_file = False
        End If
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Same as the menu handler, but the fixer starts with the given file name instead of an empty
    ''' one.
    ''' </summary>
    Private Sub fire_up_fixer(ByVal filename As String)

        new_file = False

        Dim frmFixer As New frmFileFixer
        frmFixer.filename = filename


        frmFixer.ShowDialog()

        If new_file = True Then
            open_file = new_filename
            LoadFile(new_filename)
            new_file = False
        End If
        Me.BringToFront()

    End Sub

#End Region


#Region "Image editor"

    ''' <summary>
    ''' Rotates each selected item: "right" turns 90 degrees clockwise and any other value turns
    ''' 270. The picture is saved as a new or existing "(Rotated)" file, and the list item is
    ''' replaced in place.
    ''' </summary>
    Private Sub rotate(ByVal direction As String)

        '''''''''Changes the selected images by rotating them to the right (clockwise) or to the left

        Dim file_type As String
        Dim index As Integer
        Dim item As System.Windows.Forms.ListViewItem
        Dim Image As System.Drawing.Image
        Dim MyStream As System.IO.Stream

        ' With nothing selected there is nothing to do; with more than one item the user must
        ' confirm first.
        If Me.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If Me.ListView1.SelectedItems.Count > 1 Then
            If MsgBoxResult.No = MessageBox.Show("You have selected " & Me.ListView1.SelectedItems.Count.ToString & " images for rotation. Are you sure you want to continue?", "Rotator", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) Then
                Exit Sub
            End If
        End If


        For index = 0 To Me.ListView1.SelectedItems.Count - 1
            item = Me.ListView1.SelectedItems(index)
            Dim int_item As Integer = item.Index
            ti = CType(item.Tag, TagItem)

            file_type = ti.FileName.Substring(1 + ti.FileName.LastIndexOf("."))
            file_type = file_type.ToLower

            Select Case file_type

                ' Only these four types are rotated; any other type shows a message and stops the
                ' loop, leaving later selected items unrotated.
                Case "jpg", "jpeg", "bmp", "tif"
                    Cursor = Cursors.WaitCursor
                    Dim reload As Boolean = False

                    ' frmRotator is a progress window. It is recreated when missing or disposed, and it
                    ' is disposed after each file, so every item gets a fresh one.
                    If Not IsNothing(frmRotator) Then
                        If Not frmRotator.IsDisposed Then
                            Me.AddOwnedForm(frmRotator)
                            frmRotator.Show()

                        Else
                            frmRotator = New frmRotate
                            Me.AddOwnedForm(frmRotator)
                            frmRotator.Show()
                        End If
                    Else
                        frmRotator = New frmRotate
                        Me.AddOwnedForm(frmRotator)
                        frmRotator.Show()
                    End If

                    frmRotator.file_label.Text = "Rotating " & ti.FileName & ". This might take some time!"
                    Me.btnRotate_right.Enabled = False
                    Me.btnRotate_left.Enabled = False
                    Application.DoEvents()

                    ' The file is read through a stream that is closed straight after loading.
                    MyStream = System.IO.File.OpenRead(ti.FolderName & ti.FileName)

                    Image = Image.FromStream(MyStream)
                    MyStream.Close()

                    If direction = "right" Then
                        Image.RotateFlip(RotateFlipType.Rotate90FlipNone)

                    Else
                        Image.RotateFlip(RotateFlipType.Rotate270FlipNone)

                    End If

                    ' The first rotation of "a.jpg" writes to a new file, "(Rotated) a.jpg", and
                    ' leaves the source alone. A path that already contains "Rotated" is deleted
                    ' and written again with the new result.
                    If InStr(ti.FolderName & ti.FileName, "Rotated") = 0 Then
                        ti.FileName = "(Rotated) " & ti.FileName
                    Else
                        File.Delete(ti.FolderName & ti.FileName)
                    End If

                    ' Draw the rotated image in the proper coordinates
                    ' We must draw the image rotated because the internal
                    ' coordinate system also rotates with the image
                    Dim destinationRectangle As New System.Drawing.Rectangle(0, 0, Image.Width, Image.Height)

                    Dim graphicsObject As Graphics
                    graphicsObject = Graphics.FromImage(Image)

                    graphicsObject.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    graphicsObject.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    graphicsObject.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

                    graphicsObject.DrawImage(Image, destinationRectangle, 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel)
                    graphicsObject.Dispose()


                    Image.Save(ti.FolderName & ti.FileName, Imaging.ImageFormat.Jpeg)
                    Image.Dispose()


                    ListView1.BeginUpdate()
                    ' add_file sets ti to the new file's item, so the replaced one is kept for its size.
                    Dim replaced As TagItem = ti
                    ' add_file appends the new file at the end. For an item at index 2 of 5, the
                    ' new item goes to index 5. After the old item is removed it is at index 4,
                    ' and it is then removed and inserted back at index 2.
                    add_file(ti.FolderName & ti.FileName)
                    ListView1.Items.Remove(item)
                    item = ListView1.Items(ListView1.Items.Count - 1)
                    ListView1.Items.Remove(item)
                    ListView1.Items.Insert(int_item, item).EnsureVisible()
                    frmRotator.Dispose()
                    item.Selected = True
                    ListView1.EndUpdate()
                    ProgressBar1.Value = 0
                    ' A rotation always counts as an unsaved change, so the list turns red.
                    list_changed = True
                    background("red")
                    lblCount.Text = Me.ListView1.Items.Count

                    'File rotated, update filesize and add appropriate size to counter
                    If unit_size > 0 Then
                        list_size -= unit_size
                    Else
                        list_size -= replaced.FileSize
                    End If
                    update_size()
                    Cursor = Cursors.Default

                    Me.btnRotate_right.Enabled = True
                    Me.btnRotate_left.Enabled = True
                    If large_on Then frmMagnify.show_file(ti.FolderName & ti.FileName)
                    If reload Then show_dpf()

                Case Else

                    MessageBox.Show("Sorry, can't rotate this type of file: " & file_type, "Rotator", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
            End Select


            ' Focus goes back to the list and pending events run before the next selected item is
            ' handled.
            ListView1.Focus()
            Application.DoEvents()

        Next


    End Sub

    Private Sub btnRotate_right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate_right.Click

        rotate("right")

    End Sub
    Private Sub btnRotate_left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate_left.Click
        rotate("left")

    End Sub

#End Region

    ''' <summary>
    ''' Toggles the check mark and saves the new state as the text "True" or "False".
    ''' </summary>
    Private Sub mnuWMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWMP.Click

        If mnuWMP.Checked Then
            mnuWMP.Checked = False
            ConfigOpt.SetOption("use_WMP", "False")
        Else
            mnuWMP.Checked = True
            ConfigOpt.SetOption("use_WMP", "True")
        End If

    End Sub

    ''' <summary>
    ''' Turning previews off also disables the WMP menu, since that choice only matters when
    ''' previews are shown.
    ''' </summary>
    Private Sub mnuPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreview.Click

        If mnuPreview.Checked = False Then
            mnuPreview.Checked = True
            do_not_preview_mm = True
            ConfigOpt.SetOption("do_not_preview_mm", "True")
            mnuWMP.Enabled = False
        Else
            mnuPreview.Checked = False
            do_not_preview_mm = False
            mnuWMP.Enabled = True
            ConfigOpt.SetOption("do_not_preview_mm", "False")
        End If

    End Sub

#Region "About"

    ''' <summary>
    ''' The about window is modeless and owned by the main form, so it stays above it.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim about_form As New frmAbout


        Me.AddOwnedForm(about_form)
        about_form.Show()

    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Try
            ' The manual is expected in the program folder and is opened with Process.Start; any
            ' failure gives one "Can't find" message.
            Dim pdfFilePath As String = Application.StartupPath & IO.Path.DirectorySeparatorChar & "DPF Manager Manual.pdf"
            System.Diagnostics.Process.Start(pdfFilePath)
        Catch
            MessageBox.Show("Can't find the manual file!", "File problem")
        End Try


    End Sub


#End Region


#Region "Background colour"

    ''' <summary>
    ''' "red" and "green" recolour every item as well as the list, while "yellow" and "blue" change
    ''' only the list's own background. Any other value changes nothing.
    ''' </summary>
    Public Sub background(ByVal colour As String)
        ' set options for tidying the ListView1.
        Dim i As Integer

        Select Case colour
            Case "red"

                For i = 0 To ListView1.Items.Count - 1

                    ListView1.Items(i).BackColor = Color.LightPink
                Next
                ListView1.BackColor = Color.LightPink
            Case "green"

                For i = 0 To ListView1.Items.Count - 1

                    ListView1.Items(i).BackColor = Color.Azure
                Next
                ListView1.BackColor = Color.Azure
            Case "yellow"
                ListView1.BackColor = Color.FromArgb(255, 255, 192)
            Case "blue"
                ListView1.BackColor = Color.LightBlue

        End Select
    End Sub

#End Region

#Region "Open destination"

    ''' <summary>
    ''' Opens the export folder in the shell, or opens the options window when no destination is set
    ''' or the folder no longer exists.
    ''' </summary>
    Private Sub mnuOpenDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenDest.Click
        Dim dst As String = file_destination

        If dst = "" Then
            MessageBox.Show("Please set the destination!", "Can't find the folder!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Dim frmOptions As New Form5
            Me.AddOwnedForm(frmOptions)
            frmOptions.Show()
            Exit Sub

        End If

        Dim fso As Object
        ' FileSystemObject is created late bound, so folderExists is resolved at run time.
        fso = CreateObject("Scripting.FileSystemObject")
        ' Checks if folder exists
        If Not fso.folderExists(dst) Then
            MessageBox.Show("Please set the destination!", "Previous destination disappeared!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Dim frmOptions As New Form5
            Me.AddOwnedForm(frmOptions)
            frmOptions.Show()
            Exit Sub
        End If

        'OK, everything is cool - so open the folder.
        Process.Start(dst)

    End Sub

#End Region

End Class
