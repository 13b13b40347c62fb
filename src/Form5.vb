' Lets the user edit export settings (output size, accepted file types, destination folder, name
' prefix, batching, borders, date handling, clearing the destination) and keep them as named
' device profiles. Each profile is held in ConfigOpt as one %-delimited string under "device0",
' "device1" and so on: load_all_devices parses these into the devices array, load_device copies
' one entry into the Shared fields and the controls, and save_device and check_for_change build
' the same string back from them. Control handlers keep the Shared fields in step with the
' controls, and btnOK_Click copies those fields into frmMain, re-estimates the export size,
' persists the options and closes. The loaded flag stays False while Form5_Load and
' update_checkstrings fill controls, which changes how cbxDevice_SelectedIndexChanged and
' save_device behave. Inserting or removing a file type in frmEditFileList renumbers the
' checked-item indices saved for every device.
Imports System.IO
Public Class Form5
    Public frmDest As Form
    ''' <summary>
    ''' One device profile. save_device writes its sixteen fields as a %-delimited string in the
    ''' order name, exp_size, width, height, use_borders, use_system_date, use_batches, batch_size,
    ''' file_extensions, filterstring, checkstring, delete_subfolder, delete_files, dest_size_index,
    ''' dest_size, unit_size. Note that file_extensions comes before filterstring in the stored
    ''' string, the reverse of the declaration order here.
    ''' </summary>
    Public Structure device_props
        Public name As String
        ''' <summary>
        ''' Index into cbxSize, so it depends on the order of the items added in Form5_Load.
        ''' </summary>
        Public exp_size As Integer
        Public width As Integer
        Public height As Integer
        Public use_borders As Boolean
        Public use_system_date As Boolean
        Public use_batches As Boolean
        Public batch_size As Integer
        ''' <summary>
        ''' Open-dialog filter built by CheckedListBox1_SelectedIndexChanged, for example "Selected
        ''' types (*.jpg;*.bmp)|*.jpg;*.bmp|DPF files|*.dpf".
        ''' </summary>
        Public filterstring As String
        Public file_extensions As String
        ''' <summary>
        ''' Comma-terminated indices of the checked file types, such as "0,3,". A lone "," means
        ''' nothing was checked.
        ''' </summary>
        Public checkstring As String
        Public delete_subfolder As Boolean
        Public delete_files As Boolean
        Public dest_size_index As Integer
        ''' <summary>
        ''' Capacity chosen in cbxDest_Size, at 1024 per Mb (10Mb is 10240). 0 means unspecified,
        ''' and recalc_size then shows no percentage.
        ''' </summary>
        Public dest_size As Integer
        ''' <summary>
        ''' Estimated size that recalc_size adds for each image. 0 means each image's own FileSize
        ''' is used instead.
        ''' </summary>
        Public unit_size As Integer
    End Structure
    ''' <summary>
    ''' The settings being edited are Shared, so they keep their values between openings of the
    ''' dialog. The handlers write to them and btnOK_Click copies them into frmMain.
    ''' </summary>
    Shared exp_width As Integer
    Shared exp_height As Integer
    ''' <summary>
    ''' Set by every cbxSize change. recalc_size walks the export list only while this is True, and
    ''' then clears it.
    ''' </summary>
    Shared unit_size_change As Boolean = False
    Shared unit_size As Integer
    Shared prefix_number As Integer
    ''' <summary>
    ''' Bracketed because Override is a Visual Basic keyword.
    ''' </summary>
    Shared [override] As Boolean
    Shared delete_subfolder As Boolean
    Shared delete_files As Boolean
    Shared exp_size_index As Integer
    Shared dest_size_index As Integer
    Shared dest_size As Integer
    Shared use_prefix As Boolean
    Shared use_borders As Boolean = True
    Shared use_system_date As Boolean = True
    Shared file_destination As String
    Shared file_extensions As String
    Shared filterstring As String
    Shared checkstring As String
    ''' <summary>
    ''' The device that was current when the dialog loaded. btnOK_Click compares it with
    ''' current_device to decide whether the main list must be marked as changed.
    ''' </summary>
    Shared old_device As Integer
    Shared batch_size As Integer
    Shared use_batch As Boolean
    Public Device_Delete As Boolean = False
    ''' <summary>
    ''' Captured once, when the class is first used. Case 0 of cbxSize takes its size from the first
    ''' entry of this array.
    ''' </summary>
    Shared Screens() As Screen = Screen.AllScreens
    Shared no_default_devices As Integer = 8
    ''' <summary>
    ''' Number of stored profiles, read from the "no_devices" option. The devices slots 0 to
    ''' no_devices - 1 are the ones filled.
    ''' </summary>
    Shared no_devices As Integer
    ''' <summary>
    ''' False while controls are being filled programmatically. In that state
    ''' cbxDevice_SelectedIndexChanged does nothing, and save_device stores the array entry as it
    ''' stands instead of the dialog's values.
    ''' </summary>
    Shared loaded As Boolean = False
    ''' <summary>
    ''' Raw stored device strings in stored order. This is a Visual Basic Collection, so it is
    ''' 1-based, and btnDelete_Click uses it to drop one profile and rewrite the rest.
    ''' </summary>
    Shared deviceStrings As New Collection
    ''' <summary>
    ''' Indices 0 to 24, one for each of the 25 devices btnNew allows; load_all_devices fills one
    ''' slot per stored device.
    ''' </summary>
    Public devices(24) As device_props
    Shared current_device As Integer
    ''' <summary>
    ''' frmEditFileList raises newitem and removeitem, which insert and remove entries in
    ''' CheckedListBox1.
    ''' </summary>
    Private WithEvents frmEdit As frmEditFileList
    ''' <summary>
    ''' Form13 raises devicename when the user names a new profile.
    ''' </summary>
    Private WithEvents frmDevice As Form13
    ''' <summary>
    ''' List box height right after load. re_size_me_up and re_size_me_down never set the list box
    ''' below this height.
    ''' </summary>
    Private list_height As Integer
    ''' <summary>
    ''' The order of steps matters here. Both combos are filled before load_device sets their
    ''' SelectedIndex, and the file-type list is filled before load_device checks items by index.
    ''' load_all_devices must also run before load_device reads the devices array.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is only a starting value. A stored "file_destination" option replaces it below.
        TextBox1.Text = frmMain.file_destination
        loaded = False
        ' The position of each entry is the Case number in cbxSize_SelectedIndexChanged and the
        ' exp_size stored in every profile, so inserting an entry shifts the meaning of every
        ' saved profile. "Custom" must stay last, because the handlers compare against Items.Count
        ' - 1.
        cbxSize.Items.Add("Full Screen Slideshow")
        cbxSize.Items.Add("Standard 1280x1084")
        cbxSize.Items.Add("Standard 1024x768")
        cbxSize.Items.Add("Standard 800x600")
        cbxSize.Items.Add("Standard 720x540")
        cbxSize.Items.Add("Standard 640x480")
        cbxSize.Items.Add("Wide 1366x768")
        cbxSize.Items.Add("Wide 1280x800")
        cbxSize.Items.Add("Wide 1200x768")
        cbxSize.Items.Add("Wide 800x480")
        cbxSize.Items.Add("Wide 640x512")
        cbxSize.Items.Add("TV HD 1920x1080")
        cbxSize.Items.Add("iPad 1 & 2 1024x768")
        cbxSize.Items.Add("iPad Air & Mini 2048x1536 Retina")
        cbxSize.Items.Add("iPhone 5 & iPod 5 1136x640 Retina")
        cbxSize.Items.Add("iPhone 6 1334x750")
        cbxSize.Items.Add("iPhone 6+ 2208x1242")
        cbxSize.Items.Add("Samsung Galaxy SIII 1280x720")
        cbxSize.Items.Add("Samsung Galaxy Tab 1280x800")
        cbxSize.Items.Add("Nokia Lumia 920 1280x768")
        cbxSize.Items.Add("Nokia Lumia 930 1920x1080")
        cbxSize.Items.Add("Use original size")
        cbxSize.Items.Add("Custom")
        ' The position of each entry is the Case number in cbxDest_Size_SelectedIndexChanged and
        ' the stored dest_size_index.
        cbxDest_Size.Items.Add("Unspecified")
        cbxDest_Size.Items.Add("10Mb")
        cbxDest_Size.Items.Add("32Mb")
        cbxDest_Size.Items.Add("64Mb")
        cbxDest_Size.Items.Add("128Mb")
        cbxDest_Size.Items.Add("256Mb")
        cbxDest_Size.Items.Add("512Mb")
        cbxDest_Size.Items.Add("1Gb")
        cbxDest_Size.Items.Add("2Gb")
        cbxDest_Size.Items.Add("4Gb")
        cbxDest_Size.Items.Add("8Gb")
        cbxDest_Size.Items.Add("16Gb")
        cbxDest_Size.Items.Add("32Gb")
        cbxDest_Size.Items.Add("64Gb")
        ToolTip1.SetToolTip(btnChange, "Use this button to change the export destination.")
        ToolTip1.SetToolTip(btnEdit, "Use this button to change the list of supported file types.")
        ToolTip1.SetToolTip(chkPrefix, "Uncheck this to preserve the original file name - a numeric prefix will not be added.")
        ToolTip1.SetToolTip(cbxDest_Size, "Choose one of these vales and DPF Manager will use it to estimate the amount of space taken up by the exported items.")
        ToolTip1.SetToolTip(cbxSize, "Select the size of any exported images.")
        ToolTip1.SetToolTip(nudPrefix, "Check this to change export file name prefix (maximum 9500).")
        ToolTip1.SetToolTip(chkBorders, "Check this to centre portrait pictures in the exported image (black borders).")
        ToolTip1.SetToolTip(chkdatetime, "Check this to change the date and time picture was taken to export date values (usfull for Apple portable devices like iPad).")
        ToolTip1.SetToolTip(nudWidth, "Set a custom width")
        ToolTip1.SetToolTip(nudHeight, "Set a custom height")
        ToolTip1.SetToolTip(nudWidth, "Set a custom width")
        ToolTip1.SetToolTip(chkBatch, "Check this to export the items on the list in groups")
        ToolTip1.SetToolTip(nudBatch, "Use this to set the number of items to be exported in a group")
        ToolTip1.SetToolTip(btnNew, "Create a new device with these settings")
        ToolTip1.SetToolTip(btnSave, "Save these settings with current device name")
        ToolTip1.SetToolTip(cbxDevice, "Choose a device to set up the parameters automatically")
        ToolTip1.SetToolTip(chkDeleteSubfolder, "Check this to delete all the files and sub-folders in the output Directory (use with caution!)")
        ToolTip1.SetToolTip(chkDeleteFiles, "Check this to delete files without deleting sub-folders")
        nudPrefix.ReadOnly = False
        nudPrefix.BackColor = Color.White
        ' Being read-only, these boxes can only be changed with their arrows. The white BackColor
        ' stops them looking greyed out.
        nudBatch.ReadOnly = True
        nudBatch.BackColor = Color.White
        nudWidth.ReadOnly = True
        nudWidth.BackColor = Color.White
        nudHeight.ReadOnly = True
        nudHeight.BackColor = Color.White


        ' Only the exact text "True" turns prefixing on. A missing or different value turns it
        ' off.
        If ConfigOpt.GetOption("use_prefix") = "True" Then
            chkPrefix.Checked = True
            nudPrefix.Enabled = True
            txtPrefix.Enabled = True
            lblPrefix.Enabled = True
            lblprefixnote1.Enabled = True
            lblprefixnote2.Enabled = True
            use_prefix = True
        Else
            use_prefix = False
            nudPrefix.Enabled = False
            txtPrefix.Enabled = False
            lblPrefix.Enabled = False
            lblprefixnote1.Enabled = False
            lblprefixnote2.Enabled = False
            chkPrefix.Checked = False
        End If
        ' Assigning nudPrefix.Value raises nudPrefix_ValueChanged, which fills txtPrefix. A value
        ' outside nudPrefix's Minimum to Maximum raises ArgumentOutOfRangeException.
        If ConfigOpt.GetOption("prefix_number") <> "" Then
            prefix_number = Integer.Parse(ConfigOpt.GetOption("prefix_number"))
            nudPrefix.Value = prefix_number
        End If
        CheckedListBox1.CheckOnClick = True
        If ConfigOpt.GetOption("file_destination") <> "" Then
            file_destination = ConfigOpt.GetOption("file_destination")
            TextBox1.Text = file_destination
        End If
        ' When a stored list exists it is restored. Otherwise load_defaults adds the built-in list
        ' and saves it at once, so the next load takes the first branch.
        If ConfigOpt.GetOption("file_type_count") <> "" Then
            load_file_type_list()
        Else
            load_defaults()
        End If
        If ConfigOpt.GetOption("destination_form_height") <> "" Then
            ' The stored text is converted to Integer implicitly. The list box is kept 110 pixels
            ' shorter than the form.
            Me.Size = New Size(Me.Width, ConfigOpt.GetOption("destination_form_height"))
            CheckedListBox1.Height = Me.Height - 110
        End If
        ' Recorded after the stored-height adjustment, so the restored height becomes the lower
        ' bound for later resizing.
        list_height = CheckedListBox1.Height
        load_all_devices()
        ' Integer.Parse throws if "current_device" is missing or is not a number.
        current_device = Integer.Parse(ConfigOpt.GetOption("current_device"))
        load_device(current_device)
        ' loaded is still False here, so cbxDevice_SelectedIndexChanged ignores this change. The
        ' load_device call above is what applies the profile.
        cbxDevice.SelectedIndex = current_device
        old_device = current_device
        ' Indices 0 to no_default_devices, which is 9 entries, are built-in and cannot be
        ' deleted.
        If cbxDevice.SelectedIndex <= no_default_devices Then
            btnDelete.Enabled = False
        Else
            btnDelete.Enabled = True
        End If
        loaded = True
    End Sub
    ''' <summary>
    ''' Runs for user picks and also when load_device sets SelectedIndex. It sets exp_width,
    ''' exp_height and unit_size from a fixed table. For example, index 2 gives 1024x768 and a
    ''' unit_size of 175.
    ''' </summary>
    Private Sub cbxSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSize.SelectedIndexChanged
        exp_size_index = cbxSize.SelectedIndex
        unit_size_change = True
        Select Case cbxSize.SelectedIndex
            ' Calculate new sizes
            Case 0
                ' Full screen takes the first screen's bounds and turns borders off. Clearing
                ' chkBorders also raises chkBorders_CheckedChanged.
                exp_width = Screens(0).Bounds.Width
                exp_height = Screens(0).Bounds.Height
                chkBorders.Checked = False
                use_borders = False
                unit_size = 300
            Case 1
                exp_width = 1280
                exp_height = 1084
                unit_size = 250
            Case 2
                exp_width = 1024
                exp_height = 768
                unit_size = 175
            Case 3
                exp_width = 800
                exp_height = 600
                unit_size = 130
            Case 4
                exp_width = 720
                exp_height = 540
                unit_size = 130
            Case 5
                exp_width = 640
                exp_height = 480
                unit_size = 100
            Case 6
                exp_width = 1366
                exp_height = 768
                unit_size = 220
            Case 7
                exp_width = 1280
                exp_height = 800
                unit_size = 200
            Case 8
                exp_width = 1200
                exp_height = 768
                unit_size = 200
            Case 9
                exp_width = 800
                exp_height = 480
                unit_size = 110
            Case 10
                exp_width = 640
                exp_height = 512
                unit_size = 100
            Case 11
                exp_width = 1920
                exp_height = 1080
                unit_size = 300
            Case 12
                exp_width = 1024
                exp_height = 768
                unit_size = 275
            Case 13
                exp_width = 2048
                exp_height = 1536
                unit_size = 350
            Case 14
                exp_width = 1136
                exp_height = 640
                unit_size = 220
            Case 15
                exp_width = 1334
                exp_height = 750
                unit_size = 280
            Case 16
                exp_width = 2208
                exp_height = 1242
                unit_size = 350
            Case 17
                exp_width = 1280
                exp_height = 720
                unit_size = 300
            Case 18
                exp_width = 1280
                exp_height = 800
                unit_size = 320
            Case 19
                exp_width = 1280
                exp_height = 768
                unit_size = 200
            Case 20
                exp_width = 1920
                exp_height = 1080
                unit_size = 350
            Case 21
                ' "Use original size" stores 0 for all three values. With unit_size at 0,
                ' recalc_size adds each image's own FileSize.
                exp_width = 0
                exp_height = 0
                unit_size = 0
            Case 22
                ' "Custom" leaves the width and height as they are. They then come from nudWidth
                ' and nudHeight through their ValueChanged handlers.
                unit_size = 300
        End Select
        ' Only the last entry ("Custom") enables the numeric boxes.
        If cbxSize.SelectedIndex < cbxSize.Items.Count - 1 Then
            nudWidth.Enabled = False
            nudHeight.Enabled = False
        Else
            nudWidth.Enabled = True
            nudHeight.Enabled = True
        End If
        ' Each assignment raises ValueChanged, which writes the same value back into exp_width and
        ' exp_height. A value outside a box's Minimum to Maximum raises
        ' ArgumentOutOfRangeException.
        nudWidth.Value = exp_width
        nudHeight.Value = exp_height
        btnOK.Focus()
        ' Processes pending window messages so that the updated controls repaint before the
        ' handler returns.
        Application.DoEvents()
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' If the dialog is cancelled, file_destination and TextBox1 are left unchanged.
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            file_destination = FolderBrowserDialog1.SelectedPath
            TextBox1.Text = file_destination
            btnOK.Focus()
        Else
            Return
        End If
    End Sub
    ''' <summary>
    ''' The steps run in this order: copy the settings into frmMain, re-estimate the export size,
    ''' mark the main list if the device changed, write every option, update the profile, store,
    ''' warn about incompatible files, and finally close.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'transfers information to main form
        Dim k As Integer
        ' These values are copied into frmMain before recalc_size, because recalc_size reads
        ' frmMain.dest_size.
        frmMain.exp_width = exp_width
        frmMain.exp_height = exp_height
        frmMain.exp_size_index = exp_size_index
        frmMain.unit_size = unit_size
        frmMain.filterstring = filterstring
        frmMain.file_extensions = file_extensions
        frmMain.dest_size = dest_size
        frmMain.file_destination = file_destination
        frmMain.prefix_number = prefix_number
        frmMain.delete_subfolder = delete_subfolder
        frmMain.delete_files = delete_files
        frmMain.use_prefix = use_prefix
        frmMain.use_batch = use_batch
        frmMain.batch_size = batch_size
        frmMain.use_borders = use_borders
        frmMain.use_system_date = use_system_date
        ' The name comes from the devices array, which load_all_devices filled from the stored
        ' strings.
        frmMain.current_devicename = devices(current_device).name
        frmMain.current_device = current_device
        recalc_size()

        
        ' Switching device since the dialog opened marks the main list as changed and colours
        ' every row pink. The And operator does not short-circuit, so both sides are evaluated.
        If old_device <> current_device And frmMain.lv1.Items.Count > 0 Then
            frmMain.list_changed = True
            For x = 0 To frmMain.lv1.Items.Count - 1
                frmMain.lv1.Items.Item(x).BackColor = Color.LightPink
            Next
            frmMain.lv1.BackColor = Color.LightPink
        End If
        ' The clear-destination menu is enabled only when one of the two delete options is on.
        If delete_files = False And delete_subfolder = False Then
            frmMain.mnucleardestination.Enabled = False
        Else
            frmMain.mnucleardestination.Enabled = True
        End If
        ' store the options for this file list in case user resumes work
        ConfigOpt.SetOption("exp_size", exp_size_index.ToString)
        ConfigOpt.SetOption("exp_width", exp_width.ToString)
        ConfigOpt.SetOption("exp_height", exp_height.ToString)
        ConfigOpt.SetOption("unit_size", unit_size.ToString)
        ConfigOpt.SetOption("prefix_number", prefix_number.ToString)
        ' The three file-type options are written only when filterstring is not empty, so a
        ' profile with an empty filter leaves the previously stored values in place.
        If filterstring <> "" Then
            ConfigOpt.SetOption("filterstring", filterstring)
            ConfigOpt.SetOption("file_extensions", file_extensions)
            ConfigOpt.SetOption("checkstring", checkstring)
        End If  
        ConfigOpt.SetOption("dest_size_index", dest_size_index.ToString)
        ConfigOpt.SetOption("dest_size", dest_size.ToString)
        ConfigOpt.SetOption("use_prefix", use_prefix.ToString)
        ConfigOpt.SetOption("override", [override])
        ConfigOpt.SetOption("delete_subfolder", delete_subfolder)
        ConfigOpt.SetOption("delete_files", delete_files)
        ConfigOpt.SetOption("use_batch", use_batch.ToString)
        ConfigOpt.SetOption("batch_size", batch_size.ToString)
        ConfigOpt.SetOption("use_borders", use_borders)
        ConfigOpt.SetOption("use_system_date", use_system_date)
        ConfigOpt.SetOption("current_device", current_device)
        ConfigOpt.SetOption("current_devicename", devices(current_device).name)
        ' An empty destination never replaces the stored one.
        If file_destination <> "" Then
            ConfigOpt.SetOption("file_destination", file_destination)
        End If 
        ' Saved on every OK, so additions and removals made through frmEditFileList persist.
        save_file_type_list()
        ' Device 0 is updated silently with everything shown in the dialog. Any other device is
        ' saved only if it differs from its stored string and the user answers Yes.
        If current_device = 0 Then
            devices(0).exp_size = exp_size_index
            devices(0).width = exp_width
            devices(0).height = exp_height
            devices(0).use_borders = use_borders
            devices(0).use_system_date = use_system_date
            devices(0).use_batches = use_batch
            devices(0).batch_size = batch_size
            devices(0).file_extensions = file_extensions
            devices(0).filterstring = filterstring
            checkstring = ""
            For Each selitem In CheckedListBox1.CheckedIndices
                checkstring = checkstring & selitem.ToString & ","
            Next
            devices(0).checkstring = checkstring
            devices(0).delete_subfolder = delete_subfolder
            devices(0).delete_files = delete_files
            devices(0).dest_size_index = dest_size_index
            devices(0).dest_size = dest_size
            devices(0).unit_size = unit_size
            save_device(0)
        ElseIf check_for_change(current_device) = 1 Then
            Dim answer As MsgBoxResult = MessageBox.Show(("Do you want to save changes to " & devices(current_device).name & "?"), "Device parameters changed", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If answer = MsgBoxResult.Yes Then
                save_device(current_device)
            End If
        End If
        ' Called once, after every option above has been set.
        ConfigOpt.Store()
        ' check for incompatabilities
        If Microsoft.VisualBasic.Right(file_extensions, 1) <> "*" Then
            Dim s As String
            Dim index As Integer
            Dim incompatible As Integer
            ' Counts the rows of the main list whose extension does not occur anywhere in
            ' file_extensions.
            For k = 0 To frmMain.lv1.Items.Count - 1
                Dim item As ListViewItem = frmMain.lv1.Items(k)
                ' Each row's Tag must hold a TagItem, or CType throws InvalidCastException.
                Dim p_item As TagItem = CType(item.Tag, TagItem)
                s = (p_item.FileName.Substring(p_item.FileName.LastIndexOf(".") + 1)).ToLower
                ' This is a plain substring test on the run-together extensions, so "pg" is also
                ' found in "ixmelixjpgbmp". A file name with no "." uses the whole name as its
                ' extension.
                index = file_extensions.LastIndexOf(s)
                If index < 0 Then
                    incompatible = incompatible + 1
                End If
            Next
            ' This is only a warning. The dialog closes whatever the answer.
            If incompatible > 0 Then
                MessageBox.Show("Caution - your list already contains files which are incompatible with your selection", "Possible file incompatibilities detected!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds file_extensions, filterstring and checkstring from the checked items. For example,
    ''' with "(*.jpg) …" and "(*.bmp) …" checked, filterstring runs "jpg;*.bmp;*." then
    ''' "*.jpg;*.bmp" and finally "Selected types (*.jpg;*.bmp)|*.jpg;*.bmp|DPF files|*.dpf", while
    ''' file_extensions becomes "ixmelixjpgbmp".
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        ' selop to extract file types from checked list boxes
        Dim [override] As Boolean = False
        Dim selindex As Integer
        Dim item As String
        Dim ext As String
        Dim extension As String
        If file_extensions = "ixmelix*.*" Then
            [override] = True
        End If
        file_extensions = ""
        filterstring = ""
        extension = ""
        If CheckedListBox1.CheckedItems.Count > 0 Then
            For selindex = 0 To CheckedListBox1.CheckedItems.Count - 1
                item = CheckedListBox1.CheckedItems.Item(selindex)
                ' The text after the last "." up to the ")" is taken as the extension, so "(*.jpg)
                ' - JPEG encoded file" gives "jpg" and "(*.*) - Anything" gives "*". A description
                ' that contains its own "." would be cut at that later dot instead.
                extension = item.Substring(item.LastIndexOf(".") + 1)
                'now strip the brackets out as well
                Dim pos As Integer = extension.LastIndexOf(")")
                ext = extension.Substring(0, pos)
                ' append to filterstring
                filterstring = filterstring & ext & ";*."
                file_extensions = file_extensions & ext
            Next
            'trim trailing 
            filterstring = "*." & Microsoft.VisualBasic.Left(filterstring, filterstring.Length - 3)
            ' When "*.*" appears, alone or after another type, the selection collapses to Anything.
            If filterstring.LastIndexOf("*.*") >= 0 Or file_extensions = "*.*" Then
                filterstring = "Anything|*.*"
                file_extensions = "*.*"
            Else
                [override] = False
                ' Assumes that the Anything entry is the last item in the list.
                CheckedListBox1.SetItemChecked(CheckedListBox1.Items.Count - 1, False)
                filterstring = "Selected types (" & filterstring & ")|" _
                & filterstring
            End If
            checkstring = ""
            ' Lists the checked indices, such as "0,1,", in the form that process_checkstring
            ' reads back.
            For Each selitem In CheckedListBox1.CheckedIndices
                checkstring = checkstring & selitem.ToString & ","
            Next
            If file_extensions = "*.*" Then
                ' Under Anything, every other type is unchecked and only the last item stays
                ' checked, so checkstring reduces to that one index.
                For k = 0 To CheckedListBox1.Items.Count - 2
                    CheckedListBox1.SetItemChecked(k, False)
                Next
                CheckedListBox1.SetItemChecked((CheckedListBox1.Items.Count - 1), True)
                checkstring = (CheckedListBox1.Items.Count - 1).ToString & ","
            End If
        Else
            ' A lone "," makes load_device check item 0 when the profile is next loaded.
            checkstring = ","
        End If
        ' add to end of string and return
        If filterstring <> "" Then
            filterstring = filterstring & "|DPF files|*.dpf"
        Else
            filterstring = filterstring & "DPF files|*.dpf"
        End If
        ' Example: "ixmelixjpgbmp". btnOK tests the last character for "*", which still works
        ' after the prefix, and the check above compares against "ixmelix*.*".
        file_extensions = "ixmelix" & file_extensions
    End Sub

    ''' <summary>
    ''' Capacity at 1024 per Mb: 1Gb gives 1048576 and 64Gb gives 67108864, which still fits an
    ''' Integer. An index of -1 matches no case and leaves dest_size unchanged.
    ''' </summary>
    Private Sub cbxDest_Size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDest_Size.SelectedIndexChanged
        dest_size_index = cbxDest_Size.SelectedIndex
        Select Case cbxDest_Size.SelectedIndex
            Case 0
                dest_size = 0
            Case 1
                dest_size = 10240
            Case 2
                dest_size = 32768
            Case 3
                dest_size = 65536
            Case 4
                dest_size = 131072
            Case 5
                dest_size = 262144
            Case 6
                dest_size = 524288
            Case 7
                dest_size = 1048576
            Case 8
                dest_size = 2097152
            Case 9
                dest_size = 4194304
            Case 10
                dest_size = 8388608
            Case 11
                dest_size = 16777216
            Case 12
                dest_size = 33554432
            Case 13
                dest_size = 67108864
        End Select
    End Sub
    Private Sub chkPrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrefix.CheckedChanged
        'prefix change control
        If chkPrefix.Checked = True Then
            use_prefix = True
            nudPrefix.Enabled = True
            txtPrefix.Enabled = True
            chkPrefix.Enabled = True
            lblPrefix.Enabled = True
            lblprefixnote1.Enabled = True
            lblprefixnote2.Enabled = True
        Else
            use_prefix = False
            nudPrefix.Enabled = False
            txtPrefix.Enabled = False
            lblPrefix.Enabled = False
            lblprefixnote1.Enabled = False
            lblprefixnote2.Enabled = False
        End If

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the highest index, not the count, under "file_type_count". The 13 default types store
    ''' "12", and load_file_type_list then reads items 0 to 12 inclusive.
    ''' </summary>
    Private Sub save_file_type_list()
        ' save list of file types
        Dim item As String
        Dim index As Integer
        Dim [end] As Integer = CheckedListBox1.Items.Count - 1
        ConfigOpt.SetOption("file_type_count", [end].ToString)
        For index = 0 To [end]
            item = CheckedListBox1.Items.Item(index)
            ConfigOpt.SetOption("file_type_item" & index, item)
        Next
    End Sub

    Private Sub load_file_type_list()
        Dim fileitem As String
        Dim index, no_files As Integer
        If ConfigOpt.GetOption("file_type_count") <> "" Then
            ' Integer.Parse throws if the stored count is not a number.
            no_files = Integer.Parse(ConfigOpt.GetOption("file_type_count"))
        Else
            Return
        End If
        If no_files = 0 Then Return
        For index = 0 To no_files
            fileitem = ConfigOpt.GetOption("file_type_item" & index)
            ' Missing or empty entries are skipped, so gaps in the stored numbering are closed up
            ' on load.
            If fileitem <> "" Then
                CheckedListBox1.Items.Add(fileitem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The Anything entry must stay last, because CheckedListBox1_SelectedIndexChanged and its
    ''' Items.Count - 1 logic depend on that position.
    ''' </summary>
    Private Sub load_defaults()
        ' add default choices to check listbox with default values for filter string and extensions
        CheckedListBox1.Items.Add("(*.jpg) - JPEG encoded file")
        CheckedListBox1.Items.Add("(*.bmp) - Bitmap")
        CheckedListBox1.Items.Add("(*.gif) - Graphical Interchange Format")
        CheckedListBox1.Items.Add("(*.tif) - Tagged Image Format")
        CheckedListBox1.Items.Add("(*.mp4) - MPEG4 movies")
        CheckedListBox1.Items.Add("(*.divx) - DIVX Movies")
        CheckedListBox1.Items.Add("(*.avi) - Windows AVI files")
        CheckedListBox1.Items.Add("(*.mp3) - MP3 audio files")
        CheckedListBox1.Items.Add("(*.wav) - Windows Audio Files")
        CheckedListBox1.Items.Add("(*.wma) - Windows Media Files")
        CheckedListBox1.Items.Add("(*.mov) - Quicktime Files")
        CheckedListBox1.Items.Add("(*.ra) - Real Audio Files")
        CheckedListBox1.Items.Add("(*.*) - Anything")
        save_file_type_list()
    End Sub
    ''' <summary>
    ''' Reuses the editor if it is still open, and otherwise creates a new one. Because it is an
    ''' owned form, it stays above this dialog. Show is modeless, so both forms stay usable.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Not IsNothing(frmEdit) Then
            If Not (frmEdit.IsDisposed) Then
                Me.AddOwnedForm(frmEdit)
                frmEdit.Show()
                frmEdit.BringToFront()
            Else
                frmEdit = New frmEditFileList
                Me.AddOwnedForm(frmEdit)
                frmEdit.Show()
            End If
        Else
            frmEdit = New frmEditFileList
            Me.AddOwnedForm(frmEdit)
            frmEdit.Show()
        End If
    End Sub

    ''' <summary>
    ''' After inserting the item, every stored profile's indices at or after insert_point are
    ''' shifted up by one before the list grows.
    ''' </summary>
    Private Sub frmEdit_newitem(ByVal file_type As String, ByVal insert_point As Integer) Handles frmEdit.newitem
        CheckedListBox1.Items.Insert(insert_point, file_type)
        CheckedListBox1.SelectedItem = CheckedListBox1.Items(insert_point)
        update_checkstrings("insert", insert_point)
        re_size_me_up()
    End Sub

    ''' <summary>
    ''' The removed index is dropped from every profile and the higher indices move down by one.
    ''' </summary>
    Private Sub frmEdit_removeitem(ByVal index As Integer) Handles frmEdit.removeitem
        CheckedListBox1.Items.RemoveAt(index)
        update_checkstrings("remove", index)
        re_size_me_down()
    End Sub

    Private Sub re_size_me_up()
        ' Changes the size of the form and checked list box 
        ' if there are more than 12 items currently in the checked listbox
        Dim no_sels As Integer = CheckedListBox1.Items.Count
        Dim crit_size As Integer
        Dim adj As Integer
        If no_sels > 12 Then
            ' Worked example: 15 items give 199 + 3 × 13 = 238 pixels, or the list's height at load
            ' if that is more. The form grows by the same amount as the list box.
            crit_size = 199 + (CheckedListBox1.Items.Count - 12) * 13
            adj = Math.Max(list_height, crit_size) - CheckedListBox1.Height
            CheckedListBox1.Height = CheckedListBox1.Height + adj
            Me.Size = New Size(Me.Width, Me.Height + adj)
            Me.Refresh()
        End If
    End Sub

    Private Sub re_size_me_down()
        ' Changes the size of the form and checked list box 
        ' if more than one item is added at a time then modify this function
        Dim no_sels As Integer = CheckedListBox1.Items.Count
        Dim crit_size As Integer
        Dim adj As Integer
        ' With 12 items or fewer, neither resize method changes anything, so the form keeps its
        ' current size.
        If no_sels > 12 Then
            crit_size = 199 + (CheckedListBox1.Items.Count - 12) * 13
            adj = Math.Max(list_height, crit_size) - CheckedListBox1.Height
            CheckedListBox1.Height = CheckedListBox1.Height + adj
            ' The list box never shrinks below its height at load, nor below 199 pixels. Only the
            ' downward resize records the form height for the next Form5_Load.
            If CheckedListBox1.Height < 199 Then
                adj = 0
                CheckedListBox1.Height = 199
            End If
            Me.Size = New Size(Me.Width, Me.Height + adj)
            Me.Refresh()
            ConfigOpt.SetOption("destination_form_height", Me.Height.ToString)
        End If
    End Sub

    Private Sub update_checkstrings(ByVal insert_remove As String, ByVal point As Integer)
        ' updates the checklist box string for each device (file destination types)
        ' removes the checklist string for all devices if particular file destination deleted and closes up the gap in the numbering
        ' increments the checklist string numbers if a new item is added in the middle of the list
        Dim last_device As Integer = Integer.Parse(ConfigOpt.GetOption("no_devices")) - 1
        Dim devicestring As String
        loaded = False
        For k As Integer = 0 To last_device
            devicestring = ConfigOpt.GetOption("device" & k)
            Dim newstring As String = ""
            ' This drops the first ten %-delimited fields. The field that follows, the check
            ' string, is parsed as a comma-terminated list of list indices.
            For t As Integer = 1 To 10
                devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            Next
            Dim newCheckString As String = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            Dim intvalue As Integer
            ' Worked example with point 2: inserting turns "0,2,5," into "0,3,6,", and removing
            ' turns it into "0,4,". The loop stops when only "," or nothing is left.
            While newCheckString.Length > 1
                Dim nextvalue As String = Microsoft.VisualBasic.Left(newCheckString, newCheckString.IndexOf(","))
                intvalue = Integer.Parse(nextvalue)
                If intvalue >= point Then
                    If insert_remove = "insert" Then
                        newstring = newstring & (intvalue + 1).ToString & ","
                    Else
                        If intvalue > point Then
                            newstring = newstring & (intvalue - 1).ToString & ","
                        End If
                    End If
                Else
                    newstring = newstring & intvalue.ToString & ","
                End If
                newCheckString = newCheckString.Substring(newCheckString.IndexOf(",") + 1)
            End While
            ' Every stored device is rewritten, because inserting or removing a file type shifts
            ' the indices saved for all of them. loaded is False, so save_device keeps each device's
            ' own fields instead of the dialog's. The current device is reloaded afterwards.
            devices(k).checkstring = newstring
            save_device(k)
        Next
        loaded = True
    load_device(current_device)    
    End Sub

    ''' <summary>
    ''' Estimates the size of the export list and writes it into frmMain.sizelabel. Video, audio and
    ''' unknown types count their FileSize, and images count unit_size unless it is 0. It reads
    ''' frmMain.dest_size, so btnOK_Click must copy that value first.
    ''' </summary>
    Private Sub recalc_size()
        Dim total_size As Integer
        Dim message As String
        Dim my_percent As Integer
        Dim filetype As String
            ' With an empty main list the label is left as it was.
            If frmMain.lv1.Items.Count = 0 Then
                Return
            End If
        If unit_size_change = True Then
            For k = 0 To frmMain.lv1.Items.Count - 1
                Dim item As ListViewItem = frmMain.lv1.Items(k)
                Dim t_item As TagItem = CType(item.Tag, TagItem)
                filetype = (t_item.FileName.Substring(t_item.FileName.LastIndexOf(".") + 1)).ToLower
                Select Case filetype
                    Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", _
                    "3gp", "mpa", "asf"
                        total_size = total_size + t_item.FileSize
                    Case "mp3", "wav"
                        total_size = total_size + t_item.FileSize
                    Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                        If unit_size > 0 Then
                            total_size = total_size + unit_size
                        Else
                            total_size = total_size + t_item.FileSize
                        End If
                    Case Else
                        total_size = total_size + t_item.FileSize
                End Select
            Next
            unit_size_change = False
        End If
        message = "("
        ' Above 1024 the total is shown in whole Mb. For example, 3500 gives "3Mb", and with
        ' dest_size 32768 the percentage is Int(350000 / 32768) = 10, so the label reads "(3Mb
        ' Exported/10%)".
        If total_size > (1024) Then
            message = message & (Int(10 * Int(total_size / 1024) / 10)).ToString & "Mb"
        Else
            message = message & total_size.ToString & "kB"
        End If
        message = message & " Exported"
        If frmMain.dest_size > 0 Then
            my_percent = Int(CDbl(100 * total_size) / frmMain.dest_size)
            message = message & "/" & my_percent.ToString & "%)"
        Else
            message = message & ")"
        End If
        frmMain.sizelabel.Text = message
        ' Turns the label red once the estimate exceeds the chosen capacity.
        If my_percent > 100 Then
            frmMain.sizelabel.ForeColor = Color.Red
        Else
            frmMain.sizelabel.ForeColor = Color.Black
        End If
        Application.DoEvents()

    End Sub
    Private Sub Form5_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' When this dialog is minimised, an open file-type editor is hidden too.
        If Me.WindowState = FormWindowState.Minimized Then
            If Not IsNothing(frmEdit) Then
                If Not (frmEdit.IsDisposed) Then
                    frmEdit.Hide()
                End If
            End If
        End If
    End Sub
    Private Sub Form5_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closes the file-type editor along with this dialog.
        If Not IsNothing(frmEdit) Then
            frmEdit.Close()
        End If
    End Sub

    ''' <summary>
    ''' The two delete options exclude each other. Checking one unchecks the other, whose handler
    ''' then clears its own flag as well.
    ''' </summary>
    Private Sub chkDeleteSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteSubfolder.CheckedChanged
        If chkDeleteSubfolder.Checked Then
            delete_subfolder = True
            chkDeleteFiles.Checked = False
            delete_files = False
        Else
            delete_subfolder = False
        End If
    End Sub

    Private Sub chkDeleteFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeleteFiles.CheckedChanged
        If chkDeleteFiles.Checked Then
            delete_files = True
            chkDeleteSubfolder.Checked = False
            delete_subfolder = False
        Else
            delete_files = False
        End If
    End Sub

    Private Sub chkBatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatch.CheckedChanged
        If chkBatch.Checked Then
            nudBatch.Enabled = True
            use_batch = True
            lblBatch.Enabled = True
        Else
            nudBatch.Enabled = False
            use_batch = False
            lblBatch.Enabled = False
        End If
    End Sub

    Private Sub nudBatch_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudBatch.ValueChanged
        ' The Decimal Value is converted to Integer implicitly.
        batch_size = nudBatch.Value
    End Sub

    Private Sub nudPrefix_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPrefix.ValueChanged
        prefix_number = nudPrefix.Value
        ' For example, 42 shows as "000042_". Setting the text raises txtPrefix_TextChanged, which
        ' parses it back into nudPrefix.
        txtPrefix.Text = nudPrefix.Value.ToString("000000_")
    End Sub

    Private Sub chkBorders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorders.CheckedChanged
        If chkBorders.Checked Then
            use_borders = True
        Else
            use_borders = False
        End If
    End Sub

    Private Sub nudWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudWidth.ValueChanged
        ' Keeps exp_width equal to the box, including when the value is set by code.
        exp_width = nudWidth.Value
    End Sub

    Private Sub nudHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudHeight.ValueChanged
        exp_height = nudHeight.Value
    End Sub
    ''' <summary>
    ''' Rebuilds deviceStrings and the devices array from the options "device0" to "device" &amp;
    ''' (no_devices - 1). Each field is read up to the next "%" and then cut off the front of the
    ''' string. The array has 25 slots, so no_devices must not exceed 25.
    ''' </summary>
    Private Sub load_all_devices()
        Dim devicestring As String
        no_devices = Integer.Parse(ConfigOpt.GetOption("no_devices"))
        cbxDevice.Items.Clear()
        deviceStrings.Clear()
        For i As Integer = 0 To no_devices - 1
            devicestring = ConfigOpt.GetOption("device" & i)
            deviceStrings.Add(devicestring)
        Next
        For k As Integer = 0 To no_devices - 1
            devicestring = ConfigOpt.GetOption("device" & k)
            ' The name is everything before the first "%", so a name that contains "%" would shift
            ' every later field.
            devices(k).name = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            cbxDevice.Items.Add(devices(k).name)
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).exp_size = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).width = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).height = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            ' The stored "True" and "False" text is converted to Boolean implicitly.
            devices(k).use_borders = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).use_system_date = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).use_batches = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).batch_size = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).file_extensions = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).filterstring = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).checkstring = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).delete_subfolder = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).delete_files = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).dest_size_index = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            devices(k).dest_size = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
            devicestring = devicestring.Substring(devicestring.IndexOf("%") + 1)
            ' The trailing "%" that save_device writes lets this last field be read the same way
            ' as the others.
            devices(k).unit_size = Integer.Parse(Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%")))
        Next
    End Sub
    ''' <summary>
    ''' Makes device_no current and pushes its stored values into the Shared fields and the
    ''' controls. Control assignments raise their handlers, which overwrite some fields. unit_size
    ''' and dest_size are therefore set after cbxSize and cbxDest_Size, so the stored values win
    ''' over the presets.
    ''' </summary>
    Private Sub load_device(ByVal device_no As Integer)
        current_device = device_no
        exp_size_index = devices(device_no).exp_size
        exp_width = devices(device_no).width
        exp_height = devices(device_no).height
        cbxSize.SelectedIndex = exp_size_index
        ' Only "Custom", the last size entry, enables the width and height boxes.
        If cbxSize.SelectedIndex >= cbxSize.Items.Count - 1 Then
            nudWidth.Enabled = True
            nudHeight.Enabled = True
        Else
            nudWidth.Enabled = False
            nudHeight.Enabled = False
        End If
        nudWidth.Value = exp_width
        nudHeight.Value = exp_height
        use_borders = devices(device_no).use_borders
        If use_borders Then
            chkBorders.Checked = True
        Else
            chkBorders.Checked = False
        End If
        use_system_date = devices(device_no).use_system_date
        If use_system_date Then
            chkdatetime.Checked = True
        Else
            chkdatetime.Checked = False
        End If
        use_batch = devices(device_no).use_batches
        batch_size = devices(device_no).batch_size
        ' When batching is off, nudBatch is left alone, so batch_size keeps its stored value.
        If use_batch Then
            chkBatch.Checked = True
            nudBatch.Value = batch_size
        Else
            chkBatch.Checked = False
            nudBatch.Enabled = False
            lblBatch.Enabled = False
        End If
        ' The stored strings are restored as they are, not recomputed. SetItemChecked raises
        ' ItemCheck but not SelectedIndexChanged, so the rebuild handler does not run here.
        file_extensions = devices(device_no).file_extensions
        filterstring = devices(device_no).filterstring
        checkstring = devices(device_no).checkstring
        For k = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(k, False)
        Next
        ' A profile with nothing checked shows the first item checked, while file_extensions and
        ' filterstring keep their stored values.
        If checkstring = "," Then
            CheckedListBox1.SetItemChecked(0, True)
        Else
            process_checkstring(checkstring)
        End If
        ' If both delete flags are stored as True, the second assignment wins. Checking
        ' chkDeleteSubfolder unchecks chkDeleteFiles, whose handler clears delete_files.
        delete_files = devices(device_no).delete_files
        If delete_files Then
            chkDeleteFiles.Checked = True
        Else
            chkDeleteFiles.Checked = False
        End If
        delete_subfolder = devices(device_no).delete_subfolder
        If delete_subfolder Then
            chkDeleteSubfolder.Checked = True
            
        Else
            chkDeleteSubfolder.Checked = False
        End If
        dest_size_index = devices(device_no).dest_size_index
        cbxDest_Size.SelectedIndex = dest_size_index
        dest_size = devices(device_no).dest_size
        unit_size = devices(device_no).unit_size
        Me.Update()
    End Sub
    ''' <summary>
    ''' When loaded is True, the dialog's current settings, including the checked items, are first
    ''' copied into the profile. The entry is then always serialised into the "device" &amp;
    ''' device_id option.
    ''' </summary>
    Private Sub save_device(ByVal device_id As Integer)
        ' saves device - called from Form_OK or from save button
        If loaded Then
            checkstring = ""
            For Each selitem In CheckedListBox1.CheckedIndices
                checkstring = checkstring & selitem.ToString & ","
            Next

            devices(device_id).exp_size = exp_size_index
            devices(device_id).width = exp_width
            devices(device_id).height = exp_height
            devices(device_id).use_borders = use_borders
            devices(device_id).use_system_date = use_system_date
            devices(device_id).use_batches = use_batch
            devices(device_id).batch_size = batch_size
            devices(device_id).file_extensions = file_extensions
            devices(device_id).filterstring = filterstring
            devices(device_id).checkstring = checkstring
            devices(device_id).delete_subfolder = delete_subfolder
            devices(device_id).delete_files = delete_files
            devices(device_id).dest_size_index = dest_size_index
            devices(device_id).dest_size = dest_size
            devices(device_id).unit_size = unit_size

        End If
        ' The field order must match load_all_devices and check_for_change, and
        ' update_checkstrings expects the checkstring in the eleventh field. No field may contain
        ' "%".
        Dim devicestring As String = devices(device_id).name & "%" _
        & devices(device_id).exp_size.ToString & "%" _
        & devices(device_id).width.ToString & "%" _
        & devices(device_id).height.ToString & "%" _
         & devices(device_id).use_borders.ToString & "%" _
          & devices(device_id).use_system_date.ToString & "%" _
          & devices(device_id).use_batches.ToString & "%" _
          & devices(device_id).batch_size.ToString & "%" _
          & devices(device_id).file_extensions & "%" _
          & devices(device_id).filterstring & "%" _
          & devices(device_id).checkstring & "%" _
          & devices(device_id).delete_subfolder.ToString & "%" _
          & devices(device_id).delete_files.ToString & "%" _
          & devices(device_id).dest_size_index.ToString & "%" _
          & devices(device_id).dest_size.ToString & "%" _
          & devices(device_id).unit_size.ToString & "%"
        ConfigOpt.SetOption("device" & device_id, devicestring)
    End Sub
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' 25 is the size of the devices array.
        If Integer.Parse(ConfigOpt.GetOption("no_devices")) = 25 Then
            MessageBox.Show(("Sorry - maximum number of device types exceeded." + ControlChars.CrLf + " You need to modify one of the existing ones."), "Big Problem")
            Return
        End If
        ' Opens Form13 modally. Its devicename event then creates or overwrites a profile.
        If Not IsNothing(frmDevice) Then
            If Not (frmDevice.IsDisposed) Then
                Me.AddOwnedForm(frmDevice)
                frmDevice.ShowDialog()
                frmDevice.BringToFront()
            Else
                frmDevice = New Form13
                Me.AddOwnedForm(frmDevice)
                frmDevice.ShowDialog()
            End If
        Else
            frmDevice = New Form13
            Me.AddOwnedForm(frmDevice)
            frmDevice.ShowDialog()
            frmDevice.BringToFront()

        End If
    End Sub

    ''' <summary>
    ''' Overwrites the current profile with the dialog's settings. It does not call ConfigOpt.Store
    ''' itself.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        save_device(current_device)
    End Sub

    ''' <summary>
    ''' 99 marks "no match". If the name matches a stored profile, the last matching slot is
    ''' overwritten. Otherwise the profile is appended at index no_devices and the count is raised.
    ''' </summary>
    Private Sub frmDevice_devicename(ByVal name As String) Handles frmDevice.devicename
        Dim device_no As Integer = 99
        Dim devicestring As String
        Dim last_device As Integer = Integer.Parse(ConfigOpt.GetOption("no_devices")) - 1
        Dim stored_name As String
        For k = 0 To last_device
            devicestring = ConfigOpt.GetOption("device" & k)
            stored_name = Microsoft.VisualBasic.Left(devicestring, devicestring.IndexOf("%"))
            If stored_name = name Then
                device_no = k
            End If
        Next
        If device_no = 99 Then
            device_no = CInt(ConfigOpt.GetOption("no_devices"))
            cbxDevice.Items.Add(name)
            ConfigOpt.SetOption("no_devices", (device_no + 1).ToString)
        End If
        devices(device_no).name = name
        ' loaded is True here, so the profile takes the dialog's current settings under the new
        ' name.
        save_device(device_no)
        current_device = device_no
        ' This raises cbxDevice_SelectedIndexChanged. The profile was just saved, so
        ' check_for_change finds no difference and load_device reloads it.
        cbxDevice.SelectedIndex = device_no
    End Sub
    Private Sub cbxDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDevice.SelectedIndexChanged
        ' Ignored during Form5_Load and update_checkstrings.
        If loaded = True Then
            If cbxDevice.SelectedIndex <= no_default_devices Then
                btnDelete.Enabled = False
            Else
                btnDelete.Enabled = True
            End If
            ' The profile being left is compared with the edited fields before the newly selected
            ' one is loaded over them.
            If check_for_change(current_device) = 1 Then
                Dim answer As MsgBoxResult = MessageBox.Show(("Do you want to save changes to " _
                & devices(current_device).name & " ?"), "Device parameters changed", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = MsgBoxResult.Yes Then
                    save_device(current_device)
                End If
            End If
            load_device(cbxDevice.SelectedIndex)
        End If
    End Sub
    ''' <summary>
    ''' Checks each listed index, so "0,3," checks items 0 and 3. Every index must exist in
    ''' CheckedListBox1, or SetItemChecked throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub process_checkstring(ByVal input_string As String)
        If input_string = "," Then
            Return

        End If
        Dim item As String
        While input_string.Length > 1
            item = Microsoft.VisualBasic.Left(input_string, input_string.IndexOf(","))
            CheckedListBox1.SetItemChecked(Integer.Parse(item), True)
            input_string = input_string.Substring(input_string.IndexOf(",") + 1)
        End While
    End Sub

    ''' <summary>
    ''' Builds the same string as save_device, but from the Shared fields instead of the array. It
    ''' returns 0 when the string equals the stored one and 1 otherwise.
    ''' </summary>
    Private Function check_for_change(ByVal device_id As Integer) As Integer
        Dim existing As String = ConfigOpt.GetOption("device" & device_id)
        Dim current As String = devices(device_id).name & "%" _
        & exp_size_index.ToString & "%" _
        & exp_width.ToString & "%" _
        & exp_height.ToString & "%" _
         & use_borders.ToString & "%" _
          & use_system_date.ToString & "%" _
          & use_batch.ToString & "%" _
          & batch_size.ToString & "%" _
          & file_extensions & "%" _
          & filterstring & "%" _
          & checkstring & "%" _
          & delete_subfolder.ToString & "%" _
          & delete_files.ToString & "%" _
          & dest_size_index.ToString & "%" _
          & dest_size.ToString & "%" _
          & unit_size.ToString & "%"
        If current = existing Then Return 0
        Return 1
    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' The drive size is shown only when the typed folder exists. Otherwise txtSpace keeps its
        ' previous text.
        If Not Directory.Exists(TextBox1.Text) Then
        Else
            txtSpace.Text = getSpace()
        End If

    End Sub

    ''' <summary>
    ''' Reports the total size of the drive holding TextBox1's folder, found from its first three
    ''' characters such as "D:\". For example, 500107862016 bytes gives floor(log1024) = 3 and is
    ''' shown as "465.76  GB".
    ''' </summary>
    Private Function getSpace() As String
        Dim Suffix As String() = New String() {" Bytes", " KB", " MB", " GB", " TB"}
        Dim bytes As Double
        Dim pBytes As Double
        Dim drive As String
        Dim bytecount As String
        Dim di As System.IO.DriveInfo
        drive = Microsoft.VisualBasic.Left(TextBox1.Text, 3)
        ' A network share ("\\server\share") has no drive letter, and DriveInfo refuses it: no
        ' size is shown then.
        Try
            di = New System.IO.DriveInfo(drive)
            bytes = di.TotalSize
        Catch ex As ArgumentException
            Return ""
        End Try
        Try
            pBytes = Math.Floor(Math.Log(bytes, 1024))
            bytecount = (Math.Round(bytes / Math.Pow(1024, pBytes), 2) & " " & Suffix(pBytes))
        Catch ex As Exception
            ' If the unit calculation fails, the raw byte count is returned as text.
            bytecount = bytes
        End Try
        Return bytecount

    End Function

    Private Sub chkdatetime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkdatetime.CheckedChanged
        ' Sets whether export replaces a picture's taken date with the export date.
        If chkdatetime.Checked = True Then
            use_system_date = True
        Else
            use_system_date = False
        End If
    End Sub
    Private Sub txtPrefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        ' The last character is treated as the "_" suffix and dropped, and the rest is parsed as
        ' digits. "000000_" maps to 1 and "000101_" to 100. Empty or non-digit text leaves the
        ' number as it is, and a value above 999000 is rejected by nudPrefix.
        Dim typed As Integer
        If txtPrefix.Text = "000000_" Then
            nudPrefix.Value = 1
        ElseIf txtPrefix.Text = "000101_" Then
            nudPrefix.Value = Int32.Parse((Microsoft.VisualBasic.Left(txtPrefix.Text, txtPrefix.Text.Length - 1)) - 1)
        ElseIf Int32.TryParse(Microsoft.VisualBasic.Left(txtPrefix.Text, Math.Max(txtPrefix.Text.Length - 1, 0)), Globalization.NumberStyles.None, Nothing, typed) Then
            nudPrefix.Value = typed
        End If

    End Sub
    ''' <summary>
    ''' Removes the selected profile, closes the gap in the "device" numbering, and reloads
    ''' everything from the configuration.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim device_no As Integer = cbxDevice.SelectedIndex
        Dim answer As MsgBoxResult = MessageBox.Show(("Do you want to Delete the selected Device - " _
                & cbxDevice.Items(device_no) & "?"), "Device Deletion", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer = MsgBoxResult.Yes Then
            ' Reloads first so that deviceStrings mirrors the stored strings in combo order.
            load_all_devices()
            ' The Collection is 1-based, so combo index n is item n + 1.
            deviceStrings.Remove(device_no + 1)
            no_devices = no_devices - 1
            ConfigOpt.SetOption("no_devices", no_devices)
            Dim newindex As Integer = cbxDevice.SelectedIndex
            ' current_device is taken from the configuration, the device last confirmed with OK,
            ' not the one shown in the combo. Deleting it makes Default current; a later one moves up.
            current_device = Integer.Parse(ConfigOpt.GetOption("current_device"))
            If current_device = device_no Then
                current_device = 0
                ConfigOpt.SetOption("current_devicename", devices(0).name)
            ElseIf current_device > device_no Then
                current_device -= 1
            End If
            ConfigOpt.SetOption("current_device", current_device)
            ' The remaining strings are rewritten to consecutive keys. The old highest key falls
            ' outside the new no_devices, so it is no longer read.
            For counter As Integer = 0 To no_devices - 1
                ConfigOpt.SetOption("device" & counter, deviceStrings.Item(counter + 1))
            Next
            ConfigOpt.Store()
            load_all_devices()
            load_device(current_device)
            ' With loaded True, this may raise cbxDevice_SelectedIndexChanged, which compares and
            ' reloads the selected profile.
            cbxDevice.SelectedIndex = current_device
        Else
            Return
        End If

    End Sub

End Class
