' TEMPORARY compile shell, replaced by the real form.
Public Class frmExportReport
    Inherits Form
    Public Shared intcount As Integer
End Class
Public Class Form11
    Inherits Form
End Class
