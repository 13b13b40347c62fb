''' <summary>
''' Gathers up to 50 command-line paths into in_file, starting at index 1, and then runs the main
''' form.
''' </summary>
Module modMain

    Public no_in_files As Integer
    Public in_file(51) As String

    Sub main(ByVal Args As String())

        Application.DoEvents()

        Dim mainform As New frmMain

        For Each arg As String In Args
            no_in_files = no_in_files + 1
            ' The excess argument is counted back out, so no_in_files never exceeds 50.
            If no_in_files > 50 Then no_in_files = no_in_files - 1 : MessageBox.Show("Can only process 50 import files at once", "File limit reached!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit For
            in_file(no_in_files) = arg

        Next


        Application.Run(mainform)

    End Sub

End Module
