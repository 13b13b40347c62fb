' Clears the device destination folder, resets window layout, loads a saved device profile, opens
' list items in other programs, and manages bookmarks and list font size for the main form.
' Clearing copies the configured destination into strFolderName and checks that the folder exists.
' check_clashes then decides which subfolders go into the shared foldernamelist before the modal
' Form11 dialog is shown. Bookmarks are held twice: full paths in the bookmarks Collection and
' entries in the frmBkMks window. add_bookmark writes to both, and toggle_bookmark refills the
' window from the collection when it opens it. Many methods use the shared field ti as scratch, so
' after any of them it holds the last TagItem they read.
Imports System.IO
Imports WMPLib
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that its bookmark event reaches frmBkMks_bookmark. It may be Nothing
    ''' or disposed, so the code that opens it checks both before reusing it.
    ''' </summary>
    Dim WithEvents frmBkMks As frmBookmarks 'form to hold bookmarked files
    Friend WithEvents btnBookMarks As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddBookmark As System.Windows.Forms.Button
    ''' <summary>
    ''' Set only by a right-click that lands on an item. A right-click on empty background keeps the
    ''' earlier item, and the three Open menu handlers act on this item rather than on the current
    ''' selection.
    ''' </summary>
    Private Shared selected_lvi As ListViewItem 'keep track of which item is right-clicked
    Public Shared exp_width, exp_height As Integer 'size of expanded magnify window
    Public Shared use_batch As Boolean 'destination folders used as batches?
    Public Shared batch_size As Integer 'number of files in a batch
    Public Shared use_borders As Boolean 'use border when printing
    Public Shared use_system_date As Boolean 'use date from system time stamp
    ''' <summary>
    ''' Point sizes that the three font menu handlers apply to lv1 and store in
    ''' My.Settings.font_size.
    ''' </summary>
    Private Const small As Single = 8.25 'if change these, must also change Options.vb
    Private Const medium As Single = 10
    Private Const large As Single = 12
    ''' <summary>
    ''' add_bookmark, frmBkMks_bookmark and the font handlers work through lv1 rather than
    ''' ListView1, so it must refer to the list before they run.
    ''' </summary>
    Public Shared lv1 As ListView 'for DPFPreview to access files on listview1
    Public Shared filterstring As String

    ''' <summary>
    ''' A 1-based VB Collection of full paths built as FolderName &amp; FileName; is_bookmark and
    ''' remove_bookmark search it by exact string comparison, one entry at a time.
    ''' </summary>
    Public bookmarks As Collection 'list of filenames bookmarked
    Public font_size As Single
    ''' <summary>
    ''' Kept between calls so that the same delete dialog is reused until it has been disposed.
    ''' </summary>
    Private Shared frmDelete As Form11
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents mnuSmallFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMediumFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLargeFont As System.Windows.Forms.MenuItem
    Private Shared frmDpf As frmDPFPreview
    ''' <summary>
    ''' toggle_bookmark picks show or close from this flag alone, not from the window's own state,
    ''' so the flag must be kept in step whenever frmBkMks is shown or closed.
    ''' </summary>
    Public Shared bookmarks_visible As Boolean 'bookmark form visible?

    ''' <summary>
    ''' Requires strFolderName to name an existing folder, which mnuClearDest_Click checks first. If
    ''' the folder has neither files nor subfolders, nothing happens and no dialog is shown.
    ''' </summary>
    Private Sub clear_destination()
        'check if any files or subfolders in destination
        'if more than empty folder and delete files or delete subfolder set then need to delete
        Dim proceed As Boolean = False
        ' A fresh collection on each call, so folders gathered by an earlier clear never carry
        ' over.
        foldernamelist = New Collection
        ' And is not short-circuiting, so both directory listings are read even when the first one
        ' is non-empty.
        If Directory.GetFiles(strFolderName).Length = 0 And Directory.GetDirectories(strFolderName).Length = 0 Then
        Else
            ' When only delete_files is set, foldernamelist stays empty but the dialog below is
            ' still shown.
            If delete_subfolder = True Then
                'see if folders need to be deleted
                Dim subfolders() As String = Directory.GetDirectories(strFolderName)
                Dim subfolder As String
                ' Only immediate subfolders are considered here. If a listed item has FolderName
                ' "C:\Dest\B1\", check_clashes returns True for "C:\Dest\B1" and that folder is
                ' left out.
                For Each subfolder In subfolders
                    If check_clashes(subfolder) = False Then 'don't add if not for code if it is!
                        foldernamelist.Add(subfolder)
                    End If
                Next subfolder
                'repeat until all possible sub-folders on expanded path
                If foldernamelist.Count > 0 Then
                    ' The list is widened level by level. Each pass looks for the children of
                    ' every collected folder, and the Do repeats while a pass leaves proceed True.
                    ' proceed is decided afresh for each child, so a folder a listed file still
                    ' targets is never added on a sibling's account.
                    Do
                        Dim i As Integer
                        proceed = False
                        ' The upper bound of a For loop is evaluated once, so folders added during
                        ' this pass are searched for children only on the next pass of the Do.
                        For i = 1 To foldernamelist.Count
                            Dim subfolders2() As String = Directory.GetDirectories(foldernamelist.Item(i))
                            Dim subfolder2 As String
                            For Each subfolder2 In subfolders2
                                Dim j As Integer
                                ' The candidate is compared with each collected entry in turn. A
                                ' match sets proceed False and stops the comparison, and each
                                ' earlier non-match sets proceed from check_clashes. For example,
                                ' with {A, A\x} collected, child A\x fails against A, then matches
                                ' entry 2, so proceed ends False and A\x is not added again.
                                For j = 1 To foldernamelist.Count
                                    If foldernamelist.Item(j) = subfolder2 Then
                                        proceed = False
                                        Exit For
                                    End If
                                    proceed = Not check_clashes(subfolder2)
                                Next
                                ' Loop Until reads proceed as the last child examined in the pass
                                ' left it.
                                If proceed = True Then
                                    foldernamelist.Add(subfolder2)
                                End If
                            Next subfolder2
                        Next 'i
                    Loop Until proceed = False
                End If
            End If
            ' Form11 is reused while it is undisposed and replaced after disposal, because a
            ' disposed form cannot be shown again. ShowDialog blocks here until the dialog closes,
            ' and foldernamelist is already filled before it opens.
            If Not IsNothing(frmDelete) Then 'create empty form for dialog
                If frmDelete.IsDisposed = False Then
                    Me.AddOwnedForm(frmDelete)
                    frmDelete.ShowDialog()
                    frmDelete.BringToFront()
                Else
                    frmDelete = New Form11
                    Me.AddOwnedForm(frmDelete)
                    frmDelete.ShowDialog()
                End If
            Else
                frmDelete = New Form11
                Me.AddOwnedForm(frmDelete)
                frmDelete.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies file_destination into the shared strFolderName that clear_destination and
    ''' check_clashes work from.
    ''' </summary>
    Private Sub mnuClearDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearDest.Click
        'deletes subfolders and files in folder
        'check if destination has been set
        strFolderName = file_destination
        ' With no destination set, the options form Form5 is opened without waiting and the clear
        ' is abandoned.
        If strFolderName = "" Then
            MessageBox.Show("Please set the destination!", "Can't find the folder!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Cursor = Cursors.Arrow
            Dim frmOptions As New Form5
            Me.AddOwnedForm(frmOptions)
            frmOptions.Show()
            Exit Sub
        Else
            'check it exists
            Dim fso = CreateObject("Scripting.FileSystemObject")
            ' Scripting.FileSystemObject is created through late binding, so folderExists is
            ' resolved at run time through COM.
            If Not fso.folderExists(strFolderName) Then
                MessageBox.Show(" Please set the destination! ", "Previous destination disappeared!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Me.Cursor = Cursors.Arrow
                Dim frmOptions As New Form5
                Me.AddOwnedForm(frmOptions)
                frmOptions.Show()
                Exit Sub
            End If
        End If
        ' Or evaluates both flags, and either one is enough to start the clear.
        If delete_subfolder = True Or delete_files = True Then
            clear_destination()
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any listed file lies in this folder or in a folder below it, which deleting
    ''' it would remove too. As a side effect it leaves the shared field ti on the last item it
    ''' examined.
    ''' </summary>
    Function check_clashes(ByVal foldername As String) As Boolean
        'determine if there are files in listbox that are moving there
        'prior to deleting and renaming files therein
        'NB space must be joined to Expanded Path filename prior to deletion
        Dim i As Integer
        ' Scans every list item for each folder it is asked about, so clear_destination's cost
        ' grows with list size times folder count.
        For i = 0 To ListView1.Items.Count - 1
            Dim lvi As ListViewItem
            lvi = ListView1.Items(i)
            ' Each item's Tag must hold a TagItem, or CType throws InvalidCastException.
            ti = CType(lvi.Tag, TagItem)
            ' ti.FolderName carries a trailing backslash and GetDirectories paths do not. For
            ' example, "C:\Dest\B1" is compared as "C:\Dest\B1\", which "C:\Dest\B1\x\" starts with too.
            If ti.FolderName.StartsWith(foldername & IO.Path.DirectorySeparatorChar, StringComparison.Ordinal) Then
                Return True
            End If
        Next
        Return False 'OK to delete folder prior to copying files into it
    End Function

    Private Sub mnuResetLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetLayout.Click
        reset_layout()
        Return
    End Sub

    ''' <summary>
    ''' Writes default positions and sizes both to ConfigOpt and to the live windows, so the layout
    ''' also applies the next time they are read. The main form is handled first, then the
    ''' magnifier, the DPF preview and the bookmarks window.
    ''' </summary>
    Private Sub reset_layout()


        ConfigOpt.SetOption("main_frm_x", 5) 'reset so can follow up for next use
        ConfigOpt.SetOption("main_frm_y", 5)
        ConfigOpt.SetOption("main_frm_height", 650)
        Me.Location = New Point(5, 5)
        Me.Height = 650
        ConfigOpt.SetOption("magnify_used_before", "yes")
        ConfigOpt.SetOption("frm_magnify_x", 415)
        ConfigOpt.SetOption("frm_magnify_y", 5)
        ConfigOpt.SetOption("frm_magnify_height", 380)
        ConfigOpt.SetOption("frm_magnify_width", 510)
        ' Reuse-or-recreate pattern: an undisposed magnifier is shown again, and a missing or
        ' disposed one is replaced by a new frmMagnifier.
        If Not IsNothing(frmMagnify) Then
            If frmMagnify.IsDisposed = False Then
                Me.AddOwnedForm(frmMagnify)
                frmMagnify.Show()
            Else
                frmMagnify = New frmMagnifier
                Me.AddOwnedForm(frmMagnify)
                frmMagnify.Show()
            End If
        Else
            frmMagnify = New frmMagnifier
            Me.AddOwnedForm(frmMagnify)
            frmMagnify.Show()
        End If
        ' Position and size are applied after Show, so they hold for a reused window as well as a
        ' new one.
        frmMagnify.Location = New Point(415, 5)
        frmMagnify.Size = New Size(510, 380)
        large_on = True
        ' The magnifier shows the selected item, or else the first item, which is also selected.
        ' With an empty list the magnifier's content is left unchanged.
        If ListView1.SelectedItems.Count > 0 Then
            ti = CType(ListView1.SelectedItems(0).Tag, TagItem)
            frmMagnify.show_file(ti.FolderName & ti.FileName)
        ElseIf ListView1.Items.Count <> 0 Then
            ti = CType(ListView1.Items(0).Tag, TagItem)
            frmMagnify.show_file(ti.FolderName & ti.FileName)
            ListView1.Items(0).Selected = True
        End If
        ListView1.Focus()
        ' These preview coordinates are stored before the paused check, so they are saved even
        ' when the method leaves early below.
        ConfigOpt.SetOption("frm_dpf_x", 415) 'reset so can follow up for next use
        ConfigOpt.SetOption("frm_dpf_y", 382)
        If Not IsNothing(frmDpf) Then
            ' When the preview is paused it is unpaused and closed, and the method returns. The
            ' preview placement, the bookmarks window and the do_not_show reset are then skipped.
            If frmDpf.paused = True Then
                frmDpf.paused = False
                'prevent formatchange event being invoked
                frmDpf.Close()
                Exit Sub
            End If
            If frmDpf.IsDisposed = False Then
                Me.AddOwnedForm(frmDpf)
                frmDpf.Show()
            Else
                frmDpf = New frmDPFPreview
                Me.AddOwnedForm(frmDpf)
                frmDpf.Show()
            End If
        Else
            frmDpf = New frmDPFPreview
            Me.AddOwnedForm(frmDpf)
            frmDpf.Show()
        End If
        frmDpf.Location = New Point(415, 382)
        dpf_on = True
        ' Unlike the other windows, the bookmarks window is not added as an owned form, and here
        ' it is not refilled from the bookmarks collection as toggle_bookmark does.
        If Not IsNothing(frmBkMks) Then
            If frmBkMks.IsDisposed = False Then
                frmBkMks.Show()
                bookmarks_visible = True
            Else
                frmBkMks = New frmBookmarks
                frmBkMks.Show()
                bookmarks_visible = True
            End If
        Else
            frmBkMks = New frmBookmarks
            frmBkMks.Show()
            bookmarks_visible = True
        End If
        ' Stored as the string "False", matching how this file writes every ConfigOpt value.
        ConfigOpt.SetOption("do_not_show", "False")
        ListView1.Focus()

    End Sub


    Private Sub btnResetView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetView.Click
        reset_layout()
    End Sub

    Private Sub mnuLoading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Parses every saved device into a new Form5's devices array, checks that device_id and
    ''' devicename still agree, and then copies that device into ConfigOpt and the shared fields.
    ''' Each entry holds 16 fields, each ended by "%", in this order: name, exp_size, width, height,
    ''' use_borders, use_system_date, use_batches, batch_size, file_extensions, filterstring,
    ''' checkstring, delete_subfolder, delete_files, dest_size_index, dest_size, unit_size.
    ''' </summary>
    Private Sub load_new_device(ByVal device_id As Integer, ByVal devicename As String)
        'reload the device configuration from Option.cfg
        'called either when device changed, or if options form is active
        Dim Options_string As String
        Dim no_of_devices As Integer
        Dim index As Integer
        ' The device count comes from "no_devices", falling back to 9. A non-numeric value makes
        ' Integer.Parse throw.
        If ConfigOpt.GetOption("no_devices") <> "" Then
            no_of_devices = Integer.Parse(ConfigOpt.GetOption("no_devices"))
        Else
            no_of_devices = 9 'default
        End If
        ' The Form5 is used only to hold its devices array and is not shown here. A count larger
        ' than that array makes the indexing below throw.
        Dim frmOptions As New Form5
        For index = 0 To no_of_devices - 1
            ' Each step takes the text before the first "%" as a field, then drops the field and
            ' its delimiter. For example, "A%3%..." gives name "A" and leaves "3%...". A missing
            ' "%" makes IndexOf return -1, which Strings.Left rejects.
            Options_string = ConfigOpt.GetOption("device" & index)
            'load parameters for Options_string
            frmOptions.devices(index).name = Strings.Left(Options_string, Options_string.IndexOf("%"))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1) 'move to next segment
            frmOptions.devices(index).exp_size = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).width = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).height = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).use_borders = CBool(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).use_system_date = CBool(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).use_batches = CBool(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).batch_size = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).file_extensions = Strings.Left(Options_string, Options_string.IndexOf("%"))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).filterstring = Strings.Left(Options_string, Options_string.IndexOf("%"))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).checkstring = Strings.Left(Options_string, Options_string.IndexOf("%"))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).delete_subfolder = CBool(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).delete_files = CBool(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).dest_size_index = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).dest_size = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
            Options_string = Options_string.Substring(Options_string.IndexOf("%") + 1)
            frmOptions.devices(index).unit_size = Integer.Parse(Strings.Left(Options_string, Options_string.IndexOf("%")))
        Next index
        ' After the loop, index equals no_of_devices, one past the last device parsed.
        If device_id < index Then
            If Not frmOptions.devices(device_id).name = devicename Then
                MessageBox.Show("Saved device no longer matches current device", "Device name error")
                Exit Sub
            End If
        Else
            MessageBox.Show("Saved device no longer matches current device", "Device name error")
            device_id = 0
            Exit Sub
        End If
        ' Booleans are saved through CStr or ToString, both giving "True" or "False". exp_size,
        ' checkstring and dest_size_index go to the configuration only, not to fields here.
        ConfigOpt.SetOption("exp_size", frmOptions.devices(device_id).exp_size.ToString)
        ConfigOpt.SetOption("exp_width", frmOptions.devices(device_id).width.ToString)
        ConfigOpt.SetOption("exp_height", frmOptions.devices(device_id).height.ToString)
        ConfigOpt.SetOption("use_borders", CStr(frmOptions.devices(device_id).use_borders))
        ConfigOpt.SetOption("use_batch", frmOptions.devices(device_id).use_batches.ToString)
        ConfigOpt.SetOption("batch_size", frmOptions.devices(device_id).batch_size.ToString)
        ConfigOpt.SetOption("filterstring", frmOptions.devices(device_id).filterstring)
        ConfigOpt.SetOption("file_extensions", frmOptions.devices(device_id).file_extensions)
        ConfigOpt.SetOption("checkstring", frmOptions.devices(device_id).checkstring)
        ConfigOpt.SetOption("delete_subfolder", CStr(frmOptions.devices(device_id).delete_subfolder))
        ConfigOpt.SetOption("delete_files", CStr(frmOptions.devices(device_id).delete_files))
        ConfigOpt.SetOption("dest_size_index", frmOptions.devices(device_id).dest_size_index.ToString)
        ConfigOpt.SetOption("dest_size", frmOptions.devices(device_id).dest_size.ToString)
        ConfigOpt.SetOption("unit_size", frmOptions.devices(device_id).unit_size.ToString)
        ConfigOpt.SetOption("use_system_date", frmOptions.devices(device_id).use_system_date.ToString)
        'conventional variables used by frmMain
        exp_width = frmOptions.devices(device_id).width
        exp_height = frmOptions.devices(device_id).height
        use_borders = frmOptions.devices(device_id).use_borders 'border on smaller prints?
        use_batch = frmOptions.devices(device_id).use_batches
        batch_size = frmOptions.devices(device_id).batch_size
        filterstring = frmOptions.devices(device_id).filterstring
        file_extensions = frmOptions.devices(device_id).file_extensions
        delete_subfolder = frmOptions.devices(device_id).delete_subfolder
        delete_files = frmOptions.devices(device_id).delete_files
        dest_size = frmOptions.devices(device_id).dest_size
        unit_size = frmOptions.devices(device_id).unit_size
        use_system_date = frmOptions.devices(device_id).use_system_date

        ' The current device is recorded only after all its settings have been copied.
        ConfigOpt.SetOption("current_device", device_id.ToString)
        ConfigOpt.SetOption("current_devicename", devicename)
        current_device = device_id
        current_devicename = devicename
        'now ready to process currently selected files
    End Sub

    ''' <summary>
    ''' A right-click records the item under the pointer for the context menu. A left-click on an
    ''' empty list sets a blue background and a hand cursor.
    ''' </summary>
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        'store clicked item for later use of context menu (unless on background)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim lvi As ListViewItem = ListView1.GetItemAt(e.X, e.Y)
            If Not lvi Is Nothing Then
                selected_lvi = lvi
            End If
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If ListView1.Items.Count = 0 Then
                background("blue")
                ListView1.Cursor = Cursors.Hand
            End If
        End If
    End Sub

    Private Sub mnuOpenForEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenForEdit.Click
        'open in paint or other appropriate program - depends on file association
        'process list by default opens in in Win Photos on dedicated screen
        If Not selected_lvi Is Nothing Then
            Try
                ti = CType(selected_lvi.Tag, TagItem)
                ' The path here uses selected_lvi.Text as the file name, where the other handlers
                ' use ti.FileName. Any failure is reported as a missing file association.
                Process.Start(ti.FolderName & selected_lvi.Text)
            Catch ex As Exception
                MessageBox.Show("No association set up for this type of file", "Application not found")
            End Try
        End If
        Return
    End Sub

    Private Sub mnuOpenForMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenForMove.Click
        'open expanded window with file selected (allows file to be moved)
        If Not selected_lvi Is Nothing Then
            Try
                ti = CType(selected_lvi.Tag, TagItem)
                Dim file As String = ti.FolderName & ti.FileName
                MsgBox(file)
                ' The path is wrapped in quotes so that Explorer reads a path with spaces as one
                ' argument to /select. Any exception is swallowed.
                Shell("explorer /select,""" & file & """", AppWinStyle.NormalFocus)
            Catch ex As Exception
                'can't find program - otherwise do nothing
            End Try
        End If
        Return
    End Sub

    Private Sub mnuOpenWith_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenWith.Click
        If Not selected_lvi Is Nothing Then
            Try
                ti = CType(selected_lvi.Tag, TagItem)
                ' Passes this form's window handle and the item's full path. Errors from the call
                ' are caught and ignored.
                OpenWithDialog(Me.Handle, 0, ti.FolderName & ti.FileName, 0)
            Catch ex As Exception
            End Try

        End If
        Return
    End Sub

    Private Sub btnBookMarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBookMarks.Click
        toggle_bookmark()
    End Sub

    ''' <summary>
    ''' When the window is hidden it is restored or recreated, and every entry of bookmarks is then
    ''' added to it. The button always ends Checked, whatever the earlier branches set. When the
    ''' window is visible it is closed, which requires frmBkMks to be non-Nothing while the flag is
    ''' True.
    ''' </summary>
    Private Sub toggle_bookmark()
        If bookmarks_visible = False Then
            If Not IsNothing(frmBkMks) Then
                If frmBkMks.IsDisposed = False Then
                    frmBkMks.WindowState = FormWindowState.Normal
                    frmBkMks.BringToFront()
                    frmBkMks.Show()
                    btnBookMarks.CheckState = CheckState.Unchecked
                Else
                    frmBkMks = New frmBookmarks
                    frmBkMks.Show()
                    btnBookMarks.CheckState = CheckState.Unchecked
                End If
            Else
                frmBkMks = New frmBookmarks
                frmBkMks.Show()
            End If
            btnBookMarks.CheckState = CheckState.Checked
            bookmarks_visible = True
            Dim i As Integer
            For i = 1 To bookmarks.Count
                frmBkMks.add(CStr(bookmarks.Item(i)))
            Next
        Else
            frmBkMks.Close()
            bookmarks_visible = False
            ListView1.Focus()
        End If
    End Sub

    Private Sub mnuAddBkmk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddBkmk.Click
        add_bookmark()
    End Sub

    Private Sub btnAddBookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBookmark.Click
        add_bookmark()
    End Sub

    ''' <summary>
    ''' Calls frmBkMks directly, so the bookmarks window must exist. The duplicate check asks the
    ''' window, not the collection. Every path that is added also sets list_changed and the red
    ''' background.
    ''' </summary>
    Private Sub add_bookmark()
        'adds selected file to bookmarks form
        If lv1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim lvi As ListViewItem
        Dim i As Integer
        'if multiple windows open then will need to find way of identifying which
        'one to add file to
        'check if already in bookmarks - if so, don't add again
        For i = 0 To lv1.SelectedItems.Count - 1
            lvi = lv1.SelectedItems(i)
            ti = CType(lvi.Tag, TagItem)
            If frmBkMks.bookmark_exists(ti.FolderName & ti.FileName) = False Then
                frmBkMks.add(ti.FolderName & ti.FileName)
                bookmarks.Add(ti.FolderName & ti.FileName)
                list_changed = True
                background("red")
            End If
        Next i
        lv1.Focus()
    End Sub

    ''' <summary>
    ''' item ends as the index of the last match, or 0 when there is none, which the range test then
    ''' rejects. For example, from {"a","b","a"} removing "a" removes only entry 3. list_changed and
    ''' the red background are set even when nothing was removed.
    ''' </summary>
    Public Sub remove_bookmark(ByVal filename As String)
        Dim i, item As Integer
        For i = 1 To bookmarks.Count
            If bookmarks.Item(i) = filename Then
                item = i
            End If
        Next i
        If item > 0 And item <= bookmarks.Count Then
            bookmarks.Remove(item)
        End If
        list_changed = True
        background("red")
    End Sub


    ''' <summary>
    ''' The selection is cleared first, so at most one item ends selected: the first whose
    ''' TagItem.FileName equals file exactly. With no match the list is left with nothing selected.
    ''' </summary>
    Private Sub frmBkMks_bookmark(ByVal file As String) Handles frmBkMks.bookmark
        'a file in bookmarks has been clicked - find it in Listview1 and enlarge (only if visible)
        lv1.SelectedItems.Clear()
        Dim i As Integer
        For i = 0 To lv1.Items.Count - 1
            Dim lvi As ListViewItem
            lvi = lv1.Items.Item(i)
            ti = CType(lvi.Tag, TagItem)
            If ti.FileName = file Then
                lv1.Items.Item(i).Selected = True
                lvi.EnsureVisible()
                Exit For
            End If
        Next
        Me.BringToFront()
        lv1.Focus()
    End Sub

    ''' <summary>
    ''' Returns "*" for a path in bookmarks and "" otherwise, stopping at the first exact match.
    ''' </summary>
    Private Function is_bookmark(ByVal filename As String) As String
        Dim found As Boolean = False
        Dim i As Integer
        Dim bookmark_flag As String = "" 'if it is not in bookmarks, then string is empty
        For i = 1 To bookmarks.Count
            If bookmarks.Item(i) = filename Then
                found = True
                Exit For
            End If
        Next i
        If found = True Then
            bookmark_flag = "*"
        End If
        Return bookmark_flag
    End Function

    ''' <summary>
    ''' Each font handler builds a new Font in the current family at a fixed size, stores that size
    ''' in My.Settings and in font_size, and checks only its own menu item, so exactly one size
    ''' appears checked.
    ''' </summary>
    Private Sub mnuSmallFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSmallFont.Click
        Dim myFont As New Font(lv1.Font.FontFamily, small)
        lv1.Font = myFont
        My.Settings.font_size = small
        font_size = small
        mnuSmallFont.Checked = True
        mnuMediumFont.Checked = False
        mnuLargeFont.Checked = False
    End Sub

    Private Sub mnuMediumFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMediumFont.Click
        Dim myFont As New Font(lv1.Font.FontFamily, medium)
        lv1.Font = myFont
        My.Settings.font_size = medium
        font_size = medium
        mnuSmallFont.Checked = False
        mnuMediumFont.Checked = True
        mnuLargeFont.Checked = False
    End Sub

    Private Sub mnuLargeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLargeFont.Click
        Dim myFont As New Font(lv1.Font.FontFamily, large)
        lv1.Font = myFont
        My.Settings.font_size = large
        font_size = large
        mnuSmallFont.Checked = False
        mnuMediumFont.Checked = False
        mnuLargeFont.Checked = True
    End Sub

    ''' <summary>
    ''' One flag enables or disables all the item action buttons together.
    ''' </summary>
    Private Sub enable_action(ByVal action As Boolean)
        btnDelete.Enabled = action
        btnRotate_left.Enabled = action
        btnRotate_right.Enabled = action
        btnTop.Enabled = action
        btnUp.Enabled = action
        btnDown.Enabled = action
        btnBottom.Enabled = action
        btnAddBookmark.Enabled = action
        btnOpen.Enabled = action
    End Sub

    ''' <summary>
    ''' The menu tick and the My.Settings flag are flipped together, so after each click they agree.
    ''' </summary>
    Private Sub MnuDeleteRotatedFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDeleteRotatedFile.Click
        If MnuDeleteRotatedFile.Checked = False Then
            MnuDeleteRotatedFile.Checked = True
            My.Settings.frmMainMnu_Delete_Rotate = True
        Else
            MnuDeleteRotatedFile.Checked = False
            My.Settings.frmMainMnu_Delete_Rotate = False
        End If

    End Sub

    Private Sub mnuImportFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
