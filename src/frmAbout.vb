''' <summary>
''' Shows the program's name and version as the assembly gives them.
''' </summary>
Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.Text = Application.ProductName
        lblVersion.Text = "Version " & GetType(frmAbout).Assembly.GetName().Version.ToString(3)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
