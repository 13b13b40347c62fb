''' <summary>
''' Lists the bookmarked files by full path. frmMain keeps the lasting list in its bookmarks
''' Collection and refills this window from it; the window reports a choice or a removal through
''' its events, which the running frmMain handles.
''' </summary>
Public Class frmBookmarks
    ''' <summary>Raised with the file name (no folder) of the bookmark chosen.</summary>
    Public Event bookmark(ByVal file As String)
    ''' <summary>Raised with the full path of the bookmark taken off the window.</summary>
    Public Event remove(ByVal filename As String)

    ''' <summary>
    ''' Adds a full path to the window. A path already listed is not added again, since frmMain
    ''' refills the window from its bookmarks while the window may still hold them (LoadFile after
    ''' a thumbnail resize, or a toggle after bookmarks were added while it was hidden).
    ''' </summary>
    Public Sub add(ByVal path As String)
        If bookmark_exists(path) = False Then
            ListBox1.Items.Add(path)
        End If
    End Sub

    Public Function bookmark_exists(ByVal path As String) As Boolean
        Return ListBox1.Items.Contains(path)
    End Function

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        'a click on empty space below the entries chooses nothing
        If ListBox1.SelectedIndex >= 0 Then
            RaiseEvent bookmark(IO.Path.GetFileName(CStr(ListBox1.SelectedItem)))
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ListBox1.SelectedIndex >= 0 Then
            Dim path As String = CStr(ListBox1.SelectedItem)
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
            RaiseEvent remove(path)
        End If
    End Sub

    ''' <summary>
    ''' Whoever closes the window, the main window's flag and button are cleared, so the next
    ''' toggle opens a new one.
    ''' </summary>
    Private Sub frmBookmarks_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmMain.bookmarks_visible = False
        frmMain.bookmarks_button.Checked = False
    End Sub
End Class
