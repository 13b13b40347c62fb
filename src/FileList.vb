''' <summary>
''' The recently used .dpf lists, shown as items of the File menu above its last separator and
''' kept across runs in the "recent_files" option. Choosing one raises OpenFile.
''' </summary>
Public Class FileList
    Private Const max_files As Integer = 5
    Private ReadOnly menu As MenuItem
    Private ReadOnly files As New List(Of String)
    Private ReadOnly items As New List(Of MenuItem)

    Public Event OpenFile(ByVal filename As String)

    Public Sub New(ByVal file_menu As MenuItem)
        menu = file_menu
        For Each name As String In ConfigOpt.GetOption("recent_files").Split("|"c)
            If name <> "" Then files.Add(name)
        Next
        show_files()
    End Sub

    ''' <summary>Puts the file on top of the list.</summary>
    Public Sub AddFile(ByVal filename As String)
        files.Remove(filename)
        files.Insert(0, filename)
        If files.Count > max_files Then files.RemoveAt(max_files)
        show_files()
    End Sub

    Public Sub RemoveFile(ByVal filename As String)
        files.Remove(filename)
        show_files()
    End Sub

    Private Sub show_files()
        For Each item As MenuItem In items
            menu.MenuItems.Remove(item)
        Next
        items.Clear()
        ' The last separator stands before Exit: the files go just above it.
        Dim place As Integer = menu.MenuItems.Count - 2
        For k As Integer = 0 To files.Count - 1
            Dim item As New MenuItem("&" & (k + 1).ToString & " " & files(k), AddressOf file_chosen)
            item.Tag = files(k)
            menu.MenuItems.Add(place + k, item)
            items.Add(item)
        Next
        ConfigOpt.SetOption("recent_files", String.Join("|", files))
    End Sub

    Private Sub file_chosen(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CStr(CType(sender, MenuItem).Tag))
    End Sub
End Class
