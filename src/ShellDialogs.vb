' TEMPORARY compile shell, replaced by the real form.
Public Class Form13
    Inherits Form
    Public Event devicename(ByVal name As String)
End Class
Public Class frmEditFileList
    Inherits Form
    Public Event newitem(ByVal file_type As String, ByVal insert_point As Integer)
    Public Event removeitem(ByVal index As Integer)
End Class
Public Class frmAbout
    Inherits Form
End Class
Public Class CustomMessageBox
    Public Shared Sub CustomMsgBox(ByVal captions As String())
    End Sub
End Class
