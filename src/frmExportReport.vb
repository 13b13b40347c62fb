Imports System.IO

''' <summary>
''' Exports every item of the main list, in list order, to frmMain.strFolderName when shown, one
''' report line per item, then lists the files now in the destination. OK closes it.
''' </summary>
Public Class frmExportReport
    ''' <summary>
    ''' The prefix number ImageFile starts its search from; ImageFile sets it back to
    ''' frmMain.prefix_number after each picture.
    ''' </summary>
    Public Shared intcount As Integer

    Private Sub frmExportReport_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim destination As String = frmMain.strFolderName
        Dim target As String = destination
        Dim exported As Integer = 0
        Dim k As Integer

        btnOK.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        intcount = frmMain.prefix_number
        Try
            For k = 0 To frmMain.lv1.Items.Count - 1
                Dim ti As TagItem = CType(frmMain.lv1.Items(k).Tag, TagItem)
                Dim line As String = (k + 1).ToString & ". " & ti.FileName & ": "

                lblStatus.Text = "Exporting " & (k + 1).ToString & " of " & frmMain.lv1.Items.Count.ToString
                lblStatus.Refresh()
                Try
                    ' Each batch fills a folder of its own; ImageFile numbers by scanning
                    ' frmMain.strFolderName, so that names the batch folder while it is filled.
                    If frmMain.use_batch Then
                        target = Path.Combine(destination, "Batch " & (k \ frmMain.batch_size + 1).ToString("000"))
                        Directory.CreateDirectory(target)
                        frmMain.strFolderName = target
                        line = (k + 1).ToString & ". " & Path.GetFileName(target) & Path.DirectorySeparatorChar & ti.FileName & ": "
                    End If
                    Dim ext As String = ti.FileName.Substring(ti.FileName.LastIndexOf(".") + 1).ToLower
                    Dim picture As Boolean = False
                    Select Case ext
                        Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                            picture = frmMain.exp_width > 0 And frmMain.exp_height > 0
                    End Select
                    If picture Then
                        ImageFile.Dup_Found = False
                        Dim exported_picture As New ImageFile(ti.FolderName & ti.FileName, target, frmMain.exp_width, frmMain.exp_height, k + 1)
                        If ImageFile.Dup_Found Then
                            line &= "skipped, already in the destination"
                        ElseIf frmMain.use_prefix Then
                            line &= "written as " & ImageFile.Target_Prefix_number.ToString("000000") & "_" & ti.FileName
                            exported += 1
                        Else
                            line &= "written as " & ti.FileName
                            exported += 1
                        End If
                    Else
                        ' Copied as it is, under its own name, numbered like the pictures.
                        Dim name As String = ti.FileName
                        If frmMain.use_prefix Then name = next_prefix(target) & "_" & name
                        File.Copy(ti.FolderName & ti.FileName, Path.Combine(target, name), True)
                        line &= "copied as " & name
                        exported += 1
                    End If
                Catch ex As Exception
                    line &= "failed: " & ex.Message
                End Try
                lstReport.Items.Add(line)
                lstReport.TopIndex = lstReport.Items.Count - 1
                lstReport.Refresh()
            Next
        Finally
            frmMain.strFolderName = destination
            intcount = frmMain.prefix_number
        End Try

        lblStatus.Text = "Exported " & exported.ToString & " of " & frmMain.lv1.Items.Count.ToString & " items to " & destination
        lstReport.Items.Add("")
        lstReport.Items.Add("Files now in " & destination & ":")
        list_files(New DirectoryInfo(destination), "")
        Me.Cursor = Cursors.Arrow
        btnOK.Enabled = True
        btnOK.Focus()
    End Sub

    ''' <summary>The first "000000" number from frmMain.prefix_number on that no file in the folder starts with.</summary>
    Private Function next_prefix(ByVal folder As String) As String
        Dim number As Integer = frmMain.prefix_number
        Do While Directory.GetFiles(folder, number.ToString("000000") & "_*").Length > 0
            number += 1
        Loop
        Return number.ToString("000000")
    End Function

    ''' <summary>Adds the folder's files in name order, then those of each of its subfolders.</summary>
    Private Sub list_files(ByVal folder As DirectoryInfo, ByVal shown_path As String)
        Dim files() As FileInfo = folder.GetFiles()
        Array.Sort(files, New DateComparer)
        For Each f As FileInfo In files
            lstReport.Items.Add("    " & shown_path & f.Name)
        Next
        Dim subfolders() As DirectoryInfo = folder.GetDirectories()
        Array.Sort(subfolders, Function(a, b) String.CompareOrdinal(a.Name, b.Name))
        For Each subfolder As DirectoryInfo In subfolders
            list_files(subfolder, shown_path & subfolder.Name & Path.DirectorySeparatorChar)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
