''' <summary>Destination > Options (Form5) with its New device and file type dialogs, About, and Paste.</summary>
Public Class OptionsTests
    ''' <summary>
    ''' Runs action; each new form of type T that shows meanwhile is handed to answer. A failure
    ''' inside answer closes that form, so a modal one returns, and is thrown afterwards. The forms
    ''' are disposed at the end: the program keeps its closed dialogs, and Mono's finalizer of an
    ''' owned form can fail at unload (GDI+ InvalidParameter), failing the run.
    ''' </summary>
    Private Sub Handling(Of T As Form)(ByVal action As Action, ByVal answer As Action(Of T))
        ' Forms already handed to answer, each answered once; all of them are disposed in the
        ' Finally block.
        Dim done As New List(Of Form)
        Dim failure As Exception = Nothing
        Try
            WhileRunning(action, Sub()
                                     ' Form5's Load runs Application.DoEvents, so the timer can tick inside a Load.
                                     If New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad") Then Return
                                     For Each f As T In OpenForms().OfType(Of T)()
                                         ' A form is skipped once answered or while hidden, so a
                                         ' dialog open across several ticks is answered only once,
                                         ' and kept closed dialogs are passed over.
                                         If done.Contains(f) OrElse Not f.Visible Then Continue For
                                         done.Add(f)
                                         Try
                                             answer(f)
                                         Catch ex As Exception
                                             failure = ex
                                             ' Closing the failing form ends its ShowDialog, so
                                             ' action returns and the failure is rethrown after
                                             ' the run instead of the test hanging.
                                             f.Close()
                                         End Try
                                     Next
                                 End Sub)
        Finally
            done.ForEach(Sub(f) f.Dispose())
        End Try
        ' Fails when no visible form of type T was seen at any tick while action ran.
        Assert.True(done.Count > 0, GetType(T).Name & " never showed")
        If failure IsNot Nothing Then Throw failure
    End Sub

    Private Function StoredDevices() As List(Of String)
        ' Reads device0 up to device(no_devices - 1), which with nine devices is device0 to
        ' device8.
        Return Enumerable.Range(0, CInt(ConfigOpt.GetOption("no_devices"))).Select(Function(k) ConfigOpt.GetOption("device" & k)).ToList()
    End Function

    <Fact>
    Public Sub ChoosingADeviceFillsTheFieldsAndOKStoresIt()
        Dim main As frmMain = StartMain()
        Try
            Handling(Of Form5)(Sub() main.mnuSetDest.PerformClick(),
                Sub(f5)
                    ' Each built-in device's size choice fits its own size, so leaving it asks nothing.
                    f5.cbxDevice.SelectedIndex = 8
                    Assert.Equal("Use original size", f5.cbxSize.Text)
                    Assert.Equal(0D, f5.nudWidth.Value)
                    ' Moving from device 8 to device 2 raises no prompt, and the fields take
                    ' device 2's values: 720 x 540 with file types 0 and 1 checked.
                    Assert.Empty(Answering(Sub() f5.cbxDevice.SelectedIndex = 2, "No"))
                    Assert.Equal(720D, f5.nudWidth.Value)
                    Assert.Equal(540D, f5.nudHeight.Value)
                    Assert.Equal({0, 1}, f5.CheckedListBox1.CheckedIndices.Cast(Of Integer)())
                    ' A cleared or mistyped prefix leaves the number; 4Gb is a size like the others.
                    f5.txtPrefix.Text = ""
                    f5.txtPrefix.Text = "12a_"
                    Assert.Equal(1D, f5.nudPrefix.Value)
                    f5.cbxDest_Size.SelectedIndex = 9
                    ' OK asks "Device parameters changed". Answering No still makes device 2
                    ' current, stored as current_device=2 both in ConfigOpt and in Option.cfg, and
                    ' size choice 9 becomes dest_size 4194304.
                    Assert.Equal({"Device parameters changed"}, Answering(Sub() f5.btnOK.PerformClick(), "No"))
                End Sub)
            Assert.Equal(4194304, frmMain.dest_size)
            Assert.Equal("Philips DPF", frmMain.current_devicename)
            Assert.Equal(2, frmMain.current_device)
            Assert.Equal(720, frmMain.exp_width)
            Assert.EndsWith("jpgbmp", frmMain.file_extensions)
            Assert.Equal("2", ConfigOpt.GetOption("current_device"))
            Assert.Contains("current_device=2", IO.File.ReadAllLines(IO.Path.Combine(frmMain.MyAppDataFolderPath, "Option.cfg")))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub NewAddsADeviceRefusingAnEmptyNameAndDeleteRemovesIt()
        Dim main As frmMain = StartMain()
        Dim before As List(Of String) = StoredDevices()
        ' add_device opens Form13 from Form5's New button. OK with the empty name must show "New
        ' Device" and keep Form13 open, then OK with the given name adds the device.
        Dim add_device = Sub(f5 As Form5, name As String) Handling(Of Form13)(Sub() f5.btnNew.PerformClick(),
                Sub(d)
                    Assert.Equal({"New Device"}, Answering(Sub() d.btnOK.PerformClick(), "OK"))
                    Assert.True(d.Visible, "Form13 closed")
                    d.txtName.Text = name
                    d.btnOK.PerformClick()
                End Sub)
        Try
            Handling(Of Form5)(Sub() main.mnuSetDest.PerformClick(),
                Sub(f5)
                    ' A new device takes the settings shown, here Philips DPF's.
                    f5.cbxDevice.SelectedIndex = 2
                    add_device(f5, "My Frame")
                    Assert.Equal("10", ConfigOpt.GetOption("no_devices"))
                    ' The new device is device9: device 2's stored record with only its name field
                    ' changed. It becomes the selection with Delete enabled.
                    Assert.Equal(before(2).Replace("Philips DPF%", "My Frame%"), ConfigOpt.GetOption("device9"))
                    Assert.Equal("My Frame", f5.cbxDevice.Text)
                    Assert.True(f5.btnDelete.Enabled, "Delete disabled")
                    ' Deleting it after Yes restores the stored table exactly. The selection moves
                    ' to Default, with width 800, and Delete is disabled again there.
                    Assert.Equal({"Device Deletion"}, Answering(Sub() f5.btnDelete.PerformClick(), "Yes"))
                    Assert.Equal(before, StoredDevices())
                    Assert.Equal("Default", f5.cbxDevice.Text)
                    Assert.Equal(800D, f5.nudWidth.Value)
                    Assert.False(f5.btnDelete.Enabled, "Delete enabled")
                    ' Other becomes device9 and My Frame device10, and OK makes My Frame the
                    ' current device.
                    add_device(f5, "Other")
                    add_device(f5, "My Frame")
                    f5.btnOK.PerformClick()
                End Sub)
            ' Deleting a device before the current one keeps it current; deleting that makes Default current.
            Handling(Of Form5)(Sub() main.mnuSetDest.PerformClick(),
                Sub(f5)
                    Assert.Equal("My Frame", f5.cbxDevice.Text)
                    ' Index 9 is Other: removing it shifts My Frame from 10 to 9, and the stored
                    ' current_device follows from 10 to 9.
                    f5.cbxDevice.SelectedIndex = 9
                    Answering(Sub() f5.btnDelete.PerformClick(), "Yes")
                    Assert.Equal("My Frame", f5.cbxDevice.Text)
                    Assert.Equal("9", ConfigOpt.GetOption("current_device"))
                    Answering(Sub() f5.btnDelete.PerformClick(), "Yes")
                    Assert.Equal(before, StoredDevices())
                    Assert.Equal("Default", f5.cbxDevice.Text)
                    f5.btnCancel.PerformClick()
                End Sub)
            ' current_device reads 0 after Cancel, so the change of current device from deleting
            ' My Frame was stored at once rather than on OK.
            Assert.Equal("0", ConfigOpt.GetOption("current_device"))
            ' New takes devices up to the 25th.
            For k As Integer = 9 To 21
                ' Thirteen copies of Default, device9 to device21, bring the table to 22 devices.
                ' New then adds device22, named "Device 22", and the count becomes 23.
                ConfigOpt.SetOption("device" & k, before(0).Replace("Default%", "Device " & k & "%"))
            Next
            ConfigOpt.SetOption("no_devices", "22")
            Handling(Of Form5)(Sub() main.mnuSetDest.PerformClick(),
                Sub(f5)
                    add_device(f5, "Device 22")
                    Assert.Equal("Device 22", f5.cbxDevice.Text)
                    f5.btnCancel.PerformClick()
                End Sub)
            Assert.Equal("23", ConfigOpt.GetOption("no_devices"))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub AddingAndRemovingATypeRenumbersEveryDevicesCheckedTypes()
        Dim main As frmMain = StartMain()
        Try
            Dim before As List(Of String) = StoredDevices()
            Handling(Of Form5)(Sub() main.mnuSetDest.PerformClick(),
                Sub(f5)
                    ' The height is taken before editing, so the end can show that adding and
                    ' removing a type leaves Form5's size unchanged.
                    Dim height As Integer = f5.Height
                    f5.btnEdit.PerformClick()
                    Dim ed As frmEditFileList = OpenForms().OfType(Of frmEditFileList).Single()
                    ed.lstTypes.SelectedIndex = 1
                    ed.txtExtension.Text = "png"
                    ed.txtDescription.Text = "Portable Network Graphics"
                    ed.btnAdd.PerformClick()
                    ' Inserting png at index 1 pushes every later type down one, so "(*.*) -
                    ' Anything" moves to 13. Each device's checked list (field 10 of its
                    ' %-separated record) shifts the indices at 1 or above: "12," becomes "13,"
                    ' and "0,1,7," becomes "0,2,8,".
                    Assert.Equal("(*.png) - Portable Network Graphics", f5.CheckedListBox1.Items(1))
                    Assert.Equal("(*.*) - Anything", f5.CheckedListBox1.Items(13))
                    Dim renumbered As String() = {"13,", "13,", "0,2,", "0,2,8,", "0,8,", "0,8,", "0,8,", "0,8,", "0,8,"}
                    Dim after As List(Of String) = StoredDevices()
                    For k As Integer = 0 To 8
                        Dim fields As String() = before(k).Split("%"c)
                        fields(10) = renumbered(k)
                        Assert.Equal(String.Join("%", fields), after(k))
                    Next
                    ed.lstTypes.SelectedIndex = 1
                    ' Removing the same type undoes the shift, so every device record is back as
                    ' before, 13 types remain and Remove is left disabled.
                    ed.btnRemove.PerformClick()
                    Assert.False(ed.btnRemove.Enabled)
                    Assert.Equal(before, StoredDevices())
                    Assert.Equal(13, ed.lstTypes.Items.Count)
                    Assert.Equal(height, f5.Height)
                    f5.btnCancel.PerformClick()
                End Sub)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim main As frmMain = StartMain()
        Try
            main.mnuAbout.PerformClick()
            Dim about As frmAbout = OpenForms().OfType(Of frmAbout).Single()
            Assert.Equal("Version 1.6.3", about.lblVersion.Text)
            about.btnOK.PerformClick()
            ' OK disposes the About form rather than only hiding it.
            Assert.True(about.IsDisposed)
        Finally
            CloseMain(main)
        End Try
    End Sub

    Private Sub CopyFiles(ByVal ParamArray files As String())
        Dim list As New Specialized.StringCollection
        list.AddRange(files)
        ' The paths go on the clipboard as a file-drop list, the clipboard format these paste
        ' tests use.
        Clipboard.SetFileDropList(list)
    End Sub

    <Fact>
    Public Sub PasteWithoutASelectionAppends()
        Dim folder As String = NewFolder("paste")
        Dim a As String = MakePicture(folder, "a.jpg", 40, 30)
        Dim b As String = MakePicture(folder, "b.jpg", 40, 30)
        Dim main As frmMain = StartMain(a)
        Try
            CopyFiles(b)
            ' With nothing selected, paste puts b after a.
            main.mnuPaste.PerformClick()
            Assert.Equal({a, b}, ListPaths(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub PasteAboveOrBelowTheSelection()
        Dim folder As String = NewFolder("paste")
        Dim a As String = MakePicture(folder, "a.jpg", 40, 30)
        Dim b As String = MakePicture(folder, "b.jpg", 40, 30)
        Dim c As String = MakePicture(folder, "c.jpg", 40, 30)
        Dim d As String = MakePicture(folder, "d.jpg", 40, 30)
        Dim main As frmMain = StartMain(a, b)
        Try
            CopyFiles(c)
            main.ListView1.Items(1).Selected = True
            ' With a row selected, paste asks "Add photos from Clipboard". Above inserts before
            ' the selected b, and Below inserts after the selected a.
            Assert.Equal({"Add photos from Clipboard"}, Answering(Sub() main.mnuPaste.PerformClick(), "Above"))
            Assert.Equal({a, c, b}, ListPaths(main))
            CopyFiles(d)
            main.ListView1.SelectedItems.Clear()
            main.ListView1.Items(0).Selected = True
            Answering(Sub() main.mnuPaste.PerformClick(), "Below")
            Assert.Equal({a, d, c, b}, ListPaths(main))
            ' The selected item's file may have gone since it was listed.
            Dim e As String = MakePicture(folder, "e.jpg", 40, 30)
            CopyFiles(e)
            ' a's file is deleted before pasting above it, yet e still goes in front of a and a
            ' stays listed.
            IO.File.Delete(a)
            Answering(Sub() main.mnuPaste.PerformClick(), "Above")
            Assert.Equal({e, a, d, c, b}, ListPaths(main))
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
