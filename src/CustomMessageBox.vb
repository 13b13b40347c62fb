''' <summary>
''' Gives the next message box other captions for its Yes, No and Cancel buttons; the result
''' values stay Yes, No and Cancel. Here the message box is a managed form listed in
''' Application.OpenForms, so a timer, which also ticks in the box's modal loop, relabels the
''' buttons of the first new one it finds.
''' </summary>
Public Class CustomMessageBox
    Private Shared WithEvents watch As New Timer With {.Interval = 10}
    Private Shared captions As String()
    Private Shared before As List(Of Form)

    Public Shared Sub CustomMsgBox(ByVal captions As String())
        CustomMessageBox.captions = captions
        before = Application.OpenForms.Cast(Of Form).ToList()
        watch.Start()
    End Sub

    Private Shared Sub watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watch.Tick
        Dim standard As String() = {"Yes", "No", "Cancel"}
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If before.Contains(f) OrElse f.GetType().Name <> "MessageBoxForm" Then Continue For
            For Each c As Control In f.Controls
                Dim k As Integer = Array.IndexOf(standard, c.Text.Replace("&", ""))
                If TypeOf c Is Button AndAlso k >= 0 AndAlso k < captions.Length Then
                    c.Text = captions(k)
                    watch.Stop()
                End If
            Next
        Next
    End Sub
End Class
