Imports System.IO

Public Class FixerTests
    ''' <summary>
    ''' Runs action; on the timer, each step in turn gives the work to do once its window is up
    ''' (Nothing until then). The work is posted to run after the tick, since it may open a modal
    ''' window that the next step answers, and a Mono timer does not tick inside its own handler.
    ''' Returns how many steps ran.
    ''' </summary>
    Private Shared Function Driving(ByVal action As Action, ParamArray steps As Func(Of Action)()) As Integer
        ' Captured on the UI thread before the loop starts; done and idle live in this frame and
        ' are read and updated on each tick.
        Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Dim done As Integer = 0
        Dim idle As Integer = 0
        WhileRunning(action, Sub()
                                 ' Once every step has run, later ticks do nothing until the
                                 ' action returns.
                                 If done >= steps.Length Then Return
                                 ' Each step is re-evaluated every tick until it returns work, so
                                 ' a step waits for its window.
                                 Dim work As Action = steps(done)()
                                 If work Is Nothing Then
                                     ' A window that never comes: close the top one so the test ends.
                                     idle += 1
                                     ' Every 100th empty tick in a row closes the last of
                                     ' OpenForms(); idle resets only when a step runs.
                                     If idle Mod 100 = 0 Then OpenForms().Last().Close()
                                     Return
                                 End If
                                 idle = 0
                                 ' done counts a step when its work is posted, before the work
                                 ' runs.
                                 done += 1
                                 context.Post(Sub(state) work(), Nothing)
                             End Sub)
        Return done
    End Function

    Private Shared Function Shown(ByVal caption As String) As Form
        ' The most recent visible window whose caption matches exactly; hidden ones with the same
        ' caption are skipped.
        Return OpenForms().LastOrDefault(Function(f) f.Visible AndAlso f.Text = caption)
    End Function

    Private Shared Function Click(ByVal caption As String, ByVal button As String) As Func(Of Action)
        Return Function()
                   Dim f As Form = Shown(caption)
                   If f Is Nothing Then Return Nothing
                   ' FindButton is looked up only when the work runs, after the window has had the
                   ' tick to finish showing.
                   Return Sub() FindButton(f, button).PerformClick()
               End Function
    End Function

    ''' <summary>Types a path into a file dialog's name box and presses its button.</summary>
    Private Shared Function FileDialog(ByVal caption As String, ByVal path As String, ByVal button As String) As Func(Of Action)
        Return Function()
                   Dim f As Form = Shown(caption)
                   If f Is Nothing Then Return Nothing
                   Return Sub()
                              ' The name box is the first editable combo box, searched through
                              ' nested controls, whose type is exactly ComboBox, so derived combo
                              ' types are passed over.
                              Dim box As ComboBox = Controls(f).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                              box.Text = path
                              FindButton(f, button).PerformClick()
                          End Sub
               End Function
    End Function

    Private Shared Function Fixer(ByVal work As Action(Of frmFileFixer)) As Func(Of Action)
        Return Function()
                   ' Only a visible fixer counts, so a fixer still loading or already hidden makes
                   ' the step wait.
                   Dim f As frmFileFixer = OpenForms().OfType(Of frmFileFixer).FirstOrDefault(Function(x) x.Visible)
                   If f Is Nothing Then Return Nothing
                   Return Sub() work(f)
               End Function
    End Function

    Private Shared Function Controls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            ' Depth first, each control before its own children.
            all.AddRange(Controls(c))
        Next
        Return all
    End Function

    Private Shared Function WriteList(ByVal folder As String, ByVal header As String, ParamArray lines As String()) As String
        Dim path As String = IO.Path.Combine(folder, "list.dpf")
        ' The header goes first, then each entry on its own line.
        File.WriteAllLines(path, {header}.Concat(lines))
        Return path
    End Function

    <Fact>
    Public Sub OpeningAListWithMovedFilesOffersTheFixerWhoseFindAndSaveAsLoadTheWholeList()
        Dim pics As String = NewFolder("pics")
        Dim moved As String = NewFolder("moved")
        Directory.CreateDirectory(Path.Combine(moved, "sub"))
        Dim a As String = MakePicture(pics, "a.jpg", 40, 30)
        Dim b As String = MakePicture(pics, "b.jpg", 40, 30)
        Dim c As String = MakePicture(pics, "c.jpg", 40, 30)
        ' b is bookmarked by its trailing star.
        Dim dpf As String = WriteList(pics, "2,0,Default", a, b & "*", c)
        Dim newB As String = Path.Combine(moved, "b.jpg")
        Dim newC As String = Path.Combine(moved, "sub", "c.jpg")
        File.Move(b, newB)
        ' c moves into a subfolder of the folder Find is later given.
        File.Move(c, newC)
        Dim fixedList As String = Path.Combine(pics, "fixed.dpf")
        Dim status As New List(Of String)

        Dim main As frmMain = StartMain()
        Try
            ' Preset so pressing Open in the dialog loads this list.
            main.OpenFileDialog1.FileName = dpf
            ' Six steps: open the list, accept the fixer, Find in the moved folder, confirm the
            ' folder, Save As, and name the new file.
            Dim steps As Integer = Driving(Sub() CallPrivate(main, "mnuOpen_Click", Nothing, EventArgs.Empty),
                Click("Open", "Open"),
                Click("Problems with items in DPF file", "Yes"),
                Fixer(Sub(f)
                          status.Add(f.lblStatus.Text)
                          f.FolderBrowserDialog1.SelectedPath = moved
                          f.btnFind.PerformClick()
                      End Sub),
                Click("Browse For Folder", "OK"),
                Fixer(Sub(f)
                          status.Add(f.lblStatus.Text)
                          f.btnSaveAs.PerformClick()
                      End Sub),
                FileDialog("Save As", fixedList, "Save"))

            Assert.Equal(6, steps)
            ' Both moved files are found, c in a subfolder of the folder chosen.
            Assert.Equal({"2 of 3 files missing", "0 of 3 files missing"}, status)
            ' Entries keep their order and the star follows b to its new path; the header is
            ' written unchanged.
            Assert.Equal({"2,0,Default", a, newB & "*", newC}, File.ReadAllLines(fixedList))
            ' Save As loads the fixed list into the main window, its bookmark and title included.
            Assert.Equal({a, newB, newC}, ListPaths(main))
            Assert.Equal({newB}, main.bookmarks.Cast(Of String)())
            Assert.Equal("DPF Manager List - fixed.dpf", main.Text)
            ' Opening a list afterwards asks again whether to add it to the one shown.
            Dim asked As List(Of String) = Answering(Sub() main.LoadFile(fixedList), "No")
            Assert.Equal({"What do you want to do?"}, asked)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub FixerFromTheMenuAsksForAListThenRemovesTheMissingAndSavesItInPlace()
        Dim pics As String = NewFolder("pics")
        Dim a As String = MakePicture(pics, "a.jpg", 40, 30)
        Dim gone As String = Path.Combine(pics, "gone.jpg")
        ' gone.jpg is listed twice, once starred, and a.jpg, starred, exists.
        Dim dpf As String = WriteList(pics, "2,3,Frame", gone, a & "*", gone & "*")

        Dim main As frmMain = StartMain()
        Try
            Dim steps As Integer = Driving(Sub() CallPrivate(main, "mnuDPFfix_Click", Nothing, EventArgs.Empty),
                FileDialog("Open", dpf, "Open"),
                Fixer(Sub(f)
                          f.btnRemove.PerformClick()
                          f.btnSave.PerformClick()
                          ' The fixer is closed so the menu action can return.
                          f.Close()
                      End Sub))

            Assert.Equal(2, steps)
            ' Both gone lines are removed, starred or not, and the list is saved over itself with
            ' the header's first field rewritten to 0.
            Assert.Equal({"0,3,Frame", a & "*"}, File.ReadAllLines(dpf))
            ' Only Save As reloads the main list.
            Assert.Equal(0, main.ListView1.Items.Count)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub CancellingTheListChoiceClosesTheFixer()
        Dim main As frmMain = StartMain()
        Try
            Dim steps As Integer = Driving(Sub() CallPrivate(main, "mnuDPFfix_Click", Nothing, EventArgs.Empty),
                Click("Open", "Cancel"),
                Function()
                    ' Any window still opening, the fixer or an error box, counts as a step.
                    Dim f As Form = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x IsNot main)
                    If f Is Nothing Then Return Nothing
                    Return Sub() f.Close()
                End Function)

            ' Only the Cancel step runs: after it no window but main becomes visible.
            Assert.Equal(1, steps)
            ' No fixer is left open, visible or hidden.
            Assert.Empty(OpenForms().OfType(Of frmFileFixer))
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
