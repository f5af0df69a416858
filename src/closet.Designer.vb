<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class closet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NorthingBox = New System.Windows.Forms.TextBox
        Me.HeightBox = New System.Windows.Forms.TextBox
        Me.KBox = New System.Windows.Forms.TextBox
        Me.BacksightBox = New System.Windows.Forms.TextBox
        Me.AzimuthBox = New System.Windows.Forms.TextBox
        Me.EastingBox = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.BacksightLabel = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.PinLabel = New System.Windows.Forms.Label
        Me.AngleLabel = New System.Windows.Forms.Label
        Me.DistLabel = New System.Windows.Forms.Label
        Me.PinScrollBar = New System.Windows.Forms.VScrollBar
        Me.InsertButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.ComputeButton = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.CloseButton = New System.Windows.Forms.Button
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.ProgressGauge = New System.Windows.Forms.ProgressBar
        Me.ScaleButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'NorthingBox
        '
        Me.NorthingBox.AcceptsReturn = True
        Me.NorthingBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NorthingBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NorthingBox.ForeColor = System.Drawing.Color.Navy
        Me.NorthingBox.Location = New System.Drawing.Point(36, 27)
        Me.NorthingBox.MaxLength = 0
        Me.NorthingBox.Name = "DataNB"
        Me.NorthingBox.Size = New System.Drawing.Size(78, 19)
        Me.NorthingBox.TabIndex = 4
        '
        'HeightBox
        '
        Me.HeightBox.AcceptsReturn = True
        Me.HeightBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.HeightBox.ForeColor = System.Drawing.Color.Red
        Me.HeightBox.Location = New System.Drawing.Point(193, 3)
        Me.HeightBox.MaxLength = 0
        Me.HeightBox.Name = "DataHAv"
        Me.HeightBox.Size = New System.Drawing.Size(45, 21)
        Me.HeightBox.TabIndex = 3
        '
        'KBox
        '
        Me.KBox.AcceptsReturn = True
        Me.KBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.KBox.ForeColor = System.Drawing.Color.Red
        Me.KBox.Location = New System.Drawing.Point(119, 3)
        Me.KBox.MaxLength = 0
        Me.KBox.Name = "DataK"
        Me.KBox.Size = New System.Drawing.Size(57, 21)
        Me.KBox.TabIndex = 2
        '
        'BacksightBox
        '
        Me.BacksightBox.AcceptsReturn = True
        Me.BacksightBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BacksightBox.ForeColor = System.Drawing.Color.Black
        Me.BacksightBox.Location = New System.Drawing.Point(36, 3)
        Me.BacksightBox.MaxLength = 0
        Me.BacksightBox.Name = "DataNameB"
        Me.BacksightBox.Size = New System.Drawing.Size(65, 21)
        Me.BacksightBox.TabIndex = 1
        '
        'AzimuthBox
        '
        Me.AzimuthBox.AcceptsReturn = True
        Me.AzimuthBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AzimuthBox.ForeColor = System.Drawing.Color.Navy
        Me.AzimuthBox.Location = New System.Drawing.Point(156, 27)
        Me.AzimuthBox.MaxLength = 8
        Me.AzimuthBox.Name = "DataAz0"
        Me.AzimuthBox.Size = New System.Drawing.Size(82, 21)
        Me.AzimuthBox.TabIndex = 5
        '
        'EastingBox
        '
        Me.EastingBox.AcceptsReturn = True
        Me.EastingBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.EastingBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EastingBox.ForeColor = System.Drawing.Color.Navy
        Me.EastingBox.Location = New System.Drawing.Point(36, 51)
        Me.EastingBox.MaxLength = 0
        Me.EastingBox.Name = "DataEB"
        Me.EastingBox.Size = New System.Drawing.Size(78, 19)
        Me.EastingBox.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(5, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 20)
        Me.Label10.Text = "E"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(5, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 25)
        Me.Label9.Text = "N"
        '
        'BacksightLabel
        '
        Me.BacksightLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BacksightLabel.Location = New System.Drawing.Point(0, 5)
        Me.BacksightLabel.Name = "Label8"
        Me.BacksightLabel.Size = New System.Drawing.Size(40, 20)
        Me.BacksightLabel.Text = "ธงหลัง"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(115, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 19)
        Me.Label7.Text = "ภาคทิศ"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(177, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 18)
        Me.Label6.Text = "H'"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(104, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 25)
        Me.Label5.Text = "K"
        '
        'PinLabel
        '
        Me.PinLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PinLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PinLabel.ForeColor = System.Drawing.Color.Black
        Me.PinLabel.Location = New System.Drawing.Point(36, 84)
        Me.PinLabel.Name = "lblsta"
        Me.PinLabel.Size = New System.Drawing.Size(62, 20)
        Me.PinLabel.Text = "หมุด"
        Me.PinLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AngleLabel
        '
        Me.AngleLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AngleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AngleLabel.ForeColor = System.Drawing.Color.Black
        Me.AngleLabel.Location = New System.Drawing.Point(93, 84)
        Me.AngleLabel.Name = "lblangle"
        Me.AngleLabel.Size = New System.Drawing.Size(65, 20)
        Me.AngleLabel.Text = "มุม"
        Me.AngleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DistLabel
        '
        Me.DistLabel.BackColor = System.Drawing.SystemColors.Control
        Me.DistLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DistLabel.ForeColor = System.Drawing.Color.Black
        Me.DistLabel.Location = New System.Drawing.Point(154, 84)
        Me.DistLabel.Name = "lbldist"
        Me.DistLabel.Size = New System.Drawing.Size(57, 20)
        Me.DistLabel.Text = "  ระยะ"
        '
        'PinScrollBar
        '
        Me.PinScrollBar.Enabled = False
        Me.PinScrollBar.LargeChange = 1
        Me.PinScrollBar.Location = New System.Drawing.Point(220, 76)
        Me.PinScrollBar.Maximum = 9
        Me.PinScrollBar.Name = "VScrollBar1"
        Me.PinScrollBar.Size = New System.Drawing.Size(14, 167)
        Me.PinScrollBar.TabIndex = 293
        Me.PinScrollBar.Visible = False
        '
        'InsertButton
        '
        Me.InsertButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.InsertButton.Location = New System.Drawing.Point(40, 246)
        Me.InsertButton.Name = "btninsert"
        Me.InsertButton.Size = New System.Drawing.Size(45, 19)
        Me.InsertButton.TabIndex = 303
        Me.InsertButton.Text = "แทรก"
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DeleteButton.Location = New System.Drawing.Point(91, 246)
        Me.DeleteButton.Name = "btndel"
        Me.DeleteButton.Size = New System.Drawing.Size(45, 19)
        Me.DeleteButton.TabIndex = 304
        Me.DeleteButton.Text = "ลบ"
        '
        'ComputeButton
        '
        Me.ComputeButton.Location = New System.Drawing.Point(143, 246)
        Me.ComputeButton.Name = "btncompute"
        Me.ComputeButton.Size = New System.Drawing.Size(56, 19)
        Me.ComputeButton.TabIndex = 305
        Me.ComputeButton.Text = "คำนวณ"
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(206, 246)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(28, 19)
        Me.CloseButton.TabIndex = 315
        Me.CloseButton.Text = "ปิด"
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "วงรอบปิด"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "เครื่องคิดเลข"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5
        '
        'ProgressGauge
        '
        Me.ProgressGauge.Location = New System.Drawing.Point(5, 51)
        Me.ProgressGauge.Name = "ProgressBar1"
        Me.ProgressGauge.Size = New System.Drawing.Size(232, 21)
        '
        'ScaleButton
        '
        Me.ScaleButton.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ScaleButton.Location = New System.Drawing.Point(8, 246)
        Me.ScaleButton.Name = "btn1"
        Me.ScaleButton.Size = New System.Drawing.Size(24, 19)
        Me.ScaleButton.TabIndex = 328
        Me.ScaleButton.Text = "x1"
        '
        'closet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.ProgressGauge)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ComputeButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.PinScrollBar)
        Me.Controls.Add(Me.PinLabel)
        Me.Controls.Add(Me.AngleLabel)
        Me.Controls.Add(Me.NorthingBox)
        Me.Controls.Add(Me.HeightBox)
        Me.Controls.Add(Me.KBox)
        Me.Controls.Add(Me.BacksightBox)
        Me.Controls.Add(Me.AzimuthBox)
        Me.Controls.Add(Me.EastingBox)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.BacksightLabel)
        Me.Controls.Add(Me.DistLabel)
        Me.Controls.Add(Me.ScaleButton)
        Me.Controls.Add(Me.Label7)
        Me.Menu = Me.MainMenu
        Me.Name = "closet"
        Me.Text = "วงรอบปิด"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents NorthingBox As System.Windows.Forms.TextBox
    Public WithEvents HeightBox As System.Windows.Forms.TextBox
    Public WithEvents KBox As System.Windows.Forms.TextBox
    Public WithEvents BacksightBox As System.Windows.Forms.TextBox
    Public WithEvents AzimuthBox As System.Windows.Forms.TextBox
    Public WithEvents EastingBox As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents BacksightLabel As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents PinLabel As System.Windows.Forms.Label
    Public WithEvents AngleLabel As System.Windows.Forms.Label
    Public WithEvents DistLabel As System.Windows.Forms.Label
    Friend WithEvents PinScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents ComputeButton As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressGauge As System.Windows.Forms.ProgressBar
    Friend WithEvents ScaleButton As System.Windows.Forms.Button
End Class
