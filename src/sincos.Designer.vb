<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class sincos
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
    Private MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.txtanga = New System.Windows.Forms.TextBox()
        Me.txtangb = New System.Windows.Forms.TextBox()
        Me.txtangc = New System.Windows.Forms.TextBox()
        Me.DistanceC = New System.Windows.Forms.TextBox()
        Me.DistanceB = New System.Windows.Forms.TextBox()
        Me.txtdista = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AngleALabel = New System.Windows.Forms.Label()
        Me.AngleBLabel = New System.Windows.Forms.Label()
        Me.AngleCLabel = New System.Windows.Forms.Label()
        Me.SideCLabel = New System.Windows.Forms.Label()
        Me.SideBLabel = New System.Windows.Forms.Label()
        Me.SideALabel = New System.Windows.Forms.Label()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.AngleB2TextBox = New System.Windows.Forms.TextBox()
        Me.DistanceA2TextBox = New System.Windows.Forms.TextBox()
        Me.txtdistc2 = New System.Windows.Forms.TextBox()
        Me.txtdistb2 = New System.Windows.Forms.TextBox()
        Me.AngleC2TextBox = New System.Windows.Forms.TextBox()
        Me.AngleA2TextBox = New System.Windows.Forms.TextBox()
        Me.TwoShapesLabel = New System.Windows.Forms.Label()
        Me.Area1Label = New System.Windows.Forms.Label()
        Me.Area2Label = New System.Windows.Forms.Label()
        Me.MeterButton = New System.Windows.Forms.Button()
        Me.LineButton = New System.Windows.Forms.Button()
        Me.UnitLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "SINE LAW , COS LAW"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "เครื่องคิดเลข"
        '
        'txtanga
        '
        Me.txtanga.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtanga.Location = New System.Drawing.Point(95, 50)
        Me.txtanga.Name = "txtanga"
        Me.txtanga.Size = New System.Drawing.Size(60, 21)
        Me.txtanga.TabIndex = 0
        '
        'txtangb
        '
        Me.txtangb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtangb.Location = New System.Drawing.Point(3, 154)
        Me.txtangb.Name = "txtangb"
        Me.txtangb.Size = New System.Drawing.Size(60, 21)
        Me.txtangb.TabIndex = 1
        '
        'txtangc
        '
        Me.txtangc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtangc.Location = New System.Drawing.Point(177, 154)
        Me.txtangc.Name = "txtangc"
        Me.txtangc.Size = New System.Drawing.Size(60, 21)
        Me.txtangc.TabIndex = 2
        '
        'DistanceC
        '
        Me.DistanceC.BackColor = System.Drawing.Color.White
        Me.DistanceC.Location = New System.Drawing.Point(23, 95)
        Me.DistanceC.Name = "txtdistc"
        Me.DistanceC.Size = New System.Drawing.Size(60, 21)
        Me.DistanceC.TabIndex = 3
        '
        'DistanceB
        '
        Me.DistanceB.BackColor = System.Drawing.Color.White
        Me.DistanceB.Location = New System.Drawing.Point(166, 95)
        Me.DistanceB.Name = "txtdistb"
        Me.DistanceB.Size = New System.Drawing.Size(60, 21)
        Me.DistanceB.TabIndex = 4
        '
        'txtdista
        '
        Me.txtdista.BackColor = System.Drawing.Color.White
        Me.txtdista.Location = New System.Drawing.Point(95, 169)
        Me.txtdista.Name = "txtdista"
        Me.txtdista.Size = New System.Drawing.Size(60, 21)
        Me.txtdista.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(237, 21)
        Me.Label1.Text = "กรุณาป้อนข้อมูล 3 ช่อง"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(136, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 20)
        Me.Label2.Text = " แล้วกดปุ่มคำนวณ"
        '
        'AngleALabel
        '
        Me.AngleALabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AngleALabel.ForeColor = System.Drawing.Color.DarkRed
        Me.AngleALabel.Location = New System.Drawing.Point(109, 32)
        Me.AngleALabel.Name = "Label3"
        Me.AngleALabel.Size = New System.Drawing.Size(60, 16)
        Me.AngleALabel.Text = "มุม A"
        '
        'AngleBLabel
        '
        Me.AngleBLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AngleBLabel.ForeColor = System.Drawing.Color.DarkRed
        Me.AngleBLabel.Location = New System.Drawing.Point(13, 136)
        Me.AngleBLabel.Name = "Label5"
        Me.AngleBLabel.Size = New System.Drawing.Size(35, 20)
        Me.AngleBLabel.Text = "มุม B"
        '
        'AngleCLabel
        '
        Me.AngleCLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AngleCLabel.ForeColor = System.Drawing.Color.DarkRed
        Me.AngleCLabel.Location = New System.Drawing.Point(190, 137)
        Me.AngleCLabel.Name = "Label6"
        Me.AngleCLabel.Size = New System.Drawing.Size(36, 20)
        Me.AngleCLabel.Text = "มุม C"
        '
        'SideCLabel
        '
        Me.SideCLabel.ForeColor = System.Drawing.Color.Navy
        Me.SideCLabel.Location = New System.Drawing.Point(32, 79)
        Me.SideCLabel.Name = "Label7"
        Me.SideCLabel.Size = New System.Drawing.Size(60, 20)
        Me.SideCLabel.Text = "ระยะ c"
        '
        'SideBLabel
        '
        Me.SideBLabel.ForeColor = System.Drawing.Color.Navy
        Me.SideBLabel.Location = New System.Drawing.Point(175, 79)
        Me.SideBLabel.Name = "Label8"
        Me.SideBLabel.Size = New System.Drawing.Size(60, 20)
        Me.SideBLabel.Text = "ระยะ b"
        '
        'SideALabel
        '
        Me.SideALabel.ForeColor = System.Drawing.Color.Navy
        Me.SideALabel.Location = New System.Drawing.Point(104, 155)
        Me.SideALabel.Name = "Label9"
        Me.SideALabel.Size = New System.Drawing.Size(60, 17)
        Me.SideALabel.Text = "ระยะ a"
        '
        'ClearButton
        '
        Me.ClearButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClearButton.ForeColor = System.Drawing.Color.White
        Me.ClearButton.Location = New System.Drawing.Point(3, 18)
        Me.ClearButton.Name = "Button1"
        Me.ClearButton.Size = New System.Drawing.Size(68, 20)
        Me.ClearButton.TabIndex = 20
        Me.ClearButton.Text = "ล้างข้อมูล"
        '
        'CalculateButton
        '
        Me.CalculateButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CalculateButton.ForeColor = System.Drawing.Color.White
        Me.CalculateButton.Location = New System.Drawing.Point(175, 18)
        Me.CalculateButton.Name = "Button2"
        Me.CalculateButton.Size = New System.Drawing.Size(60, 20)
        Me.CalculateButton.TabIndex = 21
        Me.CalculateButton.Text = "คำนวณ"
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(202, 251)
        Me.CloseButton.Name = "Button3"
        Me.CloseButton.Size = New System.Drawing.Size(35, 17)
        Me.CloseButton.TabIndex = 22
        Me.CloseButton.Text = "ปิด"
        '
        'AngleB2TextBox
        '
        Me.AngleB2TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AngleB2TextBox.ForeColor = System.Drawing.Color.Maroon
        Me.AngleB2TextBox.Location = New System.Drawing.Point(3, 174)
        Me.AngleB2TextBox.Name = "txtangb2"
        Me.AngleB2TextBox.Size = New System.Drawing.Size(60, 21)
        Me.AngleB2TextBox.TabIndex = 31
        Me.AngleB2TextBox.Visible = False
        '
        'DistanceA2TextBox
        '
        Me.DistanceA2TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DistanceA2TextBox.ForeColor = System.Drawing.Color.Maroon
        Me.DistanceA2TextBox.Location = New System.Drawing.Point(95, 190)
        Me.DistanceA2TextBox.Name = "txtdista2"
        Me.DistanceA2TextBox.Size = New System.Drawing.Size(60, 21)
        Me.DistanceA2TextBox.TabIndex = 32
        Me.DistanceA2TextBox.Visible = False
        '
        'txtdistc2
        '
        Me.txtdistc2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtdistc2.ForeColor = System.Drawing.Color.Maroon
        Me.txtdistc2.Location = New System.Drawing.Point(23, 116)
        Me.txtdistc2.Name = "txtdistc2"
        Me.txtdistc2.Size = New System.Drawing.Size(60, 21)
        Me.txtdistc2.TabIndex = 33
        Me.txtdistc2.Visible = False
        '
        'txtdistb2
        '
        Me.txtdistb2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtdistb2.ForeColor = System.Drawing.Color.Maroon
        Me.txtdistb2.Location = New System.Drawing.Point(166, 116)
        Me.txtdistb2.Name = "txtdistb2"
        Me.txtdistb2.Size = New System.Drawing.Size(60, 21)
        Me.txtdistb2.TabIndex = 34
        Me.txtdistb2.Visible = False
        '
        'AngleC2TextBox
        '
        Me.AngleC2TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AngleC2TextBox.ForeColor = System.Drawing.Color.Maroon
        Me.AngleC2TextBox.Location = New System.Drawing.Point(177, 174)
        Me.AngleC2TextBox.Name = "txtangc2"
        Me.AngleC2TextBox.Size = New System.Drawing.Size(60, 21)
        Me.AngleC2TextBox.TabIndex = 35
        Me.AngleC2TextBox.Visible = False
        '
        'AngleA2TextBox
        '
        Me.AngleA2TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AngleA2TextBox.ForeColor = System.Drawing.Color.Maroon
        Me.AngleA2TextBox.Location = New System.Drawing.Point(95, 71)
        Me.AngleA2TextBox.Name = "txtanga2"
        Me.AngleA2TextBox.Size = New System.Drawing.Size(60, 21)
        Me.AngleA2TextBox.TabIndex = 36
        Me.AngleA2TextBox.Visible = False
        '
        'TwoShapesLabel
        '
        Me.TwoShapesLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.TwoShapesLabel.ForeColor = System.Drawing.Color.Red
        Me.TwoShapesLabel.Location = New System.Drawing.Point(101, 121)
        Me.TwoShapesLabel.Name = "Label4"
        Me.TwoShapesLabel.Size = New System.Drawing.Size(45, 16)
        Me.TwoShapesLabel.Text = "ได้ 2 รูป"
        Me.TwoShapesLabel.Visible = False
        '
        'Area1Label
        '
        Me.Area1Label.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Area1Label.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Area1Label.Location = New System.Drawing.Point(3, 214)
        Me.Area1Label.Name = "Label10"
        Me.Area1Label.Size = New System.Drawing.Size(193, 20)
        '
        'Area2Label
        '
        Me.Area2Label.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Area2Label.ForeColor = System.Drawing.Color.Black
        Me.Area2Label.Location = New System.Drawing.Point(3, 234)
        Me.Area2Label.Name = "Label11"
        Me.Area2Label.Size = New System.Drawing.Size(193, 14)
        '
        'MeterButton
        '
        Me.MeterButton.BackColor = System.Drawing.Color.Yellow
        Me.MeterButton.ForeColor = System.Drawing.Color.Black
        Me.MeterButton.Location = New System.Drawing.Point(130, 251)
        Me.MeterButton.Name = "Button4"
        Me.MeterButton.Size = New System.Drawing.Size(35, 17)
        Me.MeterButton.TabIndex = 49
        Me.MeterButton.Text = "เมตร"
        Me.MeterButton.Visible = False
        '
        'LineButton
        '
        Me.LineButton.BackColor = System.Drawing.Color.White
        Me.LineButton.ForeColor = System.Drawing.Color.Black
        Me.LineButton.Location = New System.Drawing.Point(165, 251)
        Me.LineButton.Name = "Button5"
        Me.LineButton.Size = New System.Drawing.Size(35, 17)
        Me.LineButton.TabIndex = 50
        Me.LineButton.Text = "เส้น"
        Me.LineButton.Visible = False
        '
        'UnitLabel
        '
        Me.UnitLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.UnitLabel.ForeColor = System.Drawing.Color.Navy
        Me.UnitLabel.Location = New System.Drawing.Point(70, 251)
        Me.UnitLabel.Name = "Label12"
        Me.UnitLabel.Size = New System.Drawing.Size(70, 17)
        Me.UnitLabel.Text = "หน่วยระยะ"
        Me.UnitLabel.Visible = False
        '
        'sincos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.LineButton)
        Me.Controls.Add(Me.MeterButton)
        Me.Controls.Add(Me.Area2Label)
        Me.Controls.Add(Me.Area1Label)
        Me.Controls.Add(Me.TwoShapesLabel)
        Me.Controls.Add(Me.AngleA2TextBox)
        Me.Controls.Add(Me.AngleC2TextBox)
        Me.Controls.Add(Me.txtdistb2)
        Me.Controls.Add(Me.txtdistc2)
        Me.Controls.Add(Me.DistanceA2TextBox)
        Me.Controls.Add(Me.AngleB2TextBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtdista)
        Me.Controls.Add(Me.DistanceB)
        Me.Controls.Add(Me.DistanceC)
        Me.Controls.Add(Me.txtangc)
        Me.Controls.Add(Me.txtangb)
        Me.Controls.Add(Me.txtanga)
        Me.Controls.Add(Me.AngleALabel)
        Me.Controls.Add(Me.SideCLabel)
        Me.Controls.Add(Me.SideBLabel)
        Me.Controls.Add(Me.AngleCLabel)
        Me.Controls.Add(Me.AngleBLabel)
        Me.Controls.Add(Me.UnitLabel)
        Me.Controls.Add(Me.SideALabel)
        Me.Menu = Me.MainMenu1
        Me.Name = "sincos"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtanga As System.Windows.Forms.TextBox
    Friend WithEvents txtangb As System.Windows.Forms.TextBox
    Friend WithEvents txtangc As System.Windows.Forms.TextBox
    Friend WithEvents DistanceC As System.Windows.Forms.TextBox
    Friend WithEvents DistanceB As System.Windows.Forms.TextBox
    Friend WithEvents txtdista As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AngleALabel As System.Windows.Forms.Label
    Friend WithEvents AngleBLabel As System.Windows.Forms.Label
    Friend WithEvents AngleCLabel As System.Windows.Forms.Label
    Friend WithEvents SideCLabel As System.Windows.Forms.Label
    Friend WithEvents SideBLabel As System.Windows.Forms.Label
    Friend WithEvents SideALabel As System.Windows.Forms.Label
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents AngleB2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DistanceA2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents txtdistc2 As System.Windows.Forms.TextBox
    Friend WithEvents txtdistb2 As System.Windows.Forms.TextBox
    Friend WithEvents AngleC2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents AngleA2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents TwoShapesLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Area1Label As System.Windows.Forms.Label
    Friend WithEvents Area2Label As System.Windows.Forms.Label
    Friend WithEvents MeterButton As System.Windows.Forms.Button
    Friend WithEvents LineButton As System.Windows.Forms.Button
    Friend WithEvents UnitLabel As System.Windows.Forms.Label

End Class
