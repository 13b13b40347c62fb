''' <summary>
''' Drives the main window end to end. Each test starts frmMain through StartMain, sometimes with
''' command-line paths, then acts through menu items, buttons and private handlers reached by
''' CallPrivate. It then checks the list view, the shared frmMain fields and the ConfigOpt options.
''' Dialogs raised on the way are answered through Answering or ChoosingFile, and Answering's result
''' lets a test assert which prompts appeared and in what order. Every test except the exit one
''' closes the window in a Finally block, so a failed assertion does not leave a form open for the
''' next test. Pictures are small JPEG files made by MakePicture in folders from NewFolder.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub FirstStartWritesTheNineDevicesAndOpensEmpty()
        Dim main As frmMain = StartMain()
        Try
            ' On this first start the window stores nine devices, device0 to device8, the last
            ' named Backup, and writes Option.cfg. The current device is Default with an export
            ' width of 800, and Save stays disabled on the empty list.
            Assert.Equal("9", ConfigOpt.GetOption("no_devices"))
            Assert.Equal("True", ConfigOpt.GetOption("update163"))
            Assert.StartsWith("Backup%", ConfigOpt.GetOption("device8"))
            Assert.True(IO.File.Exists(IO.Path.Combine(frmMain.MyAppDataFolderPath, "Option.cfg")))
            Assert.Equal(0, main.ListView1.Items.Count)
            Assert.Equal("Default", frmMain.current_devicename)
            Assert.Equal(800, frmMain.exp_width)
            Assert.False(main.btnSave.Enabled)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineImportsFilesFoldersAndLists()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 40, 30)
        Dim inner As String = NewFolder("inner")
        Dim b As String = MakePicture(inner, "b.jpg", 40, 30)
        Dim main As frmMain = StartMain(a, inner)
        Try
            ' The command line held a file and a folder: the folder adds the picture inside it
            ' after the file, giving {a, b}, and the list counts as changed.
            Assert.Equal({a, b}, ListPaths(main))
            Assert.True(main.btnTransferTo.Enabled)
            Assert.True(frmMain.list_changed)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub AMissingListOnTheCommandLineIsReportedAndTheWindowOpens()
        Dim gone As String = IO.Path.Combine(NewFolder("pics"), "gone.dpf")
        Dim main As frmMain = Nothing
        ' The .dpf path was never written, so the only prompt expected is "File trouble", and
        ' afterwards the window still shows with an empty list.
        Assert.Equal({"File trouble"}, Answering(Sub() main = StartMain(gone), "OK"))
        Try
            Assert.True(main.Visible)
            Assert.Equal(0, main.ListView1.Items.Count)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ImportFilesAndFolderThroughTheirDialogs()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 40, 30)
        Dim b As String = MakePicture(pics, "b.jpg", 30, 40)
        ' The .ini file sits in the picture folder so the folder import can be seen to leave it
        ' out.
        IO.File.WriteAllText(IO.Path.Combine(pics, "notes.ini"), "skipped")
        Dim main As frmMain = StartMain()
        Try
            ' The file dialog receives both names quoted in one string, and the two files are
            ' added in that order.
            ChoosingFile(Sub() main.mnuImportFile.PerformClick(), """" & a & """ """ & b & """")
            Assert.Equal({a, b}, ListPaths(main))
            Assert.Equal("2", main.lblCount.Text)
            Assert.True(main.mnuSave.Enabled)
            main.FolderBrowserDialog1.SelectedPath = pics
            Answering(Sub() main.btnFolderImport.PerformClick(), "OK")
            Assert.Equal(4, main.ListView1.Items.Count)
            ' The folder import adds a and b a second time, so duplicates are kept and the count
            ' goes from 2 to 4. The added rows are sorted before comparing because the folder's
            ' enumeration order is not fixed.
            Assert.Equal({a, b}, ListPaths(main).Skip(2).OrderBy(Function(p) p))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheListAndOpenReadsItBack()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 40, 30)
        Dim b As String = MakePicture(pics, "b.jpg", 40, 30)
        Dim list As String = IO.Path.Combine(pics, "list.dpf")
        Dim main As frmMain = StartMain(a, b)
        Try
            ' b is bookmarked before saving, and in the written list a bookmarked path ends with
            ' "*". The header reads "1,0,Default" here, against "0,0,Default" in the exit test,
            ' where nothing is bookmarked.
            main.bookmarks.Add(b)
            ChoosingFile(Sub() main.mnuSaveAs.PerformClick(), list)
            Assert.Equal({"1,0,Default", a, b & "*"}, IO.File.ReadAllLines(list))
            Assert.False(frmMain.list_changed)
            Assert.Equal(list, frmMain.open_file)

            ' Clear asks for confirmation, and Yes empties the list. Opening the saved list
            ' restores both paths and the bookmark from its "*" suffix.
            Answering(Sub() main.btnClear.PerformClick(), "Yes")
            Assert.Equal(0, main.ListView1.Items.Count)
            ChoosingFile(Sub() main.mnuOpen.PerformClick(), list)
            Assert.Equal({a, b}, ListPaths(main))
            Assert.Equal({b}, main.bookmarks.Cast(Of String))

            Answering(Sub() main.btnClear.PerformClick(), "Yes")
            ' The saved list also becomes the first recent entry on the File menu, the one whose
            ' text starts with "&1", and clicking it reopens the list.
            Dim recent As MenuItem = main.mnuFile.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text.StartsWith("&1"))
            Assert.EndsWith("list.dpf", recent.Text)
            recent.PerformClick()
            Assert.Equal({a, b}, ListPaths(main))

            ' A list whose first line can't be read is reported, and the next list still opens.
            Dim bad As String = IO.Path.Combine(pics, "bad.dpf")
            IO.File.WriteAllLines(bad, {"no header", a})
            ' For the unreadable header the first prompt is answered No, then a "File error"
            ' notice follows. The next open of the good list raises no prompt and loads both
            ' paths.
            Assert.Equal({"What do you want to do?", "File error"}, Answering(Sub() ChoosingFile(Sub() main.mnuOpen.PerformClick(), bad), "No", "OK"))
            Assert.Empty(Answering(Sub() ChoosingFile(Sub() main.mnuOpen.PerformClick(), list), "OK"))
            Assert.Equal({a, b}, ListPaths(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ReorderButtonsMoveTheSelection()
        Dim pics As String = NewFolder("pics")
        Dim p = {"a", "b", "c", "d"}.Select(Function(n) MakePicture(pics, n & ".jpg", 20, 20)).ToArray()
        Dim main As frmMain = StartMain(p)
        Dim order = Function() String.Join("", ListPaths(main).Select(Function(x) IO.Path.GetFileNameWithoutExtension(x)))
        Try
            ' c at index 2 is selected and the selection moves with it: Top gives cabd with c at
            ' 0, Down acbd, Bottom abdc, and Up abcd, which leaves c selected at index 2 again.
            main.ListView1.Items(2).Selected = True
            main.btnTop.PerformClick()
            Assert.Equal("cabd", order())
            main.btnDown.PerformClick()
            Assert.Equal("acbd", order())
            main.btnBottom.PerformClick()
            Assert.Equal("abdc", order())
            main.btnUp.PerformClick()
            Assert.Equal("abcd", order())
            Assert.True(main.ListView1.Items(2).Selected)
            ' Home and End on an empty list move nothing.
            CallPrivate(main, "clear_list")
            ' clear_list empties the view without the Clear confirmation, so the key handler runs
            ' on zero items.
            CallPrivate(main, "ListView1_KeyDown", main.ListView1, New KeyEventArgs(Keys.Home))
            CallPrivate(main, "ListView1_KeyDown", main.ListView1, New KeyEventArgs(Keys.End))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub DraggingARowMovesItAndDroppingAFolderImportsIt()
        Dim pics As String = NewFolder("drag")
        Dim a As String = MakePicture(pics, "a.jpg", 20, 20)
        Dim b As String = MakePicture(pics, "b.jpg", 20, 20)
        ' A folder whose name holds a dot is still a folder.
        Dim dotted As String = IO.Path.Combine(pics, "john.doe")
        IO.Directory.CreateDirectory(dotted)
        Dim c As String = MakePicture(dotted, "c.jpg", 20, 20)
        Dim main As frmMain = StartMain(a, b)
        Try
            main.ListView1.Items(0).Selected = True
            Dim target As Rectangle = main.ListView1.Items(1).Bounds
            ' The drop point is two pixels inside the bottom of row 1, so the dragged row 0 ends
            ' up after b, giving {b, a}.
            Dim over As Point = main.ListView1.PointToScreen(New Point(target.X + 2, target.Bottom - 2))
            Dim rows As New DragEventArgs(New DataObject(main.ListView1.SelectedItems), 0, over.X, over.Y, DragDropEffects.Move, DragDropEffects.None)
            ' The drag carries the selected ListViewItems themselves, and DragOver must set the
            ' effect to Move before DragDrop reorders them.
            CallPrivate(main, "ListView1_DragOver", main.ListView1, rows)
            Assert.Equal(DragDropEffects.Move, rows.Effect)
            CallPrivate(main, "ListView1_DragDrop", main.ListView1, rows)
            Assert.Equal({b, a}, ListPaths(main))

            Dim folder As New DragEventArgs(New DataObject(DataFormats.FileDrop, {dotted}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            CallPrivate(main, "ListView1_DragOver", main.ListView1, folder)
            ' Dropping the dotted folder as a FileDrop appends its picture c at the end with no
            ' prompt.
            Assert.Empty(Answering(Sub() CallPrivate(main, "ListView1_DragDrop", main.ListView1, folder), "OK"))
            Assert.Equal({b, a, c}, ListPaths(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectionAndSelectsTheNext()
        Dim pics As String = NewFolder("pics")
        Dim p = {"a", "b", "c"}.Select(Function(n) MakePicture(pics, n & ".jpg", 20, 20)).ToArray()
        Dim main As frmMain = StartMain(p)
        Try
            main.ListView1.Items(1).Selected = True
            main.btnDelete.PerformClick()
            ' Deleting row 1 of three removes only the list entry, and the file stays on disk. The
            ' row that slid into index 1, formerly c, becomes selected.
            Assert.Equal({p(0), p(2)}, ListPaths(main))
            Assert.True(main.ListView1.Items(1).Selected)
            Assert.True(IO.File.Exists(p(1)))
            main.ListView1.Items(0).Selected = True
            ' The second delete is answered No, and the list keeps both rows.
            Answering(Sub() main.btnDelete.PerformClick(), "No")
            Assert.Equal(2, main.ListView1.Items.Count)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub RotateWritesARotatedCopyInPlaceOfTheItem()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 20, 20)
        Dim b As String = MakePicture(pics, "b.jpg", 60, 40)
        Dim main As frmMain = StartMain(a, b)
        Try
            main.ListView1.Items(1).Selected = True
            ' b is 60 x 40, so the right-rotated copy is 40 x 60. The copy is saved beside the
            ' original as "(Rotated) b.jpg" and takes b's place in the list, while b stays on
            ' disk.
            main.btnRotate_right.PerformClick()
            Dim rotated As String = IO.Path.Combine(pics, "(Rotated) b.jpg")
            Assert.Equal({a, rotated}, ListPaths(main))
            Using img As Image = Image.FromFile(rotated)
                Assert.Equal(New Size(40, 60), img.Size)
            End Using
            Assert.True(IO.File.Exists(b))

            ' With MnuDeleteRotatedFile clicked, deleting the rotated entry also deletes its file.
            main.MnuDeleteRotatedFile.PerformClick()
            main.btnDelete.PerformClick()
            Assert.Equal({a}, ListPaths(main))
            Assert.False(IO.File.Exists(rotated))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ThumbnailSizeChangeKeepsTheList()
        Dim pics As String = NewFolder("pics")
        Dim p = {"a", "b"}.Select(Function(n) MakePicture(pics, n & ".jpg", 30, 20)).ToArray()
        Dim main As frmMain = StartMain(p)
        Try
            ' Small thumbnails rebuild the images without losing rows: the 30 x 20 pictures come
            ' out 27 x 18, the same 3:2 shape, both on the ImageList and on each item's image. The
            ' choice is stored as thumbsize 1, and no tmp.tmp is left behind.
            main.mnuthmbsmall.PerformClick()
            Assert.Equal(p, ListPaths(main))
            Assert.Equal(New Size(27, 18), main.ImageList1.ImageSize)
            Assert.Equal(New Size(27, 18), main.ImageList1.Images(main.ListView1.Items(1).ImageIndex).Size)
            Assert.True(frmMain.list_changed)
            Assert.False(IO.File.Exists(IO.Path.Combine(frmMain.MyAppDataFolderPath, "tmp.tmp")))
            Assert.Equal("1", ConfigOpt.GetOption("thumbsize"))
        Finally
            CloseMain(main)
        End Try
    End Sub
    <Fact>
    Public Sub ExitOffersToSaveAChangedList()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 20, 20)
        Dim list As String = IO.Path.Combine(pics, "exit.dpf")
        Dim main As frmMain = StartMain(a)
        ' With open_file already set, Yes to "Check save" writes to that path and the window
        ' closes. There is no Finally here because exiting disposes the form itself.
        frmMain.open_file = list
        Assert.Equal({"Check save"}, Answering(Sub() main.mnuExit.PerformClick(), "Yes"))
        Assert.True(main.IsDisposed)
        Assert.Equal({"0,0,Default", a}, IO.File.ReadAllLines(list))
    End Sub
End Class
