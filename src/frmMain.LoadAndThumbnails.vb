' Loads a picture list file into ListView1, either replacing the current list or adding to it, and
' manages thumbnails and the magnifier and frame preview windows. A list file starts with a header
' line "count,device number,device name" (or "count,device number,width,height" in the old
' layout), then holds one picture path per line, with a trailing "*" marking a bookmark. LoadFile
' and add_images_from_dpf both parse this layout, pass each picture that exists to add_file, count
' the missing ones, offer the fixer or options dialog, and re-enable the controls that clear_list
' disables. The thumbnail menus set thumb_size and resize ImageList1, then rebuild through
' reload_thumbs, while CreateThumbNail and resizeImage draw each thumbnail. Form fields such as
' open_file, list_changed, large_on, dpf_on, success and bookmarks carry state between these
' handlers.
Imports System.IO
Imports AxWMPLib

Partial Public Class frmMain
    Inherits Form


    ''' <summary>
    ''' Opens a list file as the current list. If items are already shown and new_file is False, the
    ''' user chooses to append or replace; if new_file is True the list is replaced without asking.
    ''' After parsing, the title, the problem dialogs, the button states and the bookmarks window
    ''' are brought up to date. The background colour records the outcome: green after a plain open,
    ''' red after appending or when items had problems.
    ''' </summary>
    Public Sub LoadFile(ByVal filename As String)


        Dim s, picfile As String
        Dim cnt, devnum, I As Integer

        ' The tmp.tmp file in the app data folder marks a thumbnail redraw. It is kept out of
        ' dpf_FileList, and when the list is empty open_file is not set from it, so the redraw
        ' reloads the same items without making tmp.tmp look like the user's file.
        If filename = MyAppDataFolderPath & IO.Path.DirectorySeparatorChar & "tmp.tmp" Then
            Me.Text = "DPF Manager - Redrawing thumbnails"
        Else
            dpf_FileList.AddFile(filename)
            open_file = filename
            Me.Text = "DPF Manager - Loading File(s)"
        End If
        ' Bookmarks are cleared with the list they belong to: not when the user then chooses to
        ' add to the current list.
        If ListView1.Items.Count = 0 Or new_file = True Then Me.bookmarks.Clear()
        If ListView1.Items.Count > 0 Then ' we have an existing list
            If new_file = False Then 'load file(s) into current list
                Dim response As MsgBoxResult = MessageBox.Show("Add to the current list?", "What do you want to do?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                If response = Windows.Forms.DialogResult.No Then
                    ' clear_list blanks open_file and list_changed, so both are set again after it
                    ' for the new file.
                    Call clear_list()
                    Me.bookmarks.Clear()
                    ' Disposed, not closed, so bookmarks_visible is kept and the new window is shown below.
                    frmBkMks.Dispose()
                    frmBkMks = New frmBookmarks
                    image_to_show = 0
                    list_changed = False
                    open_file = filename
                    Call background("green")
                Else ' show first newly added image
                    ' Count is read before any new item is added, so it is the index of the first
                    ' appended item. With 5 items already shown it is 5, the sixth item.
                    image_to_show = Me.ListView1.Items.Count
                    list_changed = True
                    Call background("red")
                End If
            Else ' clear current list and load dpf file
                ' The bookmarks were already cleared above because new_file is True. Only the list
                ' itself is reset here.
                Me.clear_list()
                open_file = filename
                image_to_show = 0
                list_changed = False
                Call background("green")
            End If
        Else  'no existing list
            ' With an empty list, a redraw leaves open_file and the background as they were.
            If filename <> MyAppDataFolderPath & IO.Path.DirectorySeparatorChar & "tmp.tmp" Then
                open_file = filename
                Call background("green")
            End If
        End If

        ' Both loaders use file number 1, so it must be closed before another FileOpen on number
        ' 1: Finally closes it even when a malformed line throws.
        FileOpen(1, filename, OpenMode.Input)
        Try

            ' Header example: "12,3,Frame" gives cnt 12, devnum 3 and s "Frame". In the old
            ' layout, "12,3,800,600" leaves s as "800,600". If s differs from current_devicename,
            ' the comma at index 3 selects the width and height branch, with 800 and 600.
            s = LineInput(1)

            cnt = Integer.Parse(Strings.Left(s, s.IndexOf(",")))

            s = s.Substring(s.IndexOf(",") + 1)

            devnum = Integer.Parse(Strings.Left(s, s.IndexOf(",")))

            s = s.Substring(s.IndexOf(",") + 1)

            If s <> current_devicename Then

                ' A device name without a comma has IndexOf -1, so the user is asked whether to
                ' switch to that device. Only a "Yes" calls load_new_device.
                If s.IndexOf(",") > 0 Then
                    exp_width = Integer.Parse(Strings.Left(s, s.IndexOf(",")))
                    s = s.Substring(s.IndexOf(",") + 1)

                    exp_height = Integer.Parse(s)
                    MessageBox.Show("This file was saved with an old version of DPF Manager." & vbCrLf _
                                    & "The picture size was " & exp_width.ToString & " x " & exp_height.ToString & vbCrLf _
                                    & "Please use Destinations|Options to select an appropriate device.", "Old file version")
                    Call background("red")

                Else
                    Dim response As MsgBoxResult = MessageBox.Show("This file was saved with the " & s & " type device." & vbCrLf _
                                    & "The current device is " & current_devicename & "." & vbCrLf _
                                    & "Do you wish to change the current device to " & s & "?", "Different device names detected", MessageBoxButtons.YesNo)
                    If response = Windows.Forms.DialogResult.Yes Then
                        Call load_new_device(devnum, s)
                    End If
                End If
            End If
            ' btnOpen stays disabled once a list is loaded. clear_list is what enables it again.
            btnOpen.Enabled = False
            ' The bar's range comes from the count in the header, plus one. The bar is set back to
            ' 0 after loading.
            ProgressBar1.Maximum = (cnt + 1)
            ' The counters are reset for each load, so the dialogs below report only this file.
            ' Only missing_file_count is incremented in this loop.
            missing_file_count = 0
            unsupported_file_count = 0

            Do While EOF(1) <> True
                picfile = LineInput(1)

                ' The last character is dropped because the asterisk is taken to be at the end of
                ' the line: "C:\pics\a.jpg*" becomes "C:\pics\a.jpg". A bookmark is recorded
                ' before the existence check, so a missing picture can still be bookmarked.
                If picfile.Contains("*") Then
                    picfile = Strings.Left(picfile, picfile.Length - 1)
                    bookmarks.Add(picfile)
                End If

                If File.Exists(picfile) Then
                    ' ti is a form-level field. It is set to a TagItem for this picture before
                    ' add_file runs.
                    ti = New TagItem(picfile)

                    add_file(picfile)

                Else
                    missing_file_count += 1
                End If
                ' While thumbnails are being rebuilt, the count label is not changed for each
                ' item. It is set once after the loop.
                If changing_thumbnails = False Then Me.lblCount.Text = ListView1.Items.Count
            Loop

        Finally
            FileClose(1)
        End Try


        ' Only the part after the last separator is shown: "C:\lists\holiday.dpf" gives "DPF
        ' Manager - holiday.dpf". After a redraw with no saved list, open_file is "" and the title
        ' says the list is not saved.
        If open_file <> "" Then
            Me.Text = "DPF Manager - " & open_file.Substring(open_file.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Else
            Me.Text = "DPF Manager - List not saved"
        End If
        ' The three branches cover missing only, missing and unsupported, and unsupported only.
        ' When both counts are zero, no dialog is shown and success keeps its earlier value.
        If missing_file_count > 0 And unsupported_file_count = 0 Then

            Dim response As MsgBoxResult = MessageBox.Show("There are " & missing_file_count.ToString & " missing files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then
                Call fire_up_fixer(filename)
            End If
            success = True

            Call background("red")
        ElseIf missing_file_count > 0 And unsupported_file_count > 0 Then

            Dim response As MsgBoxResult = MessageBox.Show("There are " & missing_file_count.ToString & " missing  and " & unsupported_file_count.ToString & " unsupported files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then
                Call fire_up_fixer(filename)
            End If
            success = True

            Call background("red")

        ElseIf unsupported_file_count > 0 And missing_file_count = 0 Then
            Dim response As MsgBoxResult = MessageBox.Show("There are " & unsupported_file_count.ToString & " unsupported files, do you want to change the supported file types?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then
                Dim frmOptions As New Form5
                frmOptions.Show()
            End If
            success = True

            Call background("red")
        End If

        lblCount.Text = ListView1.Items.Count
        ' Actions are enabled only when at least one picture was found. The save, clear and
        ' transfer controls are enabled either way.
        If ListView1.Items.Count > 0 Then Call enable_action(True)
        Timer1.Enabled = True
        btnSave.Enabled = True
        mnuSave.Enabled = True
        mnuSaveAs.Enabled = True
        mnuExport.Enabled = True
        btnClear.Enabled = True
        mnuClear.Enabled = True
        btnTransferTo.Enabled = True
        ProgressBar1.Value = 0
        ListView1.Cursor = Cursors.SizeAll

        ' An existing bookmarks window is reused. A window that is Nothing or disposed is created
        ' again. Each bookmark is then added by index, 1 through Count.
        If bookmarks_visible = True Then
            If IsNothing(frmBkMks) = False Then
                If frmBkMks.IsDisposed = False Then
                    frmBkMks.WindowState = FormWindowState.Normal
                    frmBkMks.BringToFront()
                    frmBkMks.Show()
                Else
                    frmBkMks = New frmBookmarks
                    frmBkMks.Show()
                End If
            Else
                frmBkMks = New frmBookmarks
                frmBkMks.Show()
            End If
            For I = 1 To bookmarks.Count
                frmBkMks.add(bookmarks(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends the pictures from a list file to the current list without asking. It uses the same
    ''' header parsing and line loop as LoadFile, but leaves open_file, the title, btnOpen and the
    ''' clearing of bookmarks alone. had_list and file_found then choose the final background
    ''' colour, and external_drag is reset to False.
    ''' </summary>
    Private Sub add_images_from_dpf(ByVal filename As String)
        Dim s, picfile As String
        Dim cnt, devnum As Integer
        Dim file_found, had_list As Boolean

        file_found = False
        had_list = False

        ' This is read before any item is added, so it tells whether a list was shown before this
        ' call.
        If ListView1.Items.Count > 0 Then had_list = True 'we already have a dpf file loaded


        FileOpen(1, filename, OpenMode.Input)
        Try

            s = LineInput(1)

            cnt = Integer.Parse(Strings.Left(s, s.IndexOf(",")))

            s = s.Substring(s.IndexOf(",") + 1)

            devnum = Integer.Parse(Strings.Left(s, s.IndexOf(",")))

            s = s.Substring(s.IndexOf(",") + 1)

            ' Same device check as in LoadFile: the old layout gives a notice, a different name
            ' gives the offer to switch device.
            If s <> current_devicename Then

                If s.IndexOf(",") > 0 Then

                    exp_width = Integer.Parse(Strings.Left(s, s.IndexOf(",")))
                    s = s.Substring(s.IndexOf(",") + 1)

                    exp_height = Integer.Parse(s)
                    MessageBox.Show("This file was saved with an old version of DPF Manager." & vbCrLf _
                                    & "The picture size was " & exp_width.ToString & " x " & exp_height.ToString & vbCrLf _
                                    & "Please use Destinations|Options to select an appropriate device.", "Old file version")
                    Call background("red")

                Else
                    Dim response As MsgBoxResult = MessageBox.Show("This file was saved with the " & s & " type device." & vbCrLf _
                                    & "The current device is " & current_devicename & "." & vbCrLf _
                                    & "Do you wish to change the current device to " & s & "?", "Different device names detected", MessageBoxButtons.YesNo)
                    If response = Windows.Forms.DialogResult.Yes Then
                        Call load_new_device(devnum, s)
                    End If
                End If
            End If

            ProgressBar1.Maximum = (cnt + 1)
            missing_file_count = 0
            unsupported_file_count = 0

            Do While EOF(1) <> True
                picfile = LineInput(1)

                ' Bookmark handling matches LoadFile. The trailing asterisk is removed and the
                ' path is recorded even if the file is missing.
                If picfile.Contains("*") Then
                    picfile = Strings.Left(picfile, picfile.Length - 1)
                    bookmarks.Add(picfile)
                End If

                If File.Exists(picfile) Then
                    ti = New TagItem(picfile)

                    add_file(picfile)

                    ' Set when at least one picture from this file reached add_file.
                    file_found = True

                Else
                    missing_file_count += 1
                End If
                If changing_thumbnails = False Then Me.lblCount.Text = ListView1.Items.Count
            Loop

        Finally
            FileClose(1)
        End Try

        If missing_file_count > 0 And unsupported_file_count = 0 Then
            Dim response As MsgBoxResult = MessageBox.Show("There are " & missing_file_count.ToString & " missing files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then Call fire_up_fixer(filename)
            success = True

            Call background("red")

        ElseIf missing_file_count > 0 And unsupported_file_count > 0 Then

            Dim response As MsgBoxResult = MessageBox.Show("There are " & missing_file_count.ToString & " missing  and " & unsupported_file_count.ToString & " unsupported files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then Call fire_up_fixer(filename)
            success = True

            Call background("red")
 
        ElseIf unsupported_file_count > 0 And missing_file_count = 0 Then
            Dim response As MsgBoxResult = MessageBox.Show("There are " & unsupported_file_count.ToString & " unsupported files, do you want to change the supported file types?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then
                Dim frmOptions As New Form5
                frmOptions.Show()
            End If
            success = True

            Call background("red")
        End If
        ' Colour choice: with success True, red if a list existed before and green if it did not.
        ' With success False, red only if a picture was added, otherwise the colour is unchanged.
        ' success is set True in the problem branches here and in LoadFile, and is not set False
        ' in this method, so a True from an earlier call also takes the first branch.
        If success = True Then
            If had_list = True Then
                Call background("red")
            Else
                Call background("green")
            End If
        Else
            If file_found = True Then Call background("red")

        End If

        Timer1.Enabled = True
        btnSave.Enabled = True
        btnClear.Enabled = True
        btnTransferTo.Enabled = True
        mnuClear.Enabled = True
        mnuSave.Enabled = True
        mnuSaveAs.Enabled = True
        ' external_drag is reset to False at the end of every append.
        external_drag = False
        ProgressBar1.Value = 0
        lblCount.Text = ListView1.Items.Count
        If ListView1.Items.Count > 0 Then Call enable_action(True)
        ListView1.Cursor = Cursors.SizeAll

    End Sub

    ''' <summary>
    ''' Handles a file chosen from dpf_FileList. A file that no longer exists is removed from that
    ''' list and reported, and the current list is left untouched.
    ''' </summary>
    Private Sub dpf_filelist_OpenFile(ByVal filename As System.String) Handles dpf_FileList.OpenFile

        If File.Exists(filename) Then
            ' open_file is set before LoadFile runs. Its prompt to add to the current list depends
            ' on new_file, not on this value.
            open_file = filename

            Call LoadFile(filename)
        Else
            dpf_FileList.RemoveFile(filename)
            MessageBox.Show(filename & " isn't there anymore!", "File trouble", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    ''' Clears the list and the bookmarks after confirmation. The focus goes back to the main form,
    ''' which the new bookmarks window may have taken.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim response As MsgBoxResult = MessageBox.Show("Clear everything in the list?", "Are you sure?!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        If response = Windows.Forms.DialogResult.Yes Then
            clear_list()
            bookmarks.Clear()
            ' The old bookmarks window is replaced, so the new window starts empty. It is disposed,
            ' not closed, which would clear bookmarks_visible; the new one is shown only if bookmarks
            ' are visible.
            frmBkMks.Dispose()
            frmBkMks = New frmBookmarks
            If bookmarks_visible = True Then frmBkMks.Show()
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Puts ListView1 back in its empty state. Clear removes the columns as well as the items, so
    ''' the single headerless column is added again with a width 22 pixels less than the control:
    ''' 400 becomes 378. The background, count, size label and actions are reset only when no
    ''' thumbnail rebuild is running, so a rebuild keeps them. Blanking open_file and setting
    ''' list_changed to False means exit_check will not offer to save an empty list.
    ''' </summary>
    Private Sub clear_list()
        Me.ListView1.Clear()

        ListView1.View = View.Details
        ListView1.Columns.Add("Picture Filename", ListView1.Size.Width - 22, HorizontalAlignment.Center)
        ListView1.HeaderStyle = ColumnHeaderStyle.None
        ListView1.SmallImageList = ImageList1
        ListView1.AllowDrop = True
        If changing_thumbnails = False Then
            Call background("yellow")
            Me.lblCount.Text = "No"
            Me.lblSize.Text = Nothing
            Call enable_action(False)
        End If
        Timer1.Enabled = False
        ' pic_index and list_size are reset with Nothing, which gives each field its type's
        ' default value.
        pic_index = Nothing
        list_size = Nothing

        ' Preview images are blanked only for the windows that the flags mark as open.
        If large_on = True Then frmMagnifier.pbox.Image = Nothing
        If dpf_on = True Then frmDpf.dpfpbox.Image = Nothing

        btnSave.Enabled = False
        btnClear.Enabled = False
        btnOpen.Enabled = True
        mnuClear.Enabled = False
        mnuSave.Enabled = False
        mnuSaveAs.Enabled = False
        mnuExport.Enabled = False
        btnTransferTo.Enabled = False
        Me.Text = "DPF Manager"
        open_file = ""
        list_changed = False
    End Sub

    Private Sub btnMagnify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMagnify.Click
        Call toggle_preview()
    End Sub

    ''' <summary>
    ''' Checking the item goes through toggle_preview. Unchecking closes the magnifier directly and
    ''' clears large_on without going through toggle_preview.
    ''' </summary>
    Private Sub mnuShow_magnifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShow_magnifier.Click
        If mnuShow_magnifier.Checked = False Then
            mnuShow_magnifier.Checked = True
            Call toggle_preview()
        Else
            large_on = False
            mnuShow_magnifier.Checked = False
            frmMagnify.Close()
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the magnifier. When it is shown, an existing window is reused and a missing
    ''' or disposed one is created again. Then the selected picture is shown, or else the first item
    ''' is shown and selected. The path passed on is FolderName &amp; FileName with no separator
    ''' added between them.
    ''' </summary>
    Private Sub toggle_preview()
        If large_on = False Then 'if preview NOT active
            If IsNothing(frmMagnify) = False Then
                If frmMagnify.IsDisposed = False Then
                    frmMagnify.Show()
                Else
                    frmMagnify = New frmMagnifier
                    frmMagnify.Show()
                End If
            Else
                frmMagnify = New frmMagnifier
                frmMagnify.Show()
            End If

            large_on = True
            ' If the list is empty, the magnifier opens with no picture.
            If ListView1.SelectedItems.Count > 0 Then 'if there are items AND one of them is highlighted
                ti = ListView1.SelectedItems.Item(0).Tag
                frmMagnify.show_file(ti.FolderName & ti.FileName)
            Else 'if there isnt one highlighted (default first launched from 2, or)
                If ListView1.Items.Count <> 0 Then
                    ti = ListView1.Items.Item(0).Tag
                    frmMagnify.show_file(ti.FolderName & ti.FileName)
                    ListView1.Items(0).Selected = True
                End If
            End If
        Else ' if preview active turn it off
            ' Turning the preview off disposes frmMagnify, so the next toggle creates a new window.
            frmMagnify.Dispose()
            large_on = False
        End If
        Me.ListView1.Focus()
    End Sub

    ''' <summary>
    ''' Like toggle_preview, but it only ever turns the magnifier on. It shows the selected picture
    ''' and does not select a default item.
    ''' </summary>
    Private Sub show_preview()

        If large_on = False Then 'if preview NOT active
            If IsNothing(frmMagnify) = False Then
                If frmMagnify.IsDisposed = False Then
                    frmMagnify.Show()
                Else
                    frmMagnify = New frmMagnifier
                    frmMagnify.Show()
                End If
            Else
                frmMagnify = New frmMagnifier
                frmMagnify.Show()
            End If
            large_on = True
        End If
        If ListView1.SelectedItems.Count > 0 Then ' if there are items AND one of them is highlighted
            ti = ListView1.SelectedItems.Item(0).Tag
            frmMagnify.show_file(ti.FolderName & ti.FileName)
        End If
        Me.ListView1.Focus()
    End Sub

    ''' <summary>
    ''' Toggles the frame preview. When it is off and frmDpf is paused, it only unpauses and closes
    ''' that window and returns, so dpf_on stays False. Otherwise an existing window is shown or a
    ''' new one is created, and dpf_on is set. After switching on with items present, pic_index
    ''' becomes the selected index or 0.
    ''' </summary>
    Private Sub show_dpf()
        If dpf_on = False Then
            If IsNothing(frmDpf) = False Then
                If frmDpf.paused = True Then
                    frmDpf.paused = False
                    frmDpf.Close()
                    Exit Sub
                Else
                    If frmDpf.IsDisposed = False Then
                        frmDpf.Show()
                    Else
                        frmDpf = New frmDPFPreview
                        frmDpf.Show()
                    End If
                End If
            Else
                frmDpf = New frmDPFPreview
                frmDpf.Show()
            End If
            dpf_on = True

        Else
            frmDpf.Close()
            dpf_on = False
        End If
        If dpf_on = True And ListView1.Items.Count > 0 Then
            If ListView1.SelectedItems.Count > 0 Then
                pic_index = ListView1.SelectedItems.Item(0).Index
            Else
                pic_index = 0
            End If
        End If
        ListView1.Focus()
    End Sub

    ''' <summary>
    ''' Saves the main window's position and height, the preview flags, thumb_size and the window
    ''' positions through ConfigOpt, then stores ConfigOpt and My.Settings. exit_check runs last, so
    ''' the settings are saved whether or not the user saves the list.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ConfigOpt.SetOption("main_frm_x", Me.Location.X.ToString)
        ConfigOpt.SetOption("main_frm_y", Me.Location.Y.ToString)
        ConfigOpt.SetOption("main_frm_height", Me.Height.ToString)
        ConfigOpt.SetOption("large_on", large_on.ToString)
        ConfigOpt.SetOption("dpf_on", dpf_on.ToString)
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        If large_on = True Then
            ' The magnifier's process is killed only if it exists and has not exited, and the
            ' field is then set to Nothing.
            If frmMagnifier.myprocess Is Nothing Then
            Else
                If frmMagnifier.myprocess.HasExited = False Then
                    frmMagnifier.myprocess.Kill()
                    frmMagnifier.myprocess.Close()
                    frmMagnifier.myprocess = Nothing
                End If
            End If
            ' The magnifier's size and position are saved only when it is on, because frmMagnify
            ' may be disposed otherwise.
            ConfigOpt.SetOption("frm_magnify_height", frmMagnify.Size.Height.ToString)
            ConfigOpt.SetOption("frm_magnify_width", frmMagnify.Size.Width.ToString)
            ConfigOpt.SetOption("frm_magnify_x", frmMagnify.Location.X.ToString)
            ConfigOpt.SetOption("frm_magnify_y", frmMagnify.Location.Y.ToString)
        End If
        ' frmDpf must exist here, because its location is read whether or not the frame preview is
        ' on.
        ConfigOpt.SetOption("frm_dpf_x", frmDpf.Location.X.ToString)
        ConfigOpt.SetOption("frm_dpf_y", frmDpf.Location.Y.ToString)
        ConfigOpt.Store()
        My.Settings.Save()
        Call exit_check()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSetDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetDest.Click
        Dim frmOptions As New Form5
        frmOptions.ShowDialog()
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Call Save_dpf_file_as()

    End Sub

    ''' <summary>
    ''' Asks to save only when list_changed is True. A list with no file name goes through Save As,
    ''' and "No" discards the changes.
    ''' </summary>
    Private Sub exit_check()

        If list_changed = True Then
            Dim response As MsgBoxResult = MessageBox.Show("Save changes?", "Check save", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If response = Windows.Forms.DialogResult.Yes Then
                If open_file <> "" Then
                    Call save_file(open_file)
                Else
                    Call Save_dpf_file_as()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike btnClear_Click, this clears only the list; the bookmarks and the bookmarks window are
    ''' left as they are.
    ''' </summary>
    Private Sub mnuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        Dim response As MsgBoxResult = MessageBox.Show("Clear everything in the list?", "Are you sure?!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        If response = Windows.Forms.DialogResult.Yes Then
            clear_list()
        End If

    End Sub
    ''' <summary>
    ''' Appends one thumbnail to ImageList1 for each call, so image indexes follow the order of the
    ''' calls. With thumb_size 0, nothing is added. The extension is the text after the last dot, in
    ''' lower case: "Photo.JPG" gives "jpg". A name without a dot yields the whole name and takes
    ''' Case Else. Types that are not listed get question.jpg from the startup folder as their
    ''' picture.
    ''' </summary>
    Private Sub CreateThumbNail(ByVal filename As String)
        Dim extension As String
        If thumb_size = 0 Then Exit Sub
        extension = filename.Substring(filename.LastIndexOf(".") + 1).ToLower
        Select Case extension

            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                If thumb_size > 0 Then ImageList1.Images.Add(resizeImage(filename))
            Case Else
                If thumb_size > 0 Then ImageList1.Images.Add(resizeImage(Application.StartupPath & IO.Path.DirectorySeparatorChar & "question.jpg"))

        End Select

    End Sub

    ''' <summary>
    ''' Fits a picture inside the thumb_size box (27x18, 54x36, 108x72 or 216x144, all 3:2) without
    ''' changing its aspect ratio, then centres it on a transparent canvas of the full box size.
    ''' Example for size 2 (54x36): a 4000x3000 picture has ratio 1.33, which is below 1.5, so its
    ''' height is 36, its width is 4000*36/3000 = 48 and the x offset is (54-48)/2 = 3. A 3000x1000
    ''' picture has ratio 3, so its width is 54, its height is 18 and the y offset is 9.
    ''' </summary>
    Private Function resizeImage(ByVal strFullFilename As String) As Image
        'Load image from file strFullFilename
        Dim ImageMain As System.Drawing.Image = _
            System.Drawing.Image.FromFile(strFullFilename)
        Dim bmpCopy As Bitmap
        Dim bmpNew As Bitmap
        Dim originalWidth As Integer = ImageMain.Width
        Dim originalHeight As Integer = ImageMain.Height
        Dim myGraphic As Graphics
        Dim newWidth, newHeight As Integer
        ' Maintain proper aspect ratio for resized image
        Dim aspectRatio As Double = originalWidth / originalHeight
        Select Case thumb_size
            Case 1
                newWidth = 27
                newHeight = 18
            Case 2
                newWidth = 54
                newHeight = 36
            Case 3
                newWidth = 108
                newHeight = 72
            Case 4
                newWidth = 216
                newHeight = 144
        End Select
        Dim bmpSize As Double = newWidth / newHeight

        Dim bmpWidth As Integer
        Dim bmpHeight As Integer
        Dim bmpXOffset As Integer
        Dim bmpYOffset As Integer


        ' A picture narrower than the box's ratio is limited by its height and centred across the
        ' width. A wider one is limited by its width and centred vertically. The Double results
        ' are rounded when they are assigned to the Integer sizes.
        If aspectRatio < bmpSize Then
            bmpHeight = newHeight
            bmpWidth = originalWidth * newHeight / originalHeight
            bmpXOffset = (newWidth - bmpWidth) / 2
            bmpYOffset = 0

        Else
            bmpWidth = newWidth
            bmpHeight = originalHeight * newWidth / originalWidth
            bmpYOffset = (newHeight - bmpHeight) / 2
            bmpXOffset = 0

        End If

        Dim rProjected As New Rectangle(0, 0, bmpWidth, bmpHeight)


        ' The scaled copy is exactly the fitted size, so drawing it into bmpNew at the offset
        ' leaves transparent bands on the two uncovered sides.
        bmpCopy = New Bitmap(bmpWidth, bmpHeight)

        bmpNew = New Bitmap(newWidth, newHeight)
        myGraphic = Graphics.FromImage(bmpCopy)
        myGraphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        myGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        myGraphic.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        myGraphic.DrawImage(ImageMain, rProjected, 0, 0, originalWidth, originalHeight, GraphicsUnit.Pixel)
        ' The source is released here, so the picture file is no longer locked.
        myGraphic.Dispose()
        ImageMain.Dispose()
        myGraphic = Graphics.FromImage(bmpNew)
        ' Clearing to transparent means the bands around a letterboxed picture take on the list's
        ' background instead of a solid colour.
        myGraphic.Clear(Color.Transparent)
        myGraphic.DrawImage(bmpCopy, bmpXOffset, bmpYOffset)
        myGraphic.Dispose()
        bmpCopy.Dispose()
        Return bmpNew
    End Function

    Private Function Thumbnailabort() As Boolean

    End Function

    ''' <summary>
    ''' Turns thumbnails off. thumb_size 0 makes CreateThumbNail add nothing, and ImageList1 shrinks
    ''' to 1x1. The choice is stored in ConfigOpt. With items present, reload_thumbs rebuilds the
    ''' list; otherwise clear_list resets the empty view.
    ''' </summary>
    Private Sub mnuNoThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNoThumbs.Click
        Dim current As Integer
        current = ListView1.Items.Count

        mnuNoThumbs.Checked = True
        mnuthmbsmall.Checked = False
        mnuthmbmed.Checked = False
        mnuthmblge.Checked = False
        mnuthmbxlge.Checked = False
        thumb_size = 0
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        ImageList1.Dispose()
        ImageList1.ImageSize = New System.Drawing.Size(1, 1)


        If current > 0 Then
            Call reload_thumbs()
        Else
            clear_list()
        End If

    End Sub

    ''' <summary>
    ''' Small thumbnails: the 27x18 image size matches the size-1 box in resizeImage. Since an
    ''' ImageList uses one size for all of its images, the size is set before reload_thumbs adds
    ''' them again.
    ''' </summary>
    Private Sub mnuthmbsmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuthmbsmall.Click
        Dim current As Integer
        current = ListView1.Items.Count
        mnuNoThumbs.Checked = False
        mnuthmbsmall.Checked = True
        mnuthmbmed.Checked = False
        mnuthmblge.Checked = False
        mnuthmbxlge.Checked = False
        thumb_size = 1
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        ImageList1.Dispose()
        ImageList1.ImageSize = New System.Drawing.Size(27, 18)

        If current > 0 Then
            Call reload_thumbs()
        Else
            clear_list()
        End If

    End Sub

    ''' <summary>
    ''' Medium thumbnails: the 54x36 image size matches the size-2 box in resizeImage. The rest
    ''' follows the small-size handler.
    ''' </summary>
    Private Sub mnuthmbmed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuthmbmed.Click
        Dim current As Integer
        current = ListView1.Items.Count
        mnuNoThumbs.Checked = False
        mnuthmbsmall.Checked = False
        mnuthmbmed.Checked = True
        mnuthmblge.Checked = False
        mnuthmbxlge.Checked = False
        thumb_size = 2
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        ImageList1.Dispose()
        ImageList1.ImageSize = New System.Drawing.Size(54, 36)

        If current > 0 Then
            Call reload_thumbs()
        Else
            clear_list()
        End If

    End Sub


    ''' <summary>
    ''' Large thumbnails: the 108x72 image size matches the size-3 box in resizeImage. The rest
    ''' follows the small-size handler.
    ''' </summary>
    Private Sub mnuthmblge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuthmblge.Click
        Dim current As Integer
        current = ListView1.Items.Count
        mnuNoThumbs.Checked = False
        mnuthmbsmall.Checked = False
        mnuthmbmed.Checked = False
        mnuthmblge.Checked = True
        mnuthmbxlge.Checked = False
        thumb_size = 3
        ConfigOpt.SetOption("thumbsize", thumb_size.ToString)
        ImageList1.Dispose()
        ImageList1.ImageSize = New System.Drawing.Size(108, 72)
        If current > 0 Then
            Call reload_thumbs()
        Else
            clear_list()
        End If

    End Sub

End Class
