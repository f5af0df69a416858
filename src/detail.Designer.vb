<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class detail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SetupNumberLabel = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.PointScrollBar = New System.Windows.Forms.VScrollBar
        Me.PinLabel = New System.Windows.Forms.Label
        Me.AngleLabel = New System.Windows.Forms.Label
        Me.DistanceLabel = New System.Windows.Forms.Label
        Me.ComputeButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.InsertButton = New System.Windows.Forms.Button
        Me.ForwardButton = New System.Windows.Forms.Button
        Me.BackwardButton = New System.Windows.Forms.Button
        Me.AddStationButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenuBar = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.StatusProgress = New System.Windows.Forms.ProgressBar
        Me.ScaleButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SetupNumberLabel
        '
        Me.SetupNumberLabel.BackColor = System.Drawing.SystemColors.Highlight
        Me.SetupNumberLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.SetupNumberLabel.ForeColor = System.Drawing.Color.White
        Me.SetupNumberLabel.Location = New System.Drawing.Point(190, 2)
        Me.SetupNumberLabel.Name = ""
        Me.SetupNumberLabel.Size = New System.Drawing.Size(19, 19)
        Me.SetupNumberLabel.Text = "1"
        Me.SetupNumberLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label81.Location = New System.Drawing.Point(-1, 23)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(47, 25)
        Me.Label81.Text = "ตั้งกล้อง"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(133, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 25)
        Me.Label10.Text = ""
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(2, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 25)
        Me.Label9.Text = ""
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(2, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 25)
        Me.Label8.Text = "ธงหลัง"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(131, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 25)
        Me.Label7.Text = "ภาคทิศ"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(136, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 18)
        Me.Label11.Text = "ตั้งที่"
        '
        'PointScrollBar
        '
        Me.PointScrollBar.LargeChange = 1
        Me.PointScrollBar.Location = New System.Drawing.Point(220, 76)
        Me.PointScrollBar.Maximum = 3
        Me.PointScrollBar.Name = "VScrollBar1"
        Me.PointScrollBar.Size = New System.Drawing.Size(14, 167)
        Me.PointScrollBar.TabIndex = 297
        Me.PointScrollBar.Visible = False
        '
        'PinLabel
        '
        Me.PinLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PinLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PinLabel.ForeColor = System.Drawing.Color.Black
        Me.PinLabel.Location = New System.Drawing.Point(33, 83)
        Me.PinLabel.Name = ""
        Me.PinLabel.Size = New System.Drawing.Size(62, 20)
        Me.PinLabel.Text = "หมุด"
        Me.PinLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AngleLabel
        '
        Me.AngleLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AngleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AngleLabel.ForeColor = System.Drawing.Color.Black
        Me.AngleLabel.Location = New System.Drawing.Point(90, 83)
        Me.AngleLabel.Name = "lblangle"
        Me.AngleLabel.Size = New System.Drawing.Size(65, 20)
        Me.AngleLabel.Text = "มุม"
        Me.AngleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DistanceLabel
        '
        Me.DistanceLabel.BackColor = System.Drawing.SystemColors.Control
        Me.DistanceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DistanceLabel.ForeColor = System.Drawing.Color.Black
        Me.DistanceLabel.Location = New System.Drawing.Point(154, 83)
        Me.DistanceLabel.Name = "lbldist"
        Me.DistanceLabel.Size = New System.Drawing.Size(57, 20)
        Me.DistanceLabel.Text = "ระยะ"
        Me.DistanceLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ComputeButton
        '
        Me.ComputeButton.Location = New System.Drawing.Point(104, 245)
        Me.ComputeButton.Name = "btncompute"
        Me.ComputeButton.Size = New System.Drawing.Size(49, 21)
        Me.ComputeButton.TabIndex = 308
        Me.ComputeButton.Text = "คำนวณ"
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DeleteButton.Location = New System.Drawing.Point(74, 245)
        Me.DeleteButton.Name = "btndel"
        Me.DeleteButton.Size = New System.Drawing.Size(26, 21)
        Me.DeleteButton.TabIndex = 307
        Me.DeleteButton.Text = "ลบ"
        '
        'InsertButton
        '
        Me.InsertButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.InsertButton.Location = New System.Drawing.Point(32, 245)
        Me.InsertButton.Name = "btninsert"
        Me.InsertButton.Size = New System.Drawing.Size(38, 21)
        Me.InsertButton.TabIndex = 306
        Me.InsertButton.Text = "แทรก"
        '
        'ForwardButton
        '
        Me.ForwardButton.BackColor = System.Drawing.Color.DarkOrange
        Me.ForwardButton.Location = New System.Drawing.Point(209, 3)
        Me.ForwardButton.Name = "btnforward"
        Me.ForwardButton.Size = New System.Drawing.Size(17, 17)
        Me.ForwardButton.TabIndex = 321
        Me.ForwardButton.Text = ">"
        '
        'BackwardButton
        '
        Me.BackwardButton.BackColor = System.Drawing.Color.DarkOrange
        Me.BackwardButton.Location = New System.Drawing.Point(174, 3)
        Me.BackwardButton.Name = "btnbackward"
        Me.BackwardButton.Size = New System.Drawing.Size(16, 16)
        Me.BackwardButton.TabIndex = 322
        Me.BackwardButton.Text = "<"
        '
        'AddStationButton
        '
        Me.AddStationButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.AddStationButton.Location = New System.Drawing.Point(157, 245)
        Me.AddStationButton.Name = "btnaddsta"
        Me.AddStationButton.Size = New System.Drawing.Size(46, 21)
        Me.AddStationButton.TabIndex = 323
        Me.AddStationButton.Text = "เพิ่มตั้ง"
        Me.AddStationButton.Visible = False
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(207, 245)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(28, 21)
        Me.CloseButton.TabIndex = 334
        Me.CloseButton.Text = "ปิด"
        '
        'MainMenuBar
        '
        Me.MainMenuBar.MenuItems.Add(Me.MenuItem1)
        Me.MainMenuBar.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "โยงยึดหลักเขต"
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
        'StatusProgress
        '
        Me.StatusProgress.Location = New System.Drawing.Point(2, 41)
        Me.StatusProgress.Name = "ProgressBar1"
        Me.StatusProgress.Size = New System.Drawing.Size(238, 28)
        '
        'ScaleButton
        '
        Me.ScaleButton.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ScaleButton.Location = New System.Drawing.Point(3, 245)
        Me.ScaleButton.Name = "btn1"
        Me.ScaleButton.Size = New System.Drawing.Size(24, 20)
        Me.ScaleButton.TabIndex = 353
        Me.ScaleButton.Text = "x1"
        '
        'detail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.ScaleButton)
        Me.Controls.Add(Me.StatusProgress)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.AddStationButton)
        Me.Controls.Add(Me.BackwardButton)
        Me.Controls.Add(Me.ForwardButton)
        Me.Controls.Add(Me.ComputeButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.PointScrollBar)
        Me.Controls.Add(Me.PinLabel)
        Me.Controls.Add(Me.AngleLabel)
        Me.Controls.Add(Me.DistanceLabel)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.SetupNumberLabel)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenuBar
        Me.Name = "detail"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SetupNumberLabel As System.Windows.Forms.Label
    Public WithEvents Label81 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PointScrollBar As System.Windows.Forms.VScrollBar
    Public WithEvents PinLabel As System.Windows.Forms.Label
    Public WithEvents AngleLabel As System.Windows.Forms.Label
    Public WithEvents DistanceLabel As System.Windows.Forms.Label
    Friend WithEvents ComputeButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents ForwardButton As System.Windows.Forms.Button
    Friend WithEvents BackwardButton As System.Windows.Forms.Button
    Friend WithEvents AddStationButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenuBar As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents ScaleButton As System.Windows.Forms.Button
End Class
