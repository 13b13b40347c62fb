<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbxSize As System.Windows.Forms.ComboBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxDest_Size As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkDeleteSubfolder As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents chkBatch As System.Windows.Forms.CheckBox
    Friend WithEvents nudBatch As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudPrefix As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDeleteFiles As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBorders As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbxDevice As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrefix As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSpace As System.Windows.Forms.TextBox
    Friend WithEvents chkdatetime As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblprefixnote1 As System.Windows.Forms.Label
    Friend WithEvents lblprefixnote2 As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form5))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxSize = New System.Windows.Forms.ComboBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxDest_Size = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkPrefix = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.chkDeleteSubfolder = New System.Windows.Forms.CheckBox()
        Me.chkBatch = New System.Windows.Forms.CheckBox()
        Me.nudBatch = New System.Windows.Forms.NumericUpDown()
        Me.nudPrefix = New System.Windows.Forms.NumericUpDown()
        Me.chkDeleteFiles = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkBorders = New System.Windows.Forms.CheckBox()
        Me.nudWidth = New System.Windows.Forms.NumericUpDown()
        Me.nudHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbxDevice = New System.Windows.Forms.ComboBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.lblprefixnote2 = New System.Windows.Forms.Label()
        Me.lblprefixnote1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkdatetime = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSpace = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        CType(Me.nudBatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(18, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Destination:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(688, 8)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(72, 24)
        Me.btnChange.TabIndex = 2
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOK.Location = New System.Drawing.Point(688, 271)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(21, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 15)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Exported Picture Size"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxSize
        '
        Me.cbxSize.DropDownWidth = 188
        Me.cbxSize.IntegralHeight = False
        Me.cbxSize.ItemHeight = 14
        Me.cbxSize.Location = New System.Drawing.Point(7, 106)
        Me.cbxSize.MaxDropDownItems = 25
        Me.cbxSize.Name = "cbxSize"
        Me.cbxSize.Size = New System.Drawing.Size(188, 22)
        Me.cbxSize.TabIndex = 35
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.IntegralHeight = False
        Me.CheckedListBox1.Location = New System.Drawing.Point(431, 70)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(240, 229)
        Me.CheckedListBox1.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label3.Location = New System.Drawing.Point(493, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Supported File Types"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxDest_Size
        '
        Me.cbxDest_Size.Location = New System.Drawing.Point(7, 61)
        Me.cbxDest_Size.MaxDropDownItems = 20
        Me.cbxDest_Size.Name = "cbxDest_Size"
        Me.cbxDest_Size.Size = New System.Drawing.Size(188, 22)
        Me.cbxDest_Size.TabIndex = 39
        Me.cbxDest_Size.Text = "Destination Space"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(37, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 15)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Space Limit"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkPrefix
        '
        Me.chkPrefix.Location = New System.Drawing.Point(8, 46)
        Me.chkPrefix.Name = "chkPrefix"
        Me.chkPrefix.Size = New System.Drawing.Size(79, 16)
        Me.chkPrefix.TabIndex = 41
        Me.chkPrefix.Text = "Use prefix"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(107, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(573, 20)
        Me.TextBox1.TabIndex = 42
        Me.TextBox1.Text = "TextBox1"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.Location = New System.Drawing.Point(688, 234)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 43
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(688, 70)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 44
        Me.btnEdit.Text = "Edit List"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(80, 46)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(48, 16)
        Me.lblPrefix.TabIndex = 47
        Me.lblPrefix.Text = "Start at"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkDeleteSubfolder
        '
        Me.chkDeleteSubfolder.Location = New System.Drawing.Point(8, 20)
        Me.chkDeleteSubfolder.Name = "chkDeleteSubfolder"
        Me.chkDeleteSubfolder.Size = New System.Drawing.Size(128, 16)
        Me.chkDeleteSubfolder.TabIndex = 50
        Me.chkDeleteSubfolder.Text = "Sub-folders and files"
        '
        'chkBatch
        '
        Me.chkBatch.Location = New System.Drawing.Point(8, 18)
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.Size = New System.Drawing.Size(87, 16)
        Me.chkBatch.TabIndex = 52
        Me.chkBatch.Text = "Use batches"
        '
        'nudBatch
        '
        Me.nudBatch.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBatch.Location = New System.Drawing.Point(152, 17)
        Me.nudBatch.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudBatch.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBatch.Name = "nudBatch"
        Me.nudBatch.Size = New System.Drawing.Size(54, 20)
        Me.nudBatch.TabIndex = 53
        Me.nudBatch.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'nudPrefix
        '
        Me.nudPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.nudPrefix.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudPrefix.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudPrefix.Location = New System.Drawing.Point(129, 41)
        Me.nudPrefix.Maximum = New Decimal(New Integer() {999000, 0, 0, 0})
        Me.nudPrefix.Name = "nudPrefix"
        Me.nudPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudPrefix.Size = New System.Drawing.Size(75, 25)
        Me.nudPrefix.TabIndex = 54
        Me.nudPrefix.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudPrefix.ThousandsSeparator = True
        '
        'chkDeleteFiles
        '
        Me.chkDeleteFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeleteFiles.Location = New System.Drawing.Point(8, 42)
        Me.chkDeleteFiles.Name = "chkDeleteFiles"
        Me.chkDeleteFiles.Size = New System.Drawing.Size(75, 16)
        Me.chkDeleteFiles.TabIndex = 55
        Me.chkDeleteFiles.Text = "Files only"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDeleteSubfolder)
        Me.GroupBox1.Controls.Add(Me.chkDeleteFiles)
        Me.GroupBox1.Location = New System.Drawing.Point(213, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 66)
        Me.GroupBox1.TabIndex = 56
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Deletion on Export"
        '
        'chkBorders
        '
        Me.chkBorders.Location = New System.Drawing.Point(15, 174)
        Me.chkBorders.Name = "chkBorders"
        Me.chkBorders.Size = New System.Drawing.Size(144, 24)
        Me.chkBorders.TabIndex = 57
        Me.chkBorders.Text = "Add borders on export"
        '
        'nudWidth
        '
        Me.nudWidth.Location = New System.Drawing.Point(31, 151)
        Me.nudWidth.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(48, 20)
        Me.nudWidth.TabIndex = 58
        Me.nudWidth.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'nudHeight
        '
        Me.nudHeight.Location = New System.Drawing.Point(116, 151)
        Me.nudHeight.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Size = New System.Drawing.Size(48, 20)
        Me.nudHeight.TabIndex = 59
        Me.nudHeight.Value = New Decimal(New Integer() {600, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(31, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "Width"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(115, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Height"
        '
        'cbxDevice
        '
        Me.cbxDevice.Location = New System.Drawing.Point(7, 18)
        Me.cbxDevice.MaxDropDownItems = 20
        Me.cbxDevice.Name = "cbxDevice"
        Me.cbxDevice.Size = New System.Drawing.Size(188, 22)
        Me.cbxDevice.TabIndex = 62
        '
        'btnNew
        '
        Me.btnNew.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnNew.Location = New System.Drawing.Point(136, 219)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(55, 24)
        Me.btnNew.TabIndex = 64
        Me.btnNew.Text = "New"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtPrefix)
        Me.GroupBox2.Controls.Add(Me.lblprefixnote2)
        Me.GroupBox2.Controls.Add(Me.lblprefixnote1)
        Me.GroupBox2.Controls.Add(Me.lblPrefix)
        Me.GroupBox2.Controls.Add(Me.chkPrefix)
        Me.GroupBox2.Controls.Add(Me.nudPrefix)
        Me.GroupBox2.Location = New System.Drawing.Point(213, 188)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(212, 73)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Prefix"
        '
        'txtPrefix
        '
        Me.txtPrefix.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(127, 41)
        Me.txtPrefix.MaxLength = 10
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtPrefix.Size = New System.Drawing.Size(60, 25)
        Me.txtPrefix.TabIndex = 72
        Me.txtPrefix.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrefix.WordWrap = False
        '
        'lblprefixnote2
        '
        Me.lblprefixnote2.AutoSize = True
        Me.lblprefixnote2.Location = New System.Drawing.Point(45, 30)
        Me.lblprefixnote2.Name = "lblprefixnote2"
        Me.lblprefixnote2.Size = New System.Drawing.Size(77, 14)
        Me.lblprefixnote2.TabIndex = 56
        Me.lblprefixnote2.Text = "(Max 999,000)"
        '
        'lblprefixnote1
        '
        Me.lblprefixnote1.AutoSize = True
        Me.lblprefixnote1.Location = New System.Drawing.Point(13, 17)
        Me.lblprefixnote1.Name = "lblprefixnote1"
        Me.lblprefixnote1.Size = New System.Drawing.Size(189, 14)
        Me.lblprefixnote1.TabIndex = 55
        Me.lblprefixnote1.Text = "Type numbers into box or use arrows"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkBatch)
        Me.GroupBox3.Controls.Add(Me.nudBatch)
        Me.GroupBox3.Controls.Add(Me.lblBatch)
        Me.GroupBox3.Location = New System.Drawing.Point(213, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(212, 46)
        Me.GroupBox3.TabIndex = 66
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Batches"
        '
        'lblBatch
        '
        Me.lblBatch.Location = New System.Drawing.Point(89, 17)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(62, 20)
        Me.lblBatch.TabIndex = 55
        Me.lblBatch.Text = "Batch size"
        Me.lblBatch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.btnDelete)
        Me.GroupBox4.Controls.Add(Me.btnSave)
        Me.GroupBox4.Controls.Add(Me.cbxDevice)
        Me.GroupBox4.Controls.Add(Me.cbxDest_Size)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.cbxSize)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.nudWidth)
        Me.GroupBox4.Controls.Add(Me.nudHeight)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.btnNew)
        Me.GroupBox4.Controls.Add(Me.chkBorders)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 65)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(201, 248)
        Me.GroupBox4.TabIndex = 67
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Device"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(63, 199)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 16)
        Me.Label8.TabIndex = 67
        Me.Label8.Text = "Device Options"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDelete.Location = New System.Drawing.Point(73, 219)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(55, 24)
        Me.btnDelete.TabIndex = 66
        Me.btnDelete.Text = "Delete"
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSave.Location = New System.Drawing.Point(10, 219)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(55, 24)
        Me.btnSave.TabIndex = 65
        Me.btnSave.Text = "Save"
        '
        'chkdatetime
        '
        Me.chkdatetime.AutoSize = True
        Me.chkdatetime.Location = New System.Drawing.Point(8, 19)
        Me.chkdatetime.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.chkdatetime.Name = "chkdatetime"
        Me.chkdatetime.Size = New System.Drawing.Size(170, 18)
        Me.chkdatetime.TabIndex = 70
        Me.chkdatetime.Text = "Use PC system Date and Time"
        Me.chkdatetime.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 24)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "Available Space:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpace
        '
        Me.txtSpace.Location = New System.Drawing.Point(107, 38)
        Me.txtSpace.Name = "txtSpace"
        Me.txtSpace.ReadOnly = True
        Me.txtSpace.Size = New System.Drawing.Size(101, 20)
        Me.txtSpace.TabIndex = 69
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkdatetime)
        Me.GroupBox5.Location = New System.Drawing.Point(213, 267)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(212, 46)
        Me.GroupBox5.TabIndex = 71
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Date Taken on Export"
        '
        'Form5
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(770, 320)
        Me.Controls.Add(Me.txtSpace)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox5)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form5"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Destination Options"
        CType(Me.nudBatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPrefix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
