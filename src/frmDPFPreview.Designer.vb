<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDPFPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dpfpbox As System.Windows.Forms.PictureBox
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents nudSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnPause As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dpfpbox = New System.Windows.Forms.PictureBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.nudSpeed = New System.Windows.Forms.NumericUpDown()
        Me.btnPause = New System.Windows.Forms.Button()
        CType(Me.dpfpbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dpfpbox
        '
        Me.dpfpbox.BackColor = System.Drawing.Color.Black
        Me.dpfpbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dpfpbox.Location = New System.Drawing.Point(0, 0)
        Me.dpfpbox.Name = "dpfpbox"
        Me.dpfpbox.Size = New System.Drawing.Size(320, 240)
        Me.dpfpbox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.dpfpbox.TabIndex = 0
        Me.dpfpbox.TabStop = False
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.lblSpeed)
        Me.pnlControls.Controls.Add(Me.nudSpeed)
        Me.pnlControls.Controls.Add(Me.btnPause)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlControls.Location = New System.Drawing.Point(0, 240)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(320, 32)
        Me.pnlControls.TabIndex = 1
        '
        'lblSpeed
        '
        Me.lblSpeed.Location = New System.Drawing.Point(4, 8)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(112, 16)
        Me.lblSpeed.TabIndex = 0
        Me.lblSpeed.Text = "Seconds per picture"
        '
        'nudSpeed
        '
        Me.nudSpeed.Location = New System.Drawing.Point(120, 5)
        Me.nudSpeed.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudSpeed.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSpeed.Name = "nudSpeed"
        Me.nudSpeed.Size = New System.Drawing.Size(48, 20)
        Me.nudSpeed.TabIndex = 1
        Me.nudSpeed.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnPause
        '
        Me.btnPause.Location = New System.Drawing.Point(236, 4)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(80, 24)
        Me.btnPause.TabIndex = 2
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'frmDPFPreview
        '
        Me.ClientSize = New System.Drawing.Size(320, 272)
        Me.Controls.Add(Me.dpfpbox)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDPFPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DPF Preview"
        CType(Me.dpfpbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
