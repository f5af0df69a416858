<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class doa
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private MainMenu As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.DataHAv = New System.Windows.Forms.TextBox
        Me.DataK = New System.Windows.Forms.TextBox
        Me.Label81 = New System.Windows.Forms.Label
        Me.DataNoStaD = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnbackward = New System.Windows.Forms.Button
        Me.btnforward = New System.Windows.Forms.Button
        Me.lblsta = New System.Windows.Forms.Label
        Me.lblangle = New System.Windows.Forms.Label
        Me.lbldist = New System.Windows.Forms.Label
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.btnaddsta = New System.Windows.Forms.Button
        Me.btncompute = New System.Windows.Forms.Button
        Me.btndel = New System.Windows.Forms.Button
        Me.btninsert = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btn1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "หมุดโด่"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "เครื่องคิดเลข"
        '
        'DataHAv
        '
        Me.DataHAv.AcceptsReturn = True
        Me.DataHAv.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataHAv.ForeColor = System.Drawing.Color.Red
        Me.DataHAv.Location = New System.Drawing.Point(146, 48)
        Me.DataHAv.MaxLength = 9
        Me.DataHAv.Name = "DataHAv"
        Me.DataHAv.Size = New System.Drawing.Size(91, 21)
        Me.DataHAv.TabIndex = 298
        '
        'DataK
        '
        Me.DataK.AcceptsReturn = True
        Me.DataK.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataK.ForeColor = System.Drawing.Color.Red
        Me.DataK.Location = New System.Drawing.Point(146, 25)
        Me.DataK.MaxLength = 9
        Me.DataK.Name = "DataK"
        Me.DataK.Size = New System.Drawing.Size(91, 21)
        Me.DataK.TabIndex = 297
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label81.Location = New System.Drawing.Point(-2, 26)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(46, 21)
        Me.Label81.Text = "ตั้งกล้อง"
        '
        'DataNoStaD
        '
        Me.DataNoStaD.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.DataNoStaD.ForeColor = System.Drawing.Color.White
        Me.DataNoStaD.Location = New System.Drawing.Point(181, 3)
        Me.DataNoStaD.Name = ""
        Me.DataNoStaD.Size = New System.Drawing.Size(25, 16)
        Me.DataNoStaD.Text = "1"
        Me.DataNoStaD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(130, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 25)
        Me.Label11.Text = "ตั้งที่"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(131, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 11)
        Me.Label10.Text = ""
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(0, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 21)
        Me.Label9.Text = ""
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label80.Location = New System.Drawing.Point(1, 3)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(43, 17)
        Me.Label80.Text = "ธงหลัง"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(-1, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 14)
        Me.Label7.Text = "ภาคทิศ"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(131, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 20)
        Me.Label6.Text = ""
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(131, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 22)
        Me.Label5.Text = ""
        '
        'btnbackward
        '
        Me.btnbackward.BackColor = System.Drawing.Color.DarkOrange
        Me.btnbackward.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnbackward.Location = New System.Drawing.Point(159, 3)
        Me.btnbackward.Name = "btnbackward"
        Me.btnbackward.Size = New System.Drawing.Size(24, 16)
        Me.btnbackward.TabIndex = 310
        Me.btnbackward.Text = "<"
        '
        'btnforward
        '
        Me.btnforward.BackColor = System.Drawing.Color.DarkOrange
        Me.btnforward.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnforward.Location = New System.Drawing.Point(206, 3)
        Me.btnforward.Name = "btnforward"
        Me.btnforward.Size = New System.Drawing.Size(22, 16)
        Me.btnforward.TabIndex = 311
        Me.btnforward.Text = ">"
        '
        'lblsta
        '
        Me.lblsta.BackColor = System.Drawing.SystemColors.Control
        Me.lblsta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblsta.ForeColor = System.Drawing.Color.Black
        Me.lblsta.Location = New System.Drawing.Point(26, 101)
        Me.lblsta.Name = ""
        Me.lblsta.Size = New System.Drawing.Size(68, 20)
        Me.lblsta.Text = "หมุด"
        Me.lblsta.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblangle
        '
        Me.lblangle.BackColor = System.Drawing.SystemColors.Control
        Me.lblangle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblangle.ForeColor = System.Drawing.Color.Black
        Me.lblangle.Location = New System.Drawing.Point(88, 101)
        Me.lblangle.Name = "lblangle"
        Me.lblangle.Size = New System.Drawing.Size(65, 20)
        Me.lblangle.Text = "มุม"
        Me.lblangle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbldist
        '
        Me.lbldist.BackColor = System.Drawing.SystemColors.Control
        Me.lbldist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbldist.ForeColor = System.Drawing.Color.Black
        Me.lbldist.Location = New System.Drawing.Point(144, 101)
        Me.lbldist.Name = "lbldist"
        Me.lbldist.Size = New System.Drawing.Size(62, 20)
        Me.lbldist.Text = "ระยะ"
        Me.lbldist.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(223, 95)
        Me.VScrollBar1.Maximum = 4
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(14, 133)
        Me.VScrollBar1.TabIndex = 315
        Me.VScrollBar1.Visible = False
        '
        'btnaddsta
        '
        Me.btnaddsta.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnaddsta.Location = New System.Drawing.Point(167, 244)
        Me.btnaddsta.Name = "btnaddsta"
        Me.btnaddsta.Size = New System.Drawing.Size(44, 21)
        Me.btnaddsta.TabIndex = 327
        Me.btnaddsta.Text = "เพิ่มตั้ง"
        Me.btnaddsta.Visible = False
        '
        'btncompute
        '
        Me.btncompute.Location = New System.Drawing.Point(114, 244)
        Me.btncompute.Name = "btncompute"
        Me.btncompute.Size = New System.Drawing.Size(50, 21)
        Me.btncompute.TabIndex = 326
        Me.btncompute.Text = "คำนวณ"
        '
        'btndel
        '
        Me.btndel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btndel.Location = New System.Drawing.Point(77, 244)
        Me.btndel.Name = "btndel"
        Me.btndel.Size = New System.Drawing.Size(33, 21)
        Me.btndel.TabIndex = 325
        Me.btndel.Text = "ลบ"
        '
        'btninsert
        '
        Me.btninsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btninsert.Location = New System.Drawing.Point(33, 244)
        Me.btninsert.Name = "btninsert"
        Me.btninsert.Size = New System.Drawing.Size(40, 21)
        Me.btninsert.TabIndex = 324
        Me.btninsert.Text = "แทรก"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(214, 244)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 21)
        Me.Button1.TabIndex = 340
        Me.Button1.Text = "ปิด"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 65)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(240, 29)
        '
        'btn1
        '
        Me.btn1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.btn1.Location = New System.Drawing.Point(4, 244)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(24, 21)
        Me.btn1.TabIndex = 353
        Me.btn1.Text = "x1"
        '
        'doa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnaddsta)
        Me.Controls.Add(Me.btncompute)
        Me.Controls.Add(Me.btndel)
        Me.Controls.Add(Me.btninsert)
        Me.Controls.Add(Me.lblsta)
        Me.Controls.Add(Me.lblangle)
        Me.Controls.Add(Me.lbldist)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.btnforward)
        Me.Controls.Add(Me.btnbackward)
        Me.Controls.Add(Me.DataHAv)
        Me.Controls.Add(Me.DataK)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.DataNoStaD)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Menu = Me.MainMenu
        Me.Name = "doa"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DataHAv As System.Windows.Forms.TextBox
    Public WithEvents DataK As System.Windows.Forms.TextBox
    Public WithEvents Label81 As System.Windows.Forms.Label
    Public WithEvents DataNoStaD As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnbackward As System.Windows.Forms.Button
    Friend WithEvents btnforward As System.Windows.Forms.Button
    Public WithEvents lblsta As System.Windows.Forms.Label
    Public WithEvents lblangle As System.Windows.Forms.Label
    Public WithEvents lbldist As System.Windows.Forms.Label
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents btnaddsta As System.Windows.Forms.Button
    Friend WithEvents btncompute As System.Windows.Forms.Button
    Friend WithEvents btndel As System.Windows.Forms.Button
    Friend WithEvents btninsert As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btn1 As System.Windows.Forms.Button
End Class
