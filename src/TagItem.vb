''' <summary>
''' What each list item carries in its Tag: the file's folder (with its trailing separator), its
''' name and its size in kB.
''' </summary>
Public Class TagItem
    Public Property FolderName As String
    ''' <summary>Settable, since rotating a picture renames its copy.</summary>
    Public Property FileName As String
    Public Property FileSize As Integer

    Public Sub New(ByVal path As String)
        FileName = IO.Path.GetFileName(path)
        FolderName = path.Substring(0, path.Length - FileName.Length)
        FileSize = CInt(New IO.FileInfo(path).Length \ 1024)
    End Sub
End Class
