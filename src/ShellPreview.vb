' TEMPORARY compile shell, replaced by the real form.
Public Class frmDPFPreview
    Inherits Form
    Public speed As Integer = 1000
    Public paused As Boolean
    Public dpfpbox As New PictureBox
    Public Sub show_file(ByVal path As String)
    End Sub
End Class
