Partial Public Class OpenTraverseForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._mainMenu = New System.Windows.Forms.MainMenu
        Me.OpenTraverseMenuItem = New System.Windows.Forms.MenuItem
        Me.CalculatorMenuItem = New System.Windows.Forms.MenuItem
        Me.NameLine = New System.Windows.Forms.TextBox
        Me.DataHAv = New System.Windows.Forms.TextBox
        Me.DataName2 = New System.Windows.Forms.TextBox
        Me.DataName1 = New System.Windows.Forms.TextBox
        Me.DataK = New System.Windows.Forms.TextBox
        Me.DataAzimuthOut = New System.Windows.Forms.TextBox
        Me.DataEOut = New System.Windows.Forms.TextBox
        Me.DataNOut = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.StaOutText = New System.Windows.Forms.Label
        Me.BackText = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.DataName3 = New System.Windows.Forms.TextBox
        Me.DataNIn = New System.Windows.Forms.TextBox
        Me.DataEIn = New System.Windows.Forms.TextBox
        Me.DataAzimuthIn = New System.Windows.Forms.TextBox
        Me.DataName4 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.ForeText = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.lblst = New System.Windows.Forms.Label
        Me.lblangle = New System.Windows.Forms.Label
        Me.lbldist = New System.Windows.Forms.Label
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
        '_mainMenu
        '
        Me._mainMenu.MenuItems.Add(Me.OpenTraverseMenuItem)
        Me._mainMenu.MenuItems.Add(Me.CalculatorMenuItem)
        '
        'OpenTraverseMenuItem
        '
        Me.OpenTraverseMenuItem.Text = "วงรอบเปิด"
        '
        'CalculatorMenuItem
        '
        Me.CalculatorMenuItem.Text = "เครื่องคิดเลข"
        '
        'NameLine
        '
        Me.NameLine.AcceptsReturn = True
        Me.NameLine.BackColor = System.Drawing.Color.White
        Me.NameLine.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NameLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.NameLine.Location = New System.Drawing.Point(200, 45)
        Me.NameLine.MaxLength = 8
        Me.NameLine.Name = "NameLine"
        Me.NameLine.Size = New System.Drawing.Size(37, 19)
        Me.NameLine.TabIndex = 28
        '
        'DataHAv
        '
        Me.DataHAv.AcceptsReturn = True
        Me.DataHAv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataHAv.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataHAv.ForeColor = System.Drawing.Color.Red
        Me.DataHAv.Location = New System.Drawing.Point(191, 2)
        Me.DataHAv.MaxLength = 0
        Me.DataHAv.Name = "DataHAv"
        Me.DataHAv.Size = New System.Drawing.Size(46, 19)
        Me.DataHAv.TabIndex = 27
        '
        'DataName2
        '
        Me.DataName2.AcceptsReturn = True
        Me.DataName2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataName2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataName2.ForeColor = System.Drawing.Color.Navy
        Me.DataName2.Location = New System.Drawing.Point(43, 23)
        Me.DataName2.MaxLength = 9
        Me.DataName2.Name = "DataName2"
        Me.DataName2.Size = New System.Drawing.Size(66, 19)
        Me.DataName2.TabIndex = 22
        '
        'DataName1
        '
        Me.DataName1.AcceptsReturn = True
        Me.DataName1.BackColor = System.Drawing.Color.White
        Me.DataName1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataName1.ForeColor = System.Drawing.Color.Navy
        Me.DataName1.Location = New System.Drawing.Point(43, 2)
        Me.DataName1.MaxLength = 9
        Me.DataName1.Name = "DataName1"
        Me.DataName1.Size = New System.Drawing.Size(66, 19)
        Me.DataName1.TabIndex = 21
        '
        'DataK
        '
        Me.DataK.AcceptsReturn = True
        Me.DataK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataK.ForeColor = System.Drawing.Color.Red
        Me.DataK.Location = New System.Drawing.Point(129, 2)
        Me.DataK.MaxLength = 0
        Me.DataK.Name = "DataK"
        Me.DataK.Size = New System.Drawing.Size(48, 19)
        Me.DataK.TabIndex = 26
        '
        'DataAzimuthOut
        '
        Me.DataAzimuthOut.AcceptsReturn = True
        Me.DataAzimuthOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataAzimuthOut.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataAzimuthOut.ForeColor = System.Drawing.Color.Black
        Me.DataAzimuthOut.Location = New System.Drawing.Point(147, 24)
        Me.DataAzimuthOut.MaxLength = 8
        Me.DataAzimuthOut.Name = "ElevNOut"
        Me.DataAzimuthOut.Size = New System.Drawing.Size(90, 19)
        Me.DataAzimuthOut.TabIndex = 23
        '
        'DataEOut
        '
        Me.DataEOut.AcceptsReturn = True
        Me.DataEOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataEOut.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DataEOut.ForeColor = System.Drawing.Color.Black
        Me.DataEOut.Location = New System.Drawing.Point(99, 45)
        Me.DataEOut.MaxLength = 0
        Me.DataEOut.Name = "DataEOut"
        Me.DataEOut.Size = New System.Drawing.Size(67, 18)
        Me.DataEOut.TabIndex = 25
        '
        'DataNOut
        '
        Me.DataNOut.AcceptsReturn = True
        Me.DataNOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataNOut.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DataNOut.ForeColor = System.Drawing.Color.Black
        Me.DataNOut.Location = New System.Drawing.Point(13, 45)
        Me.DataNOut.MaxLength = 0
        Me.DataNOut.Name = "DataNOut"
        Me.DataNOut.Size = New System.Drawing.Size(71, 18)
        Me.DataNOut.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(165, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 17)
        Me.Label1.Text = "ชื่อเส้น"
        '
        'StaOutText
        '
        Me.StaOutText.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.StaOutText.Location = New System.Drawing.Point(-1, 23)
        Me.StaOutText.Name = "StaOutText"
        Me.StaOutText.Size = New System.Drawing.Size(49, 25)
        Me.StaOutText.Text = "หมุดออก"
        '
        'BackText
        '
        Me.BackText.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.BackText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BackText.Location = New System.Drawing.Point(3, 3)
        Me.BackText.Name = "BackText"
        Me.BackText.Size = New System.Drawing.Size(41, 25)
        Me.BackText.Text = "ธงหลัง"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(87, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 17)
        Me.Label10.Text = ")"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(1, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 17)
        Me.Label9.Text = "N"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(111, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 19)
        Me.Label7.Text = "ภาคทิศ"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(179, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 25)
        Me.Label6.Text = "K"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(112, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 25)
        Me.Label5.Text = "E"
        '
        'DataName3
        '
        Me.DataName3.AcceptsReturn = True
        Me.DataName3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataName3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DataName3.ForeColor = System.Drawing.Color.Black
        Me.DataName3.Location = New System.Drawing.Point(31, 200)
        Me.DataName3.MaxLength = 0
        Me.DataName3.Name = "DataName3"
        Me.DataName3.Size = New System.Drawing.Size(56, 18)
        Me.DataName3.TabIndex = 42
        '
        'DataNIn
        '
        Me.DataNIn.AcceptsReturn = True
        Me.DataNIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataNIn.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DataNIn.ForeColor = System.Drawing.Color.Black
        Me.DataNIn.Location = New System.Drawing.Point(99, 200)
        Me.DataNIn.MaxLength = 0
        Me.DataNIn.Name = "DataNIn"
        Me.DataNIn.Size = New System.Drawing.Size(68, 18)
        Me.DataNIn.TabIndex = 43
        '
        'DataEIn
        '
        Me.DataEIn.AcceptsReturn = True
        Me.DataEIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataEIn.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.DataEIn.ForeColor = System.Drawing.Color.Black
        Me.DataEIn.Location = New System.Drawing.Point(178, 200)
        Me.DataEIn.MaxLength = 0
        Me.DataEIn.Name = "DataEIn"
        Me.DataEIn.Size = New System.Drawing.Size(59, 18)
        Me.DataEIn.TabIndex = 44
        '
        'DataAzimuthIn
        '
        Me.DataAzimuthIn.AcceptsReturn = True
        Me.DataAzimuthIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataAzimuthIn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataAzimuthIn.ForeColor = System.Drawing.Color.Navy
        Me.DataAzimuthIn.Location = New System.Drawing.Point(165, 220)
        Me.DataAzimuthIn.MaxLength = 8
        Me.DataAzimuthIn.Name = "ElevNIn"
        Me.DataAzimuthIn.Size = New System.Drawing.Size(72, 19)
        Me.DataAzimuthIn.TabIndex = 46
        '
        'DataName4
        '
        Me.DataName4.AcceptsReturn = True
        Me.DataName4.BackColor = System.Drawing.Color.White
        Me.DataName4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DataName4.ForeColor = System.Drawing.Color.Navy
        Me.DataName4.Location = New System.Drawing.Point(32, 220)
        Me.DataName4.MaxLength = 0
        Me.DataName4.Name = "DataName4"
        Me.DataName4.Size = New System.Drawing.Size(84, 19)
        Me.DataName4.TabIndex = 45
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(121, 221)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(41, 17)
        Me.Label21.Text = "ภาคทิศ"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(87, 202)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(17, 18)
        Me.Label20.Text = ")"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(167, 201)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 19)
        Me.Label19.Text = "K"
        '
        'ForeText
        '
        Me.ForeText.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ForeText.Location = New System.Drawing.Point(0, 221)
        Me.ForeText.Name = "ForeText"
        Me.ForeText.Size = New System.Drawing.Size(49, 25)
        Me.ForeText.Text = "ธงหน้า"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(-1, 202)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 18)
        Me.Label8.Text = "หมุดเข้า"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(223, 68)
        Me.VScrollBar1.Maximum = 14
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(14, 130)
        Me.VScrollBar1.TabIndex = 294
        Me.VScrollBar1.Visible = False
        '
        'lblst
        '
        Me.lblst.BackColor = System.Drawing.SystemColors.Control
        Me.lblst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblst.ForeColor = System.Drawing.Color.Black
        Me.lblst.Location = New System.Drawing.Point(31, 74)
        Me.lblst.Name = "lblst"
        Me.lblst.Size = New System.Drawing.Size(62, 20)
        Me.lblst.Text = "หมุด"
        Me.lblst.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblangle
        '
        Me.lblangle.BackColor = System.Drawing.SystemColors.Control
        Me.lblangle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblangle.ForeColor = System.Drawing.Color.Black
        Me.lblangle.Location = New System.Drawing.Point(87, 74)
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
        Me.lbldist.Location = New System.Drawing.Point(145, 74)
        Me.lbldist.Name = "lbldist"
        Me.lbldist.Size = New System.Drawing.Size(63, 20)
        Me.lbldist.Text = "   ระยะ"
        '
        'btncompute
        '
        Me.btncompute.Location = New System.Drawing.Point(145, 245)
        Me.btncompute.Name = "btncompute"
        Me.btncompute.Size = New System.Drawing.Size(56, 18)
        Me.btncompute.TabIndex = 310
        Me.btncompute.Text = "คำนวณ"
        '
        'btndel
        '
        Me.btndel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btndel.Location = New System.Drawing.Point(91, 245)
        Me.btndel.Name = "btndel"
        Me.btndel.Size = New System.Drawing.Size(47, 18)
        Me.btndel.TabIndex = 309
        Me.btndel.Text = "ลบ"
        '
        'btninsert
        '
        Me.btninsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btninsert.Location = New System.Drawing.Point(38, 245)
        Me.btninsert.Name = "btninsert"
        Me.btninsert.Size = New System.Drawing.Size(45, 18)
        Me.btninsert.TabIndex = 308
        Me.btninsert.Text = "แทรก"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(208, 245)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 18)
        Me.Button1.TabIndex = 335
        Me.Button1.Text = "ปิด"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 45)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(240, 22)
        '
        'btn1
        '
        Me.btn1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.btn1.Location = New System.Drawing.Point(7, 245)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(24, 18)
        Me.btn1.TabIndex = 352
        Me.btn1.Text = "x1"
        '
        'open
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btncompute)
        Me.Controls.Add(Me.btndel)
        Me.Controls.Add(Me.btninsert)
        Me.Controls.Add(Me.lblst)
        Me.Controls.Add(Me.lblangle)
        Me.Controls.Add(Me.lbldist)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.DataName3)
        Me.Controls.Add(Me.DataNIn)
        Me.Controls.Add(Me.DataEIn)
        Me.Controls.Add(Me.DataAzimuthIn)
        Me.Controls.Add(Me.DataName4)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.ForeText)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.NameLine)
        Me.Controls.Add(Me.DataHAv)
        Me.Controls.Add(Me.DataName2)
        Me.Controls.Add(Me.DataName1)
        Me.Controls.Add(Me.DataK)
        Me.Controls.Add(Me.DataAzimuthOut)
        Me.Controls.Add(Me.DataEOut)
        Me.Controls.Add(Me.DataNOut)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StaOutText)
        Me.Controls.Add(Me.BackText)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Menu = Me._mainMenu
        Me.Name = "open"
        Me.Text = "DataCollect"
        Me.ResumeLayout(False)

    End Sub
End Class
