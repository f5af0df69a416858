<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WalkForm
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
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.EndNorthingLabel = New System.Windows.Forms.Label
        Me.PinHeaderLabel = New System.Windows.Forms.Label
        Me.SegmentHeaderLabel = New System.Windows.Forms.Label
        Me.DistanceHeaderLabel = New System.Windows.Forms.Label
        Me.PinScrollBar = New System.Windows.Forms.VScrollBar
        Me.EndEastingLabel = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.CloseButton = New System.Windows.Forms.Button
        Me.ComputeButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.InsertButton = New System.Windows.Forms.Button
        Me.StartNorthingLabel = New System.Windows.Forms.Label
        Me.Label3_0 = New System.Windows.Forms.Label
        Me.Label1_0 = New System.Windows.Forms.Label
        Me.NorthingHeaderLabel = New System.Windows.Forms.Label
        Me.StartEastingLabel = New System.Windows.Forms.Label
        Me.StartPinLabel = New System.Windows.Forms.Label
        Me.EndPinLabel = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.FinalSegmentCaption = New System.Windows.Forms.TextBox
        Me.FinalSegmentTextBox = New System.Windows.Forms.TextBox
        Me.EndChainageTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Online ระยะเดิน"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "เครื่องคิดเลข"
        '
        'EndNorthingLabel
        '
        Me.EndNorthingLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndNorthingLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EndNorthingLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.EndNorthingLabel.Location = New System.Drawing.Point(70, 243)
        Me.EndNorthingLabel.Name = "lblN2"
        Me.EndNorthingLabel.Size = New System.Drawing.Size(93, 23)
        Me.EndNorthingLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PinHeaderLabel
        '
        Me.PinHeaderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PinHeaderLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.PinHeaderLabel.ForeColor = System.Drawing.Color.Black
        Me.PinHeaderLabel.Location = New System.Drawing.Point(32, 54)
        Me.PinHeaderLabel.Name = "lblsta"
        Me.PinHeaderLabel.Size = New System.Drawing.Size(62, 20)
        Me.PinHeaderLabel.Text = "หมุด"
        Me.PinHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SegmentHeaderLabel
        '
        Me.SegmentHeaderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SegmentHeaderLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SegmentHeaderLabel.ForeColor = System.Drawing.Color.DimGray
        Me.SegmentHeaderLabel.Location = New System.Drawing.Point(88, 54)
        Me.SegmentHeaderLabel.Name = "lblangle"
        Me.SegmentHeaderLabel.Size = New System.Drawing.Size(60, 20)
        Me.SegmentHeaderLabel.Text = "ระยะช่วง"
        Me.SegmentHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DistanceHeaderLabel
        '
        Me.DistanceHeaderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.DistanceHeaderLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DistanceHeaderLabel.ForeColor = System.Drawing.Color.Black
        Me.DistanceHeaderLabel.Location = New System.Drawing.Point(144, 54)
        Me.DistanceHeaderLabel.Name = "lbldist"
        Me.DistanceHeaderLabel.Size = New System.Drawing.Size(65, 20)
        Me.DistanceHeaderLabel.Text = "ระยะเดิน"
        Me.DistanceHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PinScrollBar
        '
        Me.PinScrollBar.Enabled = False
        Me.PinScrollBar.LargeChange = 1
        Me.PinScrollBar.Location = New System.Drawing.Point(223, 48)
        Me.PinScrollBar.Maximum = 14
        Me.PinScrollBar.Name = "VScrollBar1"
        Me.PinScrollBar.Size = New System.Drawing.Size(14, 130)
        Me.PinScrollBar.TabIndex = 354
        Me.PinScrollBar.Visible = False
        '
        'EndEastingLabel
        '
        Me.EndEastingLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndEastingLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EndEastingLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.EndEastingLabel.Location = New System.Drawing.Point(161, 243)
        Me.EndEastingLabel.Name = "lblE2"
        Me.EndEastingLabel.Size = New System.Drawing.Size(78, 23)
        Me.EndEastingLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(203, 206)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(28, 14)
        Me.CloseButton.TabIndex = 360
        Me.CloseButton.Text = "ปิด"
        '
        'ComputeButton
        '
        Me.ComputeButton.Location = New System.Drawing.Point(131, 206)
        Me.ComputeButton.Name = "btncompute"
        Me.ComputeButton.Size = New System.Drawing.Size(56, 14)
        Me.ComputeButton.TabIndex = 359
        Me.ComputeButton.Text = "คำนวณ"
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DeleteButton.Location = New System.Drawing.Point(70, 206)
        Me.DeleteButton.Name = "btndel"
        Me.DeleteButton.Size = New System.Drawing.Size(45, 14)
        Me.DeleteButton.TabIndex = 358
        Me.DeleteButton.Text = "ลบ"
        '
        'InsertButton
        '
        Me.InsertButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.InsertButton.Location = New System.Drawing.Point(9, 206)
        Me.InsertButton.Name = "btninsert"
        Me.InsertButton.Size = New System.Drawing.Size(45, 14)
        Me.InsertButton.TabIndex = 357
        Me.InsertButton.Text = "แทรก"
        '
        'StartNorthingLabel
        '
        Me.StartNorthingLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartNorthingLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.StartNorthingLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StartNorthingLabel.Location = New System.Drawing.Point(70, 21)
        Me.StartNorthingLabel.Name = "lblN1"
        Me.StartNorthingLabel.Size = New System.Drawing.Size(93, 25)
        Me.StartNorthingLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3_0
        '
        Me.Label3_0.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_0.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3_0.Location = New System.Drawing.Point(161, 3)
        Me.Label3_0.Name = "Label3_0"
        Me.Label3_0.Size = New System.Drawing.Size(78, 25)
        Me.Label3_0.Text = "ระยะเดิน"
        Me.Label3_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1_0
        '
        Me.Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_0.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1_0.Location = New System.Drawing.Point(2, 3)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.Size = New System.Drawing.Size(71, 18)
        Me.Label1_0.Text = "หมุดเริ่มต้น"
        Me.Label1_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NorthingHeaderLabel
        '
        Me.NorthingHeaderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.NorthingHeaderLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.NorthingHeaderLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NorthingHeaderLabel.Location = New System.Drawing.Point(70, 3)
        Me.NorthingHeaderLabel.Name = "Label2_0"
        Me.NorthingHeaderLabel.Size = New System.Drawing.Size(93, 24)
        Me.NorthingHeaderLabel.Text = "ระยะทาง"
        Me.NorthingHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StartEastingLabel
        '
        Me.StartEastingLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartEastingLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.StartEastingLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StartEastingLabel.Location = New System.Drawing.Point(161, 21)
        Me.StartEastingLabel.Name = "lblE1"
        Me.StartEastingLabel.Size = New System.Drawing.Size(78, 25)
        Me.StartEastingLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StartPinLabel
        '
        Me.StartPinLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartPinLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StartPinLabel.Location = New System.Drawing.Point(2, 21)
        Me.StartPinLabel.Name = "lblFirstPin"
        Me.StartPinLabel.Size = New System.Drawing.Size(71, 25)
        Me.StartPinLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'EndPinLabel
        '
        Me.EndPinLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndPinLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.EndPinLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.EndPinLabel.Location = New System.Drawing.Point(2, 243)
        Me.EndPinLabel.Name = "lblEndpin"
        Me.EndPinLabel.Size = New System.Drawing.Size(71, 23)
        Me.EndPinLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(70, 224)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(93, 22)
        Me.Label11.Text = "ระยะเดิน"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(161, 224)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 22)
        Me.Label12.Text = "ระยะทาง"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(2, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 22)
        Me.Label10.Text = "หมุดสุดท้าย"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(2, 25)
        Me.ProgressBar.Name = "ProgressBar1"
        Me.ProgressBar.Size = New System.Drawing.Size(237, 21)
        '
        'FinalSegmentCaption
        '
        Me.FinalSegmentCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FinalSegmentCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.FinalSegmentCaption.ForeColor = System.Drawing.Color.Black
        Me.FinalSegmentCaption.Location = New System.Drawing.Point(9, 182)
        Me.FinalSegmentCaption.Name = "txtstafinal"
        Me.FinalSegmentCaption.Size = New System.Drawing.Size(79, 19)
        Me.FinalSegmentCaption.TabIndex = 389
        Me.FinalSegmentCaption.Text = "ระยะสุดท้าย"
        '
        'FinalSegmentTextBox
        '
        Me.FinalSegmentTextBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.FinalSegmentTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FinalSegmentTextBox.Location = New System.Drawing.Point(88, 182)
        Me.FinalSegmentTextBox.Name = "txtdistfinal"
        Me.FinalSegmentTextBox.Size = New System.Drawing.Size(64, 19)
        Me.FinalSegmentTextBox.TabIndex = 390
        '
        'EndChainageTextBox
        '
        Me.EndChainageTextBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.EndChainageTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.EndChainageTextBox.Location = New System.Drawing.Point(152, 182)
        Me.EndChainageTextBox.Name = "txtanglefinal"
        Me.EndChainageTextBox.Size = New System.Drawing.Size(57, 19)
        Me.EndChainageTextBox.TabIndex = 391
        '
        'walk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.EndChainageTextBox)
        Me.Controls.Add(Me.FinalSegmentTextBox)
        Me.Controls.Add(Me.FinalSegmentCaption)
        Me.Controls.Add(Me.StartEastingLabel)
        Me.Controls.Add(Me.EndNorthingLabel)
        Me.Controls.Add(Me.PinHeaderLabel)
        Me.Controls.Add(Me.SegmentHeaderLabel)
        Me.Controls.Add(Me.DistanceHeaderLabel)
        Me.Controls.Add(Me.PinScrollBar)
        Me.Controls.Add(Me.EndEastingLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ComputeButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.StartNorthingLabel)
        Me.Controls.Add(Me.Label3_0)
        Me.Controls.Add(Me.Label1_0)
        Me.Controls.Add(Me.NorthingHeaderLabel)
        Me.Controls.Add(Me.StartPinLabel)
        Me.Controls.Add(Me.EndPinLabel)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label10)
        Me.Menu = Me.MainMenu1
        Me.Name = "walk"
        Me.Text = "็Walk Distance"
        Me.ResumeLayout(False)

    End Sub

    Private MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents EndNorthingLabel As System.Windows.Forms.Label
    Public WithEvents PinHeaderLabel As System.Windows.Forms.Label
    Public WithEvents SegmentHeaderLabel As System.Windows.Forms.Label
    Public WithEvents DistanceHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents PinScrollBar As System.Windows.Forms.VScrollBar
    Public WithEvents EndEastingLabel As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ComputeButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Public WithEvents StartNorthingLabel As System.Windows.Forms.Label
    Public WithEvents Label3_0 As System.Windows.Forms.Label
    Public WithEvents Label1_0 As System.Windows.Forms.Label
    Friend WithEvents NorthingHeaderLabel As System.Windows.Forms.Label
    Public WithEvents StartEastingLabel As System.Windows.Forms.Label
    Public WithEvents StartPinLabel As System.Windows.Forms.Label
    Public WithEvents EndPinLabel As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents FinalSegmentCaption As System.Windows.Forms.TextBox
    Friend WithEvents FinalSegmentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EndChainageTextBox As System.Windows.Forms.TextBox
End Class
