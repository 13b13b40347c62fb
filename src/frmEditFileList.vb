''' <summary>
''' Edits the file types of its owner, Form5 (its CheckedListBox1). The changes are made by Form5
''' through newitem and removeitem, which also renumber every device's checked types.
''' </summary>
Public Class frmEditFileList
    Public Event newitem(ByVal file_type As String, ByVal insert_point As Integer)
    Public Event removeitem(ByVal index As Integer)

    ''' <summary>
    ''' Copies the owner's list of types into lstTypes. Nothing is selected then, and Mono raises no
    ''' SelectedIndexChanged for the cleared list, so Remove is disabled here.
    ''' </summary>
    Private Sub show_types()
        lstTypes.Items.Clear()
        For Each item As String In CType(Me.Owner, Form5).CheckedListBox1.Items
            lstTypes.Items.Add(item)
        Next
        btnRemove.Enabled = False
    End Sub

    Private Sub frmEditFileList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        show_types()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ext As String = txtExtension.Text.Trim.TrimStart("*"c, "."c)
        ' Form5 reads the extension between the last "." and the last ")" of the entry, so neither
        ' may appear in the extension or the description.
        If ext = "" Or (ext & txtDescription.Text).IndexOfAny(".)".ToCharArray) >= 0 Then
            MessageBox.Show("Enter an extension, with no ""."" or "")"" in it or in the description.", "Edit File Types")
            Return
        End If
        ' A new type goes before the selected one, or before "(*.*) - Anything" when none is
        ' selected, so Anything stays last as Form5's selection code needs.
        Dim insert_point As Integer = lstTypes.Items.Count - 1
        If lstTypes.SelectedIndex >= 0 Then insert_point = lstTypes.SelectedIndex
        RaiseEvent newitem("(*." & ext & ") - " & txtDescription.Text.Trim, insert_point)
        show_types()
        lstTypes.SelectedIndex = insert_point + 1
        txtExtension.Clear()
        txtDescription.Clear()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RaiseEvent removeitem(lstTypes.SelectedIndex)
        show_types()
    End Sub

    Private Sub lstTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTypes.SelectedIndexChanged
        ' The last entry, Anything, cannot be removed.
        btnRemove.Enabled = lstTypes.SelectedIndex >= 0 And lstTypes.SelectedIndex < lstTypes.Items.Count - 1
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
