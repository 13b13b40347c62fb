' Handles the Export, Paste and Import menu commands for the working list of photos in ListView1,
' where each item's Tag is a TagItem holding its folder and file name. Export checks the
' destination held in file_destination and refuses to run when any listed file comes from that
' folder, or from any folder beneath it when subfolder deletion is on. It then clears the
' destination if a delete option is set and hands the work to the modal frmExportReport dialog.
' Paste reads file paths from the clipboard and either appends them or inserts them above or below
' the selected thumbnail. Both commands share form-level state such as ti, list_size and
' do_not_delete.
Imports System.Windows.Forms
Imports System.Drawing
Imports System
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExport.Click

        Dim export_form As New frmExportReport
        Dim foundFile As String
        Dim foundDir As String
        Dim clash_count As Integer
        Dim clash As Boolean
        Dim has_content As Boolean
        Dim sub_clash As Boolean
        Dim dest_folder As String
        Dim subfolder As String
        Dim lvi As ListViewItem
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim fso
        strFolderName = file_destination
        ' strFolderName is form-level state. Both failure paths below open Form5 as an owned form
        ' so the user can pick a destination, and they restore the arrow cursor before leaving.
        If strFolderName = "" Then
            MessageBox.Show("Please set the destination!", _
                            "Can't find the folder!", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Stop, _
                             MessageBoxDefaultButton.Button1)

            Me.Cursor = Cursors.Arrow
            Dim frmOptions As New Form5
            Me.AddOwnedForm(frmOptions)
            frmOptions.Show()
            Exit Sub
        End If

        ' FileSystemObject is created late-bound through COM, which is why fso has no declared
        ' type and folderExists is resolved at run time.
        fso = CreateObject("Scripting.FileSystemObject")
        If Not fso.folderExists(strFolderName) Then

            MessageBox.Show(" Please set the destination! ", _
                           "Previous destination disappeared!", _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Stop, _
                           MessageBoxDefaultButton.Button1)


            Me.Cursor = Cursors.Arrow
            Dim frmOptions As New Form5
            Me.AddOwnedForm(frmOptions)
            frmOptions.Show()
            Exit Sub
        End If
        ' Any real file marks the destination as having content. A file counts unless its name
        ' starts with "._" or its extension is db, lnk, ini, ds_store or trashes. Example:
        ' "Thumbs.db" gives "db" and is ignored, while "photo.jpg" sets has_content and ends the
        ' scan. sub_clash is never set True here, so it never blocks a match.
        For Each foundFile In IO.Directory.GetFiles(strFolderName)
            clash = (Strings.Left((foundFile.Substring(foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1).ToLower), 2) <> "._") And _
                      (foundFile <> "") And _
                      ((foundFile.Substring(foundFile.LastIndexOf(".") + 1)).ToLower <> "db") And _
                      ((foundFile.Substring(foundFile.LastIndexOf(".") + 1)).ToLower <> "lnk") And _
                      ((foundFile.Substring(foundFile.LastIndexOf(".") + 1)).ToLower <> "ini") And _
                      ((foundFile.Substring(foundFile.LastIndexOf(".") + 1)).ToLower <> "ds_store") And _
                      ((foundFile.Substring(foundFile.LastIndexOf(".") + 1)).ToLower <> "trashes") And _
                      sub_clash = False
            If clash = True Then
                has_content = True
                Exit For
            End If
            sub_clash = False
        Next
        ' Any subfolder at all also counts as content, whatever it holds.
        For Each foundDir In IO.Directory.GetDirectories(strFolderName)
            has_content = True
        Next
        clash_count = 0
        ' A drive root already ends with its separator.
        dest_folder = strFolderName.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' Both collections are form-level and are rebuilt on every export. Like all VB Collections
        ' they are indexed from 1.
        foldernamelist = New Collection
        clashlist = New Collection

        If frmMain.delete_subfolder = True Then


            foldernamelist.Add(strFolderName)
            For Each subfolder In IO.Directory.GetDirectories(strFolderName)
                foldernamelist.Add(subfolder)
            Next

            Dim add_folder As Boolean

            If foldernamelist.Count > 0 Then
                ' Each pass walks every listed folder and appends child folders not yet in the
                ' list, so deeper levels are reached over later passes. The passes repeat while
                ' add_folder is left True when a pass ends.
                Do
                    add_folder = False

                    For a = 1 To foldernamelist.Count
                        For Each subfolder In IO.Directory.GetDirectories(foldernamelist(a))
                            For b = 1 To foldernamelist.Count
                                ' A folder is appended only when it matches none of the names
                                ' already listed.
                                If foldernamelist(b) = subfolder Then
                                    add_folder = False
                                    Exit For
                                Else
                                    add_folder = True
                                End If
                            Next
                            If add_folder = True Then
                                foldernamelist.Add(subfolder)
                            End If
                        Next

                    Next
                Loop While add_folder
            End If

            For j = 0 To Me.ListView1.Items.Count - 1
                lvi = Me.ListView1.Items(j)

                ti = CType(lvi.Tag, TagItem)
                clash = False
                For r = 1 To foldernamelist.Count
                    ' Listed folder names end in a separator, so one is appended before the exact
                    ' string comparison; a drive root has it already.
                    If CStr(foldernamelist(r)).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar = ti.FolderName Then
                        clash = True
                        ' Index 1 is always the destination itself, because it was added first, so
                        ' do_not_delete marks a listed file that sits directly in the destination.
                        If r = 1 Then frmMain.do_not_delete = True
                    End If
                Next
                If clash = True Then
                    clashlist.Add((ti.FolderName))
                    clash_count += 1

                End If
            Next
        Else
            ' Without subfolder deletion, only the destination folder itself is compared, and
            ' do_not_delete is reset before the check.
            frmMain.do_not_delete = False

            For j = 0 To Me.ListView1.Items.Count - 1
                lvi = Me.ListView1.Items(j)
                ti = CType(lvi.Tag, TagItem)

                If dest_folder = ti.FolderName Then ' compares the destination folder with the folder of the listed file.
                    clashlist.Add((ti.FolderName))
                    clash_count += 1
                    frmMain.do_not_delete = True
                End If
            Next

        End If
        ' A single clash stops the export before anything is cleared or exported.
        If clash_count > 0 Then
            MessageBox.Show("       Caution! " & clash_count.ToString & " of the files in the list are from the Destination folder!" & vbCrLf & _
                                "                                    Export will now be cancelled" & vbCrLf & vbCrLf & _
                                "Change Destination folder in Menu > Destination > Options and try again.", _
                            "Source and destination warning!", _
                             MessageBoxButtons.OK)
            '+++++++++++++
            ' This will block the export
            ' You wont be allowed to use a source folder as a destination to prevent files being moved twice in export 
            '+++++++++++++
            Me.ProgressBar1.Value = 0
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        ' Clearing needs real content in the destination, one of the delete options and something
        ' in the list to export.
        If has_content = True And Me.ListView1.Items.Count > 0 Then
            If (delete_subfolder = True Or delete_files = True) Then
                clear_destination()
            End If
        End If

        ' clear_destination runs only when the list has items, so this exit never follows a
        ' clearing.
        If Me.ListView1.Items.Count = 0 Then
            MessageBox.Show("No files in the list to export!", _
                           "Check file list!", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Stop, _
                            MessageBoxDefaultButton.Button1)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        ' The progress bar is sized to the item count before the dialog runs and is reset to 0
        ' once it closes.
        Me.ProgressBar1.Maximum = Me.ListView1.Items.Count

        ' ShowDialog blocks until the export dialog closes, so BringToFront and Dispose run only
        ' afterwards.
        export_form.ShowDialog()
        export_form.BringToFront()
        export_form.Dispose()
        Me.ProgressBar1.Value = 0
        Me.Cursor = Cursors.Arrow

    End Sub


    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        '++++++++++++++++++++++
        ' Paste images from Clipboard
        '++++++++++++++++++++++
        Dim strFileDropList As System.Collections.Specialized.StringCollection
        Dim fname As String
        Dim ext As String
        Dim cnt As Integer
        Dim offset As Integer
        Dim pasted_file As Object
        Dim item As ListViewItem
        Dim lvi As ListViewItem
        Dim pasted_files As Collection

        Dim following_items As Collection

        Dim result As MsgBoxResult
        Dim selected_tag As TagItem

        Dim strStream As Stream
        Dim img As System.Drawing.Image

        ' Nothing happens unless the clipboard holds a file list. Other clipboard content, such as
        ' a bitmap, is ignored.
        strFileDropList = Clipboard.GetFileDropList()
        cnt = 0
        pasted_files = New Collection
        following_items = New Collection
        If Clipboard.ContainsFileDropList() Then
            ' The file is appended when the list is empty or nothing is selected. The extension is
            ' the text after the last dot, lowercased, so "C:\Pics\A.JPG" gives "jpg". Files
            ' ending in dpf are expanded through add_images_from_dpf.
            If Me.ListView1.Items.Count = 0 Or _
                Me.ListView1.SelectedItems.Count = 0 Then
                cnt = Me.ListView1.Items.Count
                For Each fname In strFileDropList
                    ext = fname.Substring(fname.LastIndexOf(".") + 1).ToLower
                    Select Case ext
                        Case "jpg", "jpeg", "bmp", _
                            "gif", "tif", "ico", "wmf"
                            add_file(fname) ' an existing single file
                        Case "dpf"
                            'An existing dpf file
                            add_images_from_dpf(fname)
                        Case Else
                            ' other file types
                            ' No action
                    End Select
                Next
            Else
                Dim strMsg() = {"Above", "Below", "Cancel"}
                CustomMessageBox.CustomMsgBox(strMsg)
                ' The DialogResult is compared with MsgBoxResult values. The two agree for Yes, No
                ' and Cancel. Closing a YesNoCancel box from its title bar also returns Cancel.
                result = MessageBox.Show("You can now Paste photo(s) from Clipboard into working list." & vbCrLf & _
                                "They will appear relative to selected thumbnail.", _
                                  "Add photos from Clipboard", _
                                  MessageBoxButtons.YesNoCancel, _
                                  MessageBoxIcon.Question, _
                                  MessageBoxDefaultButton.Button1)

                ' offset is counted from the selected index: 0 inserts above it, 1 below it.
                If result = MsgBoxResult.Yes Then offset = 0
                If result = MsgBoxResult.No Then offset = 1
                ' Cancel leaves before BeginUpdate, so no matching EndUpdate is needed.
                If result = MsgBoxResult.Cancel Then

                    Exit Sub
                    ' Do nothing and exit
                Else
                    Me.ListView1.BeginUpdate()
                    '++++++++++++++++++++++++++++++
                    ' Action when copied files inserted
                    '+++++++++++++++++++++++++++++++
                    ' result = MsgBoxResult( Yes = above; No = below; Cancel = exit.)
                    cnt = Me.ListView1.Items.Count

                    ' SelectedItems(0) is the first selected item. With several selected, only it
                    ' sets the insert position.
                    lvi = Me.ListView1.SelectedItems(0)
                    selected_tag = CType(lvi.Tag, TagItem)



                    Dim insert_index As Integer
                    ' Example: selected index 3 and Below give insert_index = 4, so the new files
                    ' take positions 4 onward.
                    insert_index = Me.ListView1.SelectedItems(0).Index + offset


                    ' Exit For ends the scan at the first non-image path. Any images after it are
                    ' not pasted, and dpf files are not accepted in this branch.
                    For Each fname In strFileDropList

                        ext = fname.Substring(fname.LastIndexOf(".") + 1).ToLower
                        Select Case ext
                            Case "jpg", "jpeg", "bmp", _
                                "gif", "tif", "ico", "wmf"
                            Case Else
                                ' other file types end the list
                                Exit For

                        End Select


                        pasted_files.Add(fname)

                    Next

                    ' The items from insert_index onward are lifted out so that whatever add_file
                    ' adds lands at insert_index. Example: with 10 items, selected index 3 and
                    ' Above, items 3 to 9 are removed. Two pasted files then take 3 and 4, and the
                    ' seven removed items return at 5 to 11.
                    For n = insert_index To Me.ListView1.Items.Count - 1
                        following_items.Add(Me.ListView1.Items.Item(n))
                    Next

                    For Each item In following_items
                        Me.ListView1.Items.Remove(item)

                    Next
                    For Each pasted_file In pasted_files

                        add_file(pasted_file)

                    Next


                    ' The Collection keeps the order items were added in, so the lifted items
                    ' return in their original order.
                    For Each item In following_items
                        Me.ListView1.Items.Add(item)

                    Next

                    ' The selected item's file may have been moved or deleted since it was listed.
                    If File.Exists(selected_tag.FolderName & selected_tag.FileName) Then
                        strStream = File.OpenRead(selected_tag.FolderName & selected_tag.FileName)
                        img = Image.FromStream(strStream)
                        img.Dispose()
                        strStream.Close()
                    End If
                    lblCount.Text = CStr(Me.ListView1.Items.Count)

                    ' list_size is reduced by unit_size when that is positive, otherwise by the
                    ' selected file's size. update_size then works from the new total.
                    If unit_size > 0 Then
                        list_size = list_size - unit_size
                    Else
                        list_size = list_size - selected_tag.FileSize
                    End If
                    update_size()

                    Me.ListView1.Focus()
                    Me.ListView1.EndUpdate()
                    Application.DoEvents()

                End If
            End If
            ' cnt is the count taken before anything was added: before appending in the first
            ' branch, and after the dialog in the second. A changed count turns on the clear, save
            ' and transfer controls and marks the list as changed. When nothing was added, only
            ' the cursor is reset.
            If Not cnt = Me.ListView1.Items.Count Then
                ti = CType(Me.ListView1.Items(0).Tag, TagItem)

                lblCount.Text = CStr(Me.ListView1.Items.Count)
                Timer1.Enabled = True

                mnuClear.Enabled = True
                btnClear.Enabled = True
                btnSave.Enabled = True
                btnTransferTo.Enabled = True
                ProgressBar1.Value = 0
                list_changed = True
                background("red")
                enable_action(True)
                Me.ListView1.Cursor = Cursors.SizeAll

            Else
                Me.ListView1.Cursor = Cursors.Arrow
            End If
        End If
    End Sub

    Private Sub mnuImportFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportFile.Click
        'import one file at a time into list
        ImportTheFiles()
    End Sub


    Private Sub mnuImportFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportFolder.Click
        'import all files in folder (and subfolders if wanted) into list
        ImportTheFolder()
    End Sub


    Private Sub ListView1_SearchForVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.SearchForVirtualItemEventArgs)
    End Sub
End Class
