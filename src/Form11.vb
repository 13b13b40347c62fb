Imports System.IO

''' <summary>
''' Shows what clear_destination queued: the files directly in frmMain.strFolderName and, with
''' delete_subfolder, the folders in frmMain.foldernamelist. Delete removes them, a folder with all
''' it holds; Cancel removes nothing. frmMain keeps one instance and shows it again, so the list is
''' refilled each time the window is shown.
''' </summary>
Public Class Form11
    Private queued_files As New List(Of String)
    Private queued_folders As New List(Of String)

    Private Sub Form11_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then Return
        queued_files.Clear()
        queued_folders.Clear()
        lstDelete.Items.Clear()
        queued_files.AddRange(Directory.GetFiles(frmMain.strFolderName))
        queued_files.Sort(StringComparer.Ordinal)
        If frmMain.delete_subfolder Then
            For Each folder As String In frmMain.foldernamelist
                queued_folders.Add(folder)
            Next
        End If
        For Each folder As String In queued_folders
            lstDelete.Items.Add(folder & Path.DirectorySeparatorChar)
        Next
        For Each file As String In queued_files
            lstDelete.Items.Add(file)
        Next
        lblDelete.Text = "These will be deleted from " & frmMain.strFolderName & ":"
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim failed As String = ""
        Me.Cursor = Cursors.WaitCursor
        For Each folder As String In queued_folders
            ' A folder inside one deleted before it is already gone.
            Try
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Catch ex As Exception
                failed &= vbNewLine & folder & ": " & ex.Message
            End Try
        Next
        For Each file As String In queued_files
            Try
                IO.File.Delete(file)
            Catch ex As Exception
                failed &= vbNewLine & file & ": " & ex.Message
            End Try
        Next
        Me.Cursor = Cursors.Arrow
        If failed <> "" Then
            MessageBox.Show("These could not be deleted:" & failed, "Clear destination", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
