''' <summary>The bookmarks window (frmBookmarks) and the main window's bookmarks.</summary>
Public Class BookmarkTests
    ''' <summary>frmMain.frmBkMks; a WithEvents variable keeps its value in the field _frmBkMks.</summary>
    Private Shared Function Window(ByVal main As frmMain) As frmBookmarks
        ' CType passes Nothing through when the field is empty and throws if it holds another
        ' type.
        Return CType(GetPrivate(main, "_frmBkMks"), frmBookmarks)
    End Function

    Private Shared Function Entries(ByVal main As frmMain) As List(Of String)
        ' Cast(Of String) expects every entry to be a path string, which is compared with the
        ' bookmarked picture paths.
        Return Window(main).ListBox1.Items.Cast(Of String).ToList()
    End Function

    ''' <summary>What a click on the bookmarks button runs.</summary>
    Private Shared Sub Toggle(ByVal main As frmMain)
        ' Calls the click handler directly with the button as sender, so each call toggles the
        ' window as one click would.
        CallPrivate(main, "btnBookMarks_Click", main.btnBookMarks, EventArgs.Empty)
    End Sub

    Private Shared Function ShownWindows() As Integer
        ' Hidden bookmark windows are not counted, so a second visible one left by a reopen or
        ' reload makes the count 2.
        Return OpenForms().OfType(Of frmBookmarks).Count(Function(f) f.Visible)
    End Function

    ''' <summary>Starts with two pictures, the second bookmarked from the list, the window shown.</summary>
    Private Shared Function StartBookmarked(ByRef pics As String()) As frmMain
        Dim folder As String = NewFolder("pics")
        ' The tests rely on list item 1 being pics(1), b.jpg.
        pics = {MakePicture(folder, "a.jpg", 40, 30), MakePicture(folder, "b.jpg", 40, 30)}
        Dim main As frmMain = StartMain(pics)
        main.ListView1.Items(1).Selected = True
        main.btnAddBookmark.PerformClick()
        Toggle(main)
        ' DoEvents lets the newly shown window finish loading and listing before the caller reads
        ' ListBox1.
        Application.DoEvents()
        Return main
    End Function

    <Fact>
    Public Sub BookmarkIsShownSavedWithStarAndBackAfterReopening()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Dim dpf As String = IO.Path.Combine(NewFolder("list"), "list.dpf")
        Try
            ' Added while the window was hidden, then listed once when it opened.
            Assert.Equal({pics(1)}, Entries(main))
            Assert.True(frmMain.bookmarks_visible)
            CallPrivate(main, "save_file", dpf)
            Assert.Equal(pics(1) & "*", IO.File.ReadAllLines(dpf)(2))
        Finally
            CloseMain(main)
        End Try
        ' A fresh main window opened from the saved file must restore the bookmark from the star
        ' alone.
        main = StartMain(dpf)
        Try
            Toggle(main)
            Assert.Equal({pics(1)}, Entries(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub RemovingABookmarkMarksTheListChangedAndDropsTheStar()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Dim dpf As String = IO.Path.Combine(NewFolder("list"), "list.dpf")
        Try
            CallPrivate(main, "save_file", dpf)
            Window(main).ListBox1.SelectedIndex = 0
            Window(main).btnRemove.PerformClick()
            Assert.Empty(Entries(main))
            ' Removing from the bookmarks window must mark the main list changed, since the saved
            ' file now differs.
            Assert.True(frmMain.list_changed)
            CallPrivate(main, "save_file", dpf)
            Assert.Equal(pics(1), IO.File.ReadAllLines(dpf)(2))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingABookmarkSelectsItsItem()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Try
            ' Item 0 is selected first, so the assertion shows the click moved the selection to
            ' bookmarked item 1 alone.
            main.ListView1.Items(0).Selected = True
            Window(main).ListBox1.SelectedIndex = 0
            ' Setting SelectedIndex raises SelectedIndexChanged but not Click, so the Click
            ' handler is invoked directly.
            CallPrivate(Window(main), "ListBox1_Click", Window(main), EventArgs.Empty)
            Assert.Equal({1}, main.ListView1.SelectedIndices.Cast(Of Integer).ToArray())
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowUnticksTheButtonAndTheNextToggleReopensIt()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Try
            ' Closed by the window itself, not the toggle; the flag and the button must still
            ' follow.
            Window(main).Close()
            Assert.False(frmMain.bookmarks_visible)
            Assert.False(main.btnBookMarks.Checked)
            Toggle(main)
            Assert.Equal(1, ShownWindows())
            Assert.Equal({pics(1)}, Entries(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClearingTheListKeepsTheWindowShownAndEmpty()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Try
            ' Yes confirms the clear; the window stays up with nothing listed.
            Answering(Sub() main.btnClear.PerformClick(), "Yes")
            Assert.True(frmMain.bookmarks_visible)
            Assert.Equal(1, ShownWindows())
            Assert.Empty(Entries(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub OpeningAListInPlaceOfTheCurrentLeavesOneWindow()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Dim dpf As String = IO.Path.Combine(NewFolder("list"), "list.dpf")
        Try
            CallPrivate(main, "save_file", dpf)
            ' No replaces the current list instead of adding to it; the reload must not leave a
            ' second window up.
            Answering(Sub() main.LoadFile(dpf), "No")
            Assert.Equal(1, ShownWindows())
            Assert.Equal({pics(1)}, Entries(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub AddingAListToTheCurrentKeepsTheCurrentBookmarks()
        Dim pics As String() = Nothing
        Dim main As frmMain = StartBookmarked(pics)
        Dim dpf As String = IO.Path.Combine(NewFolder("list"), "list.dpf")
        ' After the header the file lists a.jpg without a star, a picture already in the list.
        IO.File.WriteAllLines(dpf, {"0,0,Default", pics(0)})
        Try
            Answering(Sub() main.LoadFile(dpf), "Yes")
            ' Two current items plus the listed one: the duplicate of a.jpg is added, not merged.
            Assert.Equal(3, main.ListView1.Items.Count)
            Assert.Equal({pics(1)}, main.bookmarks.Cast(Of String).ToArray())
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
