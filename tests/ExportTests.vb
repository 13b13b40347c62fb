Imports System.IO

Public Class ExportTests
    ''' <summary>Sets the options as Form5's OK does for the Default device, with this destination.</summary>
    Private Sub SetDefault(ByVal destination As String)
        ' Every option is set on each call, not only those a test varies, so tests start alike and
        ' then override single fields after this call.
        frmMain.file_destination = destination
        frmMain.exp_width = 800 : frmMain.exp_height = 600 : frmMain.exp_size_index = 3
        frmMain.use_borders = True : frmMain.use_system_date = False
        frmMain.use_prefix = False : frmMain.prefix_number = 1
        frmMain.use_batch = False : frmMain.batch_size = 50
        frmMain.delete_files = True : frmMain.delete_subfolder = False
    End Sub

    ''' <summary>Runs the action, answers the buttons, and returns the report's lines when it closes.</summary>
    Private Function Export(ByVal action As Action, ParamArray buttons As String()) As List(Of String)
        Dim lines As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside modal dialogs, so it can read and close the report while the action runs.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As frmExportReport In OpenForms().OfType(Of frmExportReport)()
                                       ' An enabled OK is taken as the report being complete; its
                                       ' lines are copied before the click closes it, and a report
                                       ' from each export is appended in order.
                                       If f.Visible AndAlso f.btnOK.Enabled Then
                                           lines.AddRange(f.lstReport.Items.Cast(Of String))
                                           f.btnOK.PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            Answering(action, buttons)
        Finally
            ' Disposing stops the timer so it cannot close a report in a later test.
            timer.Dispose()
        End Try
        ' Empty when no report reached an enabled OK, as when the export was stopped before
        ' writing.
        Return lines
    End Function

    ''' <summary>
    ''' Starts the main window and imports the files without thumbnails: the placeholder thumbnail
    ''' of a non-picture lies beside the program, not beside the test runner.
    ''' </summary>
    Private Function StartWith(ParamArray files As String()) As frmMain
        Dim main As frmMain = StartMain()
        ' Switched on before the first add_file, so no file in the loop gets a thumbnail.
        main.mnuNoThumbs.PerformClick()
        For Each f As String In files
            CallPrivate(main, "add_file", f)
        Next
        CallPrivate(main, "list_imported")
        Return main
    End Function

    Private Function Names(ByVal folder As String) As String()
        ' Only files directly in the folder, sorted ordinally so six-digit prefixes order by
        ' number and results do not depend on culture.
        Return Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub DefaultDeviceScalesPicturesWithBarsAndCopiesOtherFiles()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        ' A 4:1 and a 1:4 picture, so one is limited by the 800 width and the other by the 600
        ' height.
        Dim wide As String = MakePicture(source, "wide.jpg", 400, 100)
        Dim tall As String = MakePicture(source, "tall.jpg", 100, 400)
        Dim text As String = Path.Combine(source, "notes.txt")
        File.WriteAllText(text, "hello")
        Dim main As frmMain = StartWith(wide, tall, text)
        Try
            SetDefault(dest)
            Dim lines = Export(Sub() main.btnTransferTo.PerformClick())
            Assert.Equal({"notes.txt", "tall.jpg", "wide.jpg"}, Names(dest))
            Assert.Equal("hello", File.ReadAllText(Path.Combine(dest, "notes.txt")))
            Using w As New Bitmap(Path.Combine(dest, "wide.jpg")), t As New Bitmap(Path.Combine(dest, "tall.jpg"))
                Assert.Equal(New Size(800, 600), w.Size)
                Assert.Equal(New Size(800, 600), t.Size)
                ' 400x100 scales to 800x200 centred in 800x600, leaving 200-pixel bars above and
                ' below: (400,10) is in the dark top bar, (400,300) in the picture.
                Assert.True(w.GetPixel(400, 10).GetBrightness() < 0.1 And w.GetPixel(400, 300).GetBrightness() > 0.2)
                ' 100x400 scales to 150x600, leaving 325-pixel bars at each side: (10,300) is in
                ' the left bar, (400,300) in the picture.
                Assert.True(t.GetPixel(10, 300).GetBrightness() < 0.1 And t.GetPixel(400, 300).GetBrightness() > 0.2)
            End Using
            ' Report lines follow list order, wide, tall, notes; from index 5 on they list the
            ' destination's files, indented four spaces.
            Assert.Equal("1. wide.jpg: written as wide.jpg", lines(0))
            Assert.Equal("3. notes.txt: copied as notes.txt", lines(2))
            Assert.Equal({"    notes.txt", "    tall.jpg", "    wide.jpg"}, lines.Skip(5).ToArray())
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub PrefixNumbersFollowExistingFilesAndFillAGap()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        ' The destination already holds numbers 1, 2 and 4 across pictures and other files.
        MakePicture(dest, "000001_a.jpg", 10, 10)
        MakePicture(dest, "000002_b.jpg", 10, 10)
        File.WriteAllText(Path.Combine(dest, "000004_c.txt"), "c")
        Dim text As String = Path.Combine(source, "t.txt")
        File.WriteAllText(text, "t")
        Dim main As frmMain = StartWith(MakePicture(source, "p.jpg", 40, 30), text)
        Try
            SetDefault(dest)
            ' With delete_files off those files stay, so the numbering has to work around them;
            ' this export runs from the menu instead of the button.
            frmMain.delete_files = False : frmMain.use_prefix = True
            Export(Sub() main.mnuExport.PerformClick())
            ' The picture takes the gap at 3 and the text file the next number after the highest,
            ' 5.
            Assert.Equal({"000001_a.jpg", "000002_b.jpg", "000003_p.jpg", "000004_c.txt", "000005_t.txt"}, Names(dest))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub BatchesGoToFoldersOfTheirOwnEachNumberedFromTheStart()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        Dim main As frmMain = StartMain(MakePicture(source, "a.jpg", 40, 30), MakePicture(source, "b.jpg", 40, 30), MakePicture(source, "c.jpg", 40, 30))
        Try
            SetDefault(dest)
            frmMain.exp_width = 720 : frmMain.exp_height = 540
            ' Three pictures in batches of two give two folders, the second holding one.
            frmMain.use_batch = True : frmMain.batch_size = 2 : frmMain.use_prefix = True
            frmMain.delete_files = False : frmMain.delete_subfolder = True
            Export(Sub() main.btnTransferTo.PerformClick())
            ' Prefix numbers restart at 000001 in each batch folder.
            Assert.Equal({"000001_a.jpg", "000002_b.jpg"}, Names(Path.Combine(dest, "Batch 001")))
            Assert.Equal({"000001_c.jpg"}, Names(Path.Combine(dest, "Batch 002")))
            ' No file is written to the destination itself.
            Assert.Empty(Names(dest))
            ' strFolderName ends as the destination, not the last batch folder.
            Assert.Equal(dest, frmMain.strFolderName)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub OriginalSizeCopiesPicturesAndAStandardSizeIsNotTheScreen()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest"), dest2 As String = NewFolder("dest2")
        Dim picture As String = MakePicture(source, "p.jpg", 50, 40)
        Dim main As frmMain = StartMain(picture)
        Try
            SetDefault(dest)
            ' A size of 0 by 0 copies pictures unchanged, byte for byte, instead of scaling them.
            frmMain.exp_width = 0 : frmMain.exp_height = 0
            Export(Sub() main.btnTransferTo.PerformClick())
            Assert.Equal(File.ReadAllBytes(picture), File.ReadAllBytes(Path.Combine(dest, "p.jpg")))
            SetDefault(dest2)
            ' A second export to another folder, with a size given outright; the output has
            ' exactly that size.
            frmMain.exp_size_index = 1 : frmMain.exp_width = 1280 : frmMain.exp_height = 1084
            Export(Sub() main.btnTransferTo.PerformClick())
            Using b As New Bitmap(Path.Combine(dest2, "p.jpg"))
                Assert.Equal(New Size(1280, 1084), b.Size)
            End Using
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub DateStampedPhotoWithMetadataIsExported()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        Dim photo As String = Path.Combine(source, "photo.jpg")
        ' dummy_image.jpg must lie in the test runner's folder; the test checks only that the file
        ' is reported and written, not its date.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dummy_image.jpg"), photo)
        Dim main As frmMain = StartMain(photo)
        Try
            SetDefault(dest)
            frmMain.use_system_date = True
            Dim lines = Export(Sub() main.btnTransferTo.PerformClick())
            Assert.Equal("1. photo.jpg: written as photo.jpg", lines(0))
            Assert.True(File.Exists(Path.Combine(dest, "photo.jpg")))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ListItemInTheDestinationCancelsTheExport()
        Dim dest As String = NewFolder("dest")
        ' The listed picture lies in the destination, so its source and destination are the same
        ' folder.
        Dim main As frmMain = StartMain(MakePicture(dest, "p.jpg", 40, 30))
        Try
            SetDefault(dest)
            Dim answered As List(Of String) = Nothing
            ' The warning is answered inside Export's action, so answered holds the captions
            ' Answering returns.
            Dim lines = Export(Sub() answered = Answering(Sub() main.btnTransferTo.PerformClick(), "OK"))
            Assert.Equal({"Source and destination warning!"}, answered)
            ' No report opens and the picture stays put, though delete_files is on.
            Assert.Empty(lines)
            Assert.Equal({"p.jpg"}, Names(dest))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub AListWhoseFilesAreGoneExportsNothingAndLeavesTheDestination()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        File.WriteAllText(Path.Combine(dest, "old.txt"), "x")
        Dim list As String = Path.Combine(source, "gone.dpf")
        File.WriteAllLines(list, {"0,0,Default", Path.Combine(source, "gone.jpg")})
        Dim main As frmMain = Nothing
        ' Opening a list whose file is gone asks a question first; No declines it before the
        ' export is tried.
        Answering(Sub() main = StartMain(list), "No")
        Try
            SetDefault(dest)
            ' Whatever box shows is closed: Cancel for the clearing dialog, OK for a message.
            Dim shown As New List(Of String)
            WhileRunning(Sub() main.btnTransferTo.PerformClick(),
                Sub()
                    For Each f As Form In OpenForms()
                        ' Cancel is preferred where a box has both, so a clearing dialog is not
                        ' confirmed.
                        Dim b As Button = If(FindButton(f, "Cancel"), FindButton(f, "OK"))
                        ' One box is answered per tick, and main itself is never clicked.
                        If f IsNot main AndAlso f.Visible AndAlso b IsNot Nothing Then shown.Add(f.Text) : b.PerformClick() : Return
                    Next
                End Sub)
            ' Only the file-list warning shows: no clearing dialog appears, so old.txt survives
            ' though delete_files is on.
            Assert.Equal({"Check file list!"}, shown)
            Assert.Equal({"old.txt"}, Names(dest))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClearDestinationWithDeleteFilesRemovesOnlyFilesAndCancelKeepsThem()
        Dim dest As String = NewFolder("dest")
        File.WriteAllText(Path.Combine(dest, "old.txt"), "x")
        Directory.CreateDirectory(Path.Combine(dest, "sub"))
        Dim main As frmMain = StartMain()
        Try
            SetDefault(dest)
            ' Cancel leaves the destination as it was; Answering returns the captions of the boxes
            ' it answered.
            Assert.Equal({"Clear Destination"}, Answering(Sub() main.mnuClearDest.PerformClick(), "Cancel"))
            Assert.Equal({"old.txt"}, Names(dest))
            Answering(Sub() main.mnuClearDest.PerformClick(), "Delete")
            Assert.Empty(Names(dest))
            ' delete_files removes files at the top but leaves the subfolder.
            Assert.True(Directory.Exists(Path.Combine(dest, "sub")))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClearDestinationWithDeleteSubfolderKeepsFoldersAListedFileLiesIn()
        Dim source As String = NewFolder("source"), dest As String = NewFolder("dest")
        Dim keep As String = Path.Combine(dest, "keep"), old As String = Path.Combine(dest, "old", "inner")
        ' A listed file deeper down keeps the folders above it too.
        Dim deep As String = Path.Combine(dest, "deep", "inner")
        Directory.CreateDirectory(keep) : Directory.CreateDirectory(old) : Directory.CreateDirectory(deep)
        File.WriteAllText(Path.Combine(old, "x.txt"), "x")
        File.WriteAllText(Path.Combine(dest, "root.txt"), "x")
        Dim main As frmMain = StartMain(MakePicture(keep, "p.jpg", 40, 30), MakePicture(deep, "q.jpg", 40, 30))
        Try
            SetDefault(dest)
            frmMain.delete_files = False : frmMain.delete_subfolder = True
            Answering(Sub() main.mnuClearDest.PerformClick(), "Delete")
            ' old goes with its contents while keep and deep stay, since listed files lie in or
            ' below them.
            Assert.Equal({"deep", "keep"}, Directory.GetDirectories(dest).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
            ' root.txt is removed too, though delete_files is off.
            Assert.Empty(Names(dest))
            Assert.True(File.Exists(Path.Combine(keep, "p.jpg")))
            Assert.True(File.Exists(Path.Combine(deep, "q.jpg")))
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
