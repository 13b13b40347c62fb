Imports System.IO

''' <summary>
''' Repairs a .dpf list whose files were moved: shows its entries, finds the missing ones by name
''' under a chosen folder, drops those still missing and writes the list back.
''' </summary>
Public Class frmFileFixer
    ''' <summary>The list to fix; "" asks for one when the form loads.</summary>
    Public filename As String

    ' The list's header line as read, and its entries in order with their bookmark stars.
    Private header As String
    Private paths As New List(Of String)
    Private marks As New List(Of Boolean)

    Private Sub frmFileFixer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If filename = "" Then
            If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Me.Close()
                Exit Sub
            End If
            filename = OpenFileDialog1.FileName
        End If
        Try
            read_list()
        Catch ex As Exception
            MessageBox.Show("Sorry, problem loading file!", "File error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try
        Me.Text = "DPF File Fixer - " & Path.GetFileName(filename)
        show_list()
    End Sub

    ''' <summary>
    ''' Reads the layout LoadFile reads: a header line, then one path a line, a bookmarked one
    ''' ending in "*".
    ''' </summary>
    Private Sub read_list()
        Dim s As String
        Dim fnum As Integer = FreeFile()

        FileOpen(fnum, filename, OpenMode.Input)
        Try
            header = LineInput(fnum)
            Do While EOF(fnum) <> True
                s = LineInput(fnum)
                ' As in LoadFile, a line holding a star loses its last character.
                If s.Contains("*") Then
                    paths.Add(Strings.Left(s, s.Length - 1))
                    marks.Add(True)
                Else
                    paths.Add(s)
                    marks.Add(False)
                End If
            Loop
        Finally
            FileClose(fnum)
        End Try
    End Sub

    Private Sub show_list()
        Dim missing As Integer = 0
        Dim item As ListViewItem

        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For i As Integer = 0 To paths.Count - 1
            item = ListView1.Items.Add(paths(i))
            If File.Exists(paths(i)) Then
                item.SubItems.Add("OK")
            Else
                item.SubItems.Add("Missing")
                item.ForeColor = Color.Red
                missing += 1
            End If
        Next
        ListView1.EndUpdate()
        lblStatus.Text = missing.ToString & " of " & paths.Count.ToString & " files missing"
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Dim found As New Dictionary(Of String, String)

        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        For Each p As String In paths
            If Not File.Exists(p) Then found(Path.GetFileName(p)) = Nothing
        Next
        Me.Cursor = Cursors.WaitCursor
        find_files(FolderBrowserDialog1.SelectedPath, found)
        Me.Cursor = Cursors.Default
        For i As Integer = 0 To paths.Count - 1
            If Not File.Exists(paths(i)) AndAlso found(Path.GetFileName(paths(i))) IsNot Nothing Then
                paths(i) = found(Path.GetFileName(paths(i)))
            End If
        Next
        show_list()
    End Sub

    ''' <summary>
    ''' Gives each wanted name the first path found for it in this folder or below; folders that
    ''' cannot be read are passed over.
    ''' </summary>
    Private Sub find_files(ByVal folder As String, ByVal found As Dictionary(Of String, String))
        For Each f As String In Directory.GetFiles(folder)
            Dim name As String = Path.GetFileName(f)
            If found.ContainsKey(name) AndAlso found(name) Is Nothing Then found(name) = f
        Next
        For Each d As String In Directory.GetDirectories(folder)
            Try
                find_files(d, found)
            Catch ex As UnauthorizedAccessException
            End Try
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        For i As Integer = paths.Count - 1 To 0 Step -1
            If Not File.Exists(paths(i)) Then
                paths.RemoveAt(i)
                marks.RemoveAt(i)
            End If
        Next
        show_list()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        write_list(filename)
        lblStatus.Text = "Saved " & Path.GetFileName(filename)
    End Sub

    ''' <summary>The main window loads the new file once this dialog has closed.</summary>
    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        SaveFileDialog1.FileName = filename
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        write_list(SaveFileDialog1.FileName)
        frmMain.new_filename = SaveFileDialog1.FileName
        frmMain.new_file = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the layout save_file writes. The header's first field, the last row index, follows
    ''' the rows written; the device part after it is kept as read.
    ''' </summary>
    Private Sub write_list(ByVal save_filename As String)
        Dim fnum As Integer = FreeFile()

        FileOpen(fnum, save_filename, OpenMode.Output)
        Try
            PrintLine(fnum, (paths.Count - 1).ToString & "," & header.Substring(header.IndexOf(",") + 1))
            For i As Integer = 0 To paths.Count - 1
                PrintLine(fnum, paths(i) & If(marks(i), "*", ""))
            Next
        Finally
            FileClose(fnum)
        End Try
    End Sub
End Class
