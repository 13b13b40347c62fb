' TEMPORARY compile shell, replaced by the real form.
Public Class frmFileFixer
    Inherits Form
    Public filename As String
End Class
