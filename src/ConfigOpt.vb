''' <summary>
''' The program's options, one "name=value" line each in Option.cfg in frmMain.MyAppDataFolderPath.
''' They are read from that folder's file when first asked for there, and written back by Store.
''' </summary>
Module ConfigOpt
    Private options As New Dictionary(Of String, String)
    Private options_folder As String

    Private Function option_file() As String
        Return IO.Path.Combine(frmMain.MyAppDataFolderPath, "Option.cfg")
    End Function

    Private Sub read_options()
        If options_folder = frmMain.MyAppDataFolderPath Then Return
        options_folder = frmMain.MyAppDataFolderPath
        options.Clear()
        If Not IO.File.Exists(option_file()) Then Return
        For Each line As String In IO.File.ReadAllLines(option_file())
            Dim pos As Integer = line.IndexOf("=")
            If pos > 0 Then options(line.Substring(0, pos)) = line.Substring(pos + 1)
        Next
    End Sub

    ''' <summary>An option that was never set gives "".</summary>
    Public Function GetOption(ByVal name As String) As String
        read_options()
        If options.ContainsKey(name) Then Return options(name)
        Return ""
    End Function

    Public Sub SetOption(ByVal name As String, ByVal value As String)
        read_options()
        options(name) = value
    End Sub

    Public Sub Store()
        read_options()
        Dim lines As New List(Of String)
        For Each pair As KeyValuePair(Of String, String) In options
            lines.Add(pair.Key & "=" & pair.Value)
        Next
        IO.File.WriteAllLines(option_file(), lines)
    End Sub
End Module
