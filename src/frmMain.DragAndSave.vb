' Manages the main list of picture and media files as the user reorders, drops, previews and saves
' it. Items move inside the list by drag and drop or by the move-down step; files and folders
' dropped from outside become new items. Each item's Tag holds a TagItem that the tooltip, the
' preview, the slideshow timer and the save routine all read. Edits set list_changed and paint the
' background red, and a save to a real file paints it green and clears list_changed. The list is
' written as a text file: a header line, then one line per item.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Main"

#Region "Form and Main Variables"
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuShow_dpf As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Files saved through Save As are registered here with AddFile.
    ''' </summary>
    Private WithEvents dpf_FileList As FileList

    ''' <summary>
    ''' When this is 4, new items get an empty text label, so only the thumbnail shows.
    ''' </summary>
    Shared thumb_size As Int32
    ''' <summary>
    ''' Set by DragOver from the presence of a file drop and read by DragDrop to choose between
    ''' reordering and adding files; DragDrop clears it after adding files.
    ''' </summary>
    Shared external_drag As Boolean

    Public Shared MyAppDataFolderPath, open_file, current_devicename As String
    Public Shared current_device As Int32
    Public Shared dpf_on As Boolean

#End Region

#Region "Basic Navigation"

#Region "Form Level Actions"

    ''' <summary>
    ''' Moves the selected block one place down, past the item just below the last selected entry.
    ''' With A B C D E and B, C selected, w is 2: B is removed and inserted at 3, giving A C D B E.
    ''' C is then removed and inserted at 3, giving A D B C E. Because w stays fixed while each
    ''' earlier removal shifts the rest up, every insert lands just after the moving block.
    ''' </summary>
    Private Sub down_one()
        Dim w, j, k As Int32
        Dim DraggedItem As ListViewItem
        Dim AllItems(), TempItems() As ListViewItem

        If ListView1.SelectedIndices.Count < 1 Then
            ListView1.Focus()
            Exit Sub
        End If

        ' Nothing can move down when the last selected entry is already the bottom item.
        If ListView1.SelectedIndices(ListView1.SelectedIndices.Count - 1) >= ListView1.Items.Count - 1 Then
            ListView1.Focus()
            Exit Sub
        End If

        ListView1.BeginUpdate()
        ' The selection is copied first, because removing an item drops it from SelectedItems and
        ' would shift the indexes used by the loop.
        ReDim TempItems(ListView1.SelectedItems.Count)
        ReDim AllItems(ListView1.SelectedItems.Count)
        j = ListView1.SelectedItems.Count - 1
        'scan the highest to lowest to maintain the ordering
        For k = 0 To j
            TempItems(k) = ListView1.SelectedItems(k)
        Next
        For k = 0 To j
            AllItems(k) = TempItems(j - k)
        Next
        'From the first selected entry to the last selected entry
        w = TempItems(j).Index  'the last
        For k = 0 To j
            DraggedItem = TempItems(k)
            'move the item below the last selected entry
            ListView1.Items.Remove(DraggedItem)
            ListView1.Items.Insert(w + 1, DraggedItem).EnsureVisible()
            ' Reselects each moved item so repeated calls keep moving the same block.
            DraggedItem.Selected = True
        Next
        ListView1.Focus()
        ListView1.EndUpdate()
        ' Marks the list as unsaved; save_file later turns this back off and paints it green.
        list_changed = True
        background("red")
    End Sub

#End Region

