Imports System.Windows.Forms

Public Class frmRotate
    ''' <summary>
    ''' Public alias for Label1, assigned on load; it stays Nothing until this form has loaded.
    ''' </summary>
    Public file_label As Windows.Forms.Label

    ''' <summary>
    ''' On load, stores this instance in frmMain.frmRotator, then exposes Label1 through file_label.
    ''' </summary>
    Private Sub frmRotate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '+++++++++++++++++++++
        ' Used to display image rotation
        '+++++++++++++++++++++

        frmMain.frmRotator = Me
        file_label = Label1

    End Sub


End Class
