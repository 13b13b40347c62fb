' TEMPORARY compile shell, replaced by the real form.
Public Class frmBookmarks
    Inherits Form
    Public Event bookmark(ByVal file As String)
    Public Event remove(ByVal filename As String)
    Public Sub add(ByVal path As String)
    End Sub
    Public Function bookmark_exists(ByVal path As String) As Boolean
        Return False
    End Function
End Class
