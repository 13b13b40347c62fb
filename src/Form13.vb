''' <summary>
''' Asks for a new device's name. Form5 shows it modally and saves its current settings under the
''' name raised by devicename.
''' </summary>
Public Class Form13
    Public Event devicename(ByVal name As String)

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtName.Text.Trim = "" Then
            MessageBox.Show("Please enter a name for the new device.", "New Device")
            txtName.Focus()
            Return
        End If
        RaiseEvent devicename(txtName.Text.Trim)
        Me.Close()
    End Sub
End Class