#Region "Drag + Drop"


    'indicate the beginning of a drag by passing the selected items
    'collection to the DoDragDrop function
    Private Sub ListView1_ItemDrag(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        ' Starts an in-list move by handing the selected items collection to DoDragDrop; DragEnter
        ' recognises that collection by its type name.
        ListView1.AllowDrop = True

        ' if not for external ...perform move operation
        ListView1.DoDragDrop(ListView1.SelectedItems, DragDropEffects.Move)
    End Sub

    'Determine whether the move is permissible
    Private Sub ListView1_DragOver(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragOver
        Static Fading As Boolean = False

        ' The flag is recomputed on every DragOver, so DragDrop sees the kind of the drag that is
        ' currently over the list.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'a file drop means external files
            external_drag = True
        Else
            external_drag = False
        End If

        Try
            Dim pt As Point = ListView1.PointToClient(New Point(e.X, e.Y))
            Dim DropTarget As ListViewItem = ListView1.GetItemAt(pt.X, pt.Y)

            'if nothing is selected
            If DropTarget Is Nothing AndAlso external_drag = False Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            'otherwise, make sure the item is visible
            'and indicate the move is permissible
            If external_drag = False Then
                DropTarget.EnsureVisible()
                'highlight the item
                e.Effect = DragDropEffects.Move
                Exit Sub
            End If
        Catch ex As Exception
            e.Effect = DragDropEffects.None
        End Try
    End Sub

    ''' <summary>
    ''' File drops are offered as Copy; otherwise Move is offered only when one of the data formats
    ''' is the ListView selected items collection type, so other drags keep the default effect.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        Dim I As Int32
        'ListView1-->ListView1
        'make sure the data can be retrieved in this format.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            'items dragged within the list are moved
            For I = 0 To e.Data.GetFormats().Length - 1
                If e.Data.GetFormats()(I).Equals( _
                        "System.Windows.Forms.ListView+" & _
                            "SelectedListViewItemCollection") _
                               Then e.Effect = DragDropEffects.Move
            Next I
        End If
    End Sub


    ''' <summary>
    ''' Either reorders the selected items around the target item or turns dropped files into new
    ''' items. Both paths end by updating the count and marking the list unsaved.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop

        Dim screen_pt As New Point(e.X, e.Y)
        Dim client_pt As Point = ListView1.PointToClient(screen_pt)
        Dim DropTarget As ListViewItem = _
                             ListView1.GetItemAt(client_pt.X, client_pt.Y)

        Dim Idx As Int32


        ' An internal drop reinserts a clone of each selected item at a position derived from the
        ' target index, then removes the original.
        If external_drag = False Then
            If DropTarget Is Nothing Then
                Exit Sub
            End If

            Dim DropIndex As Int32 = DropTarget.Index
            Dim TempItems(ListView1.SelectedItems.Count) As ListViewItem

            For Idx = 0 To ListView1.SelectedItems.Count - 1
                TempItems(Idx) = ListView1.SelectedItems(Idx)
            Next
            For Idx = 0 To ListView1.SelectedItems.Count - 1
                Dim si As ListViewItem = TempItems(Idx)
                Dim insertIndex As Int32 = DropIndex

                'if the target index is lower than the current index
                If insertIndex = si.Index Then
                    Exit Sub
                ElseIf si.Index < insertIndex Then
                    ' The clone is inserted before the original is removed, so an item moving down
                    ' needs one extra place. With A B C D and B dropped on D, the clone goes to 4,
                    ' giving A B C D B; removing B leaves A C D B.
                    insertIndex = insertIndex + 1
                Else
                    ' Items moving up are placed after the ones already inserted. With A B C D and
                    ' D dropped on B, the clone goes to 1, giving A D B C D; removing the old D
                    ' leaves A D B C.
                    insertIndex = DropIndex + Idx
                End If

                'Remove the items from the original position
                'and insert at the new position
                Dim newItem As ListViewItem = _
                             CType(si.Clone(), ListViewItem)
                ListView1.Items.Insert(insertIndex, newItem)
                ListView1.Items.Remove(si)
            Next Idx

        Else 'external files are dragged ...
            ' External drop: each path is handled by kind. Folders go to dropped_folder and .dpf
            ' files go to add_images_from_dpf. Other files become new items collected in
            ' new_items, whose slots stay Nothing for anything that is not added.
            Dim Possible_File As String
            Dim Possible_File_type As String
            Dim DroppedFiles() As String = e.Data.GetData _
                                           (DataFormats.FileDrop)
            Dim next_item As ListViewItem
            Dim new_items(DroppedFiles.Length - 1) As ListViewItem
            Dim is_first As Boolean = True
            Dim is_mac As Boolean = False

            For Idx = 0 To DroppedFiles.Length - 1

                Possible_File = DroppedFiles(Idx)
                ' With no "." in the path, LastIndexOf gives -1 and the whole lowercased path
                ' comes back. A folder is told by its existence, since its path may hold a dot,
                ' as with C:\Users\john.doe\Photos.
                Possible_File_type = _
                DroppedFiles(Idx).Substring(Possible_File.LastIndexOf(".") + 1).ToLower 'Possible file type

                If IO.Directory.Exists(Possible_File) Then
                    dropped_folder(DroppedFiles(Idx))
                ElseIf Possible_File_type = "dpf" Then
                    add_images_from_dpf(Possible_File)
                Else
                    Try
                        ' Takes the name after the last directory separator and checks whether it
                        ' begins with "._".
                        If Microsoft.VisualBasic.Left(Possible_File.Substring( _
                            Possible_File.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1).ToLower, 2) = "._" Then is_mac = True Else is_mac = False

                        If check_supported(Possible_File_type) = False Then 'add the current file to the list if it is an image
                            ' if the file is not an image then display a message box
                            MessageBox.Show("Sorry, can't support this type of file: " + DroppedFiles(Idx), "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            ' ti is a shared field, so the tooltip, preview, timer and save code
                            ' also overwrite it.
                            ti = New TagItem(DroppedFiles(Idx))

                            ' Film and sound files get a fixed picture from the startup folder and
                            ' unknown types get question.jpg; only the listed image types are
                            ' thumbnailed from the file itself. For those image types, a positive
                            ' unit_size is added to list_size instead of the file's own size.
                            Select Case Possible_File_type
                                Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                                    CreateThumbNail(Application.StartupPath + IO.Path.DirectorySeparatorChar & "film.jpg")
                                    list_size = list_size + ti.FileSize
                                Case "mp3", "wav"
                                    CreateThumbNail(Application.StartupPath + IO.Path.DirectorySeparatorChar & "music.jpg")
                                    list_size = list_size + ti.FileSize

                                Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                                    ' does not have problems extracting these types
                                    CreateThumbNail(DroppedFiles(Idx))
                                    If unit_size > 0 Then
                                        list_size = list_size + unit_size
                                    Else
                                        list_size = list_size + ti.FileSize
                                    End If
                                Case Else
                                    CreateThumbNail(Application.StartupPath + IO.Path.DirectorySeparatorChar & "question.jpg")
                                    list_size = list_size + ti.FileSize
                            End Select

                            If is_mac = True Then
                                If thumb_size = 4 Then
                                    ' The item's image index is the last image in ImageList1,
                                    ' which is taken to be the thumbnail CreateThumbNail just
                                    ' made.
                                    next_item = New ListViewItem("", ImageList1.Images.Count - 1)
                                Else
                                    next_item = New ListViewItem(ti.FileName, ImageList1.Images.Count - 1)
                                End If
                                next_item.Tag = ti

                                ListView1.Items.Remove(next_item)
                                next_item = ListView1.Items(ListView1.Items.Count)
                                new_items(Idx) = next_item
                            Else    ' if not the mac forks stuff add in normally
                                If thumb_size = 4 Then
                                    next_item = New ListViewItem("", ImageList1.Images.Count - 1)
                                Else
                                    next_item = New ListViewItem(ti.FileName, ImageList1.Images.Count - 1)
                                End If
                                next_item.Tag = ti

                                new_items(Idx) = next_item
                            End If

                        End If
                    Catch ex As Exception
                        ' Any exception while adding a file shows the same message as an
                        ' unsupported type, and the loop goes on with the next path.
                        MessageBox.Show("Sorry, can't support this type of file: " + DroppedFiles(Idx), "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
            Next

            ' insert the new files into the list
            If DropTarget Is Nothing Then
                ' With no target item, the new items are appended in the order they were dropped.
                For Idx = 0 To DroppedFiles.Length - 1
                    If new_items(Idx) IsNot Nothing Then
                        ListView1.Items.Add(new_items(Idx))
                    End If
                Next


            Else
                Dim insertIndex As Int32 = DropTarget.Index
                For Idx = 0 To DroppedFiles.Length - 1
                    If new_items(Idx) IsNot Nothing Then
                        ' The index goes up after each insert, so dropping X and Y onto the item
                        ' at 2 puts X at 2, Y at 3, and the old item at 4.
                        ListView1.Items.Insert(insertIndex, new_items(Idx))
                        insertIndex = insertIndex + 1
                    End If
                Next
            End If

            ' After files are added, the slideshow timer and the save, clear, transfer and export
            ' actions are enabled.
            Timer1.Enabled = True
            ProgressBar1.Value = 0
            btnSave.Enabled = True
            btnClear.Enabled = True
            btnTransferTo.Enabled = True
            mnuClear.Enabled = True
            mnuSave.Enabled = True
            mnuSaveAs.Enabled = True
            mnuExport.Enabled = True
            external_drag = False
            enable_action(True)

        End If

        lblCount.Text = ListView1.Items.Count

        list_changed = True
        background("red")
    End Sub

#End Region

#Region "List Mouse"

    ''' <summary>
    ''' Remembers the item under the mouse so the tooltip is only reset when the pointer moves to a
    ''' different item or off the items.
    ''' </summary>
    Private m_HoveredItem As ListViewItem

    'show the full file name and size of the item under the mouse
    'if there is no item, the tooltip is cleared
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove

        'define a current item that equals the listview1
        'item that is found at the location of X and Y of the mouse
        Dim currentItem As ListViewItem = ListView1.GetItemAt(e.X, e.Y)
        'if the mouse is over a spot where the list is
        'not occupied, the displayed tooltip will be cleared
        If currentItem IsNot m_HoveredItem Then
            m_HoveredItem = currentItem
            'test to see if currentItem has a value
            'if currentItem is nothing, tootip displayed
            'will be empty
            If currentItem Is Nothing Then
                ToolTip1.SetToolTip(Me.ListView1, "")
            Else
                ' The tooltip joins FolderName and FileName directly, so FolderName is expected to
                ' end with a separator; the size is shown as FileSize followed by "kb".
                ti = currentItem.Tag
                ToolTip1.SetToolTip(Me.ListView1, "Full filename= " + _
                                    ti.FolderName + ti.FileName + "" + vbCrLf + _
                                    "Original size = " + ti.FileSize.ToString + "kb")
            End If
        End If
    End Sub

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' The preview opens only while large_on is set; the shared ti is updated either way.
        ti = ListView1.SelectedItems(0).Tag
        If large_on = False Then
            Exit Sub
        Else
            frmMagnify.show_file(ti.FolderName + ti.FileName)
            GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Slideshow step: shows the item at pic_index in frmDpf and then advances the index. Nothing
    ''' happens while the list is empty or dpf_on is off.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed

        If ListView1.Items.Count = 0 Or dpf_on = False Then GoTo done
        ti = ListView1.Items(pic_index).Tag


        ' The interval is reread from frmDpf.speed on every tick, so a speed change applies from the
        ' next picture.
        Timer1.Interval = frmDpf.speed
        If ListView1.Items.Count > 0 Then
            frmDpf.dpfpbox.Image = Nothing
            frmDpf.show_file(ti.FolderName + ti.FileName)
            ' The index wraps to 0 after the last item, so three items show as 0, 1, 2, 0 and so
            ' on.
            pic_index = pic_index + 1
            If pic_index = ListView1.Items.Count Then pic_index = 0
        End If
        ' A collection is forced after each picture swap so the previous image's memory is
        ' reclaimed.
        GC.Collect()
done:
    End Sub

#End Region

#End Region

#Region "Saving and Loading"

#Region "Save and Open"
#Region "Save Section"

    ''' <summary>
    ''' Saves over the current file when one is known, and otherwise asks for a name through Save
    ''' As.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If open_file <> "" Then
            save_file(open_file)
        Else
            Save_dpf_file_as()
        End If
    End Sub

    ''' <summary>
    ''' The slideshow timer is stopped while the dialog is open and restarted on cancel; after a
    ''' save, save_file restarts it.
    ''' </summary>
    Private Sub Save_dpf_file_as()

        If ListView1.Items.Count = 0 Then Exit Sub
        Timer1.Enabled = False


        SaveFileDialog1.Filter = "DPF files (*.dpf)|*.dpf"

        SaveFileDialog1.FileName = open_file

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Timer1.Enabled = True
            Exit Sub
        End If

        If SaveFileDialog1.FileName <> "" Then
            save_file(SaveFileDialog1.FileName)
            dpf_FileList.AddFile(SaveFileDialog1.FileName)
            ' The title takes the name after the last separator of the saved path; open_file
            ' equals that path here because save_file has just set it.
            Me.Text = "DPF Manager - " + open_file.Substring(SaveFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        End If

    End Sub

    Private Sub btndpf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndpf.Click
        show_dpf()
    End Sub

    Private Sub mnuShow_dpf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShow_dpf.Click
        ' Ticking the menu opens the frame view; unticking closes frmDpf.
        If mnuShow_dpf.Checked = False Then
            mnuShow_dpf.Checked = True
            show_dpf()
        Else
            frmDpf.Close()
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Open_dpf_file()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If open_file <> "" Then
            save_file(open_file)
        Else
            Save_dpf_file_as()
        End If
    End Sub

    ''' <summary>
    ''' Writes the list as text with file number 1 in Output mode, which replaces any existing file.
    ''' The first line holds the last item index, the current device number and the device name.
    ''' Each following line holds the full path plus whatever is_bookmark returns for it.
    ''' </summary>
    Private Sub save_file(ByVal save_filename As String)
        If ListView1.Items.Count = 0 Then
            MessageBox.Show("No items in the list!", "Empty List", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Stores Index of selected rows into selected collection
        Dim selected As New Collection

        ' Selected indexes are saved here and reapplied at the end, so the selection looks the
        ' same after saving.
        For Each row As Integer In ListView1.SelectedIndices
            selected.Add(row)
        Next

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        FileOpen(1, save_filename, OpenMode.Output)
        Dim line As String
        Dim cnt, tcnt As Int32
        Dim header As String

        ' cnt is the last index, not the count, so a five-item list writes a header starting with
        ' "4,".
        cnt = ListView1.Items.Count - 1

        header = cnt.ToString & "," & current_device.ToString & "," & current_devicename

        PrintLine(1, header)

        For tcnt = 0 To cnt
            ti = ListView1.Items(tcnt).Tag
            line = ti.FolderName + ti.FileName + is_bookmark(ti.FolderName + ti.FileName)
            PrintLine(1, line)
        Next

        FileClose(1)

        ' Writing the temporary tmp.tmp in the app data folder leaves open_file, the background
        ' and list_changed untouched; only a real save marks the list as saved.
        If save_filename <> MyAppDataFolderPath + IO.Path.DirectorySeparatorChar & "tmp.tmp" Then
            open_file = save_filename
            background("green")
            list_changed = False
        End If

        Timer1.Enabled = True
        ListView1.Focus()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        ListView1.Refresh()

        For Each item As Integer In selected
            ListView1.Items(item).Selected = True
        Next

    End Sub
#End Region
#Region "Open Section"

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Open_dpf_file()
    End Sub

    ''' <summary>
    ''' Loads a .dpf list chosen by the user. Resizing is turned off while LoadFile runs, and any
    ''' load error is shown as a message. The save, clear and transfer actions are enabled only if
    ''' the list ends up with items.
    ''' </summary>
    Private Sub Open_dpf_file()

        OpenFileDialog1.Filter = "*.dpf | *.dpf"

        ' Cancelling returns at once, leaving the title unchanged.
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
        If OpenFileDialog1.FileName <> "" Then
            resize_enable(False)
            Try
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                LoadFile(OpenFileDialog1.FileName)
            Catch ex As Exception
                MessageBox.Show("Sorry, problem loading file!", "File error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            resize_enable(True)
            If ListView1.Items.Count > 0 Then
                Timer1.Enabled = True
                btnSave.Enabled = True
                mnuSave.Enabled = True
                mnuSaveAs.Enabled = True
                btnClear.Enabled = True
                mnuClear.Enabled = True
                btnTransferTo.Enabled = True
            End If
            ProgressBar1.Value = 0
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End If

        ' The title uses open_file as it stands after loading, and says the list is not saved when
        ' open_file is empty.
        If open_file <> "" Then
            Text = "DPF Manager List - " + open_file.Substring(open_file.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Else
            Text = "DPF Manager List - not saved"
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Arrow

    End Sub

#End Region

#End Region


#End Region

#End Region

End Class
