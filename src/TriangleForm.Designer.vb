<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TriangleForm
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
    Private MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SideOneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SideTwoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SideThreeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SideOneLabel As System.Windows.Forms.Label
    Friend WithEvents SideThreeLabel As System.Windows.Forms.Label
    Friend WithEvents SideTwoLabel As System.Windows.Forms.Label
    Friend WithEvents AreaLabel As System.Windows.Forms.Label
    Friend WithEvents AreaSumLabel As System.Windows.Forms.Label
    Friend WithEvents SideOneUnitLabel As System.Windows.Forms.Label
    Friend WithEvents SideTwoUnitLabel As System.Windows.Forms.Label
    Friend WithEvents SideThreeUnitLabel As System.Windows.Forms.Label
    Friend WithEvents AreaUnitLabel As System.Windows.Forms.Label
    Friend WithEvents TriangleMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CumulativeAreaLabel As System.Windows.Forms.Label
    Friend WithEvents CumulativeUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ResultListBox As System.Windows.Forms.ListBox
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents AreaValueLabel As System.Windows.Forms.Label
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents CalculatorMenuItem As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.TriangleMenuItem = New System.Windows.Forms.MenuItem
        Me.CalculatorMenuItem = New System.Windows.Forms.MenuItem
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SideOneTextBox = New System.Windows.Forms.TextBox
        Me.SideTwoTextBox = New System.Windows.Forms.TextBox
        Me.SideThreeTextBox = New System.Windows.Forms.TextBox
        Me.SideOneLabel = New System.Windows.Forms.Label
        Me.SideThreeLabel = New System.Windows.Forms.Label
        Me.SideTwoLabel = New System.Windows.Forms.Label
        Me.AreaLabel = New System.Windows.Forms.Label
        Me.AreaSumLabel = New System.Windows.Forms.Label
        Me.SideOneUnitLabel = New System.Windows.Forms.Label
        Me.SideTwoUnitLabel = New System.Windows.Forms.Label
        Me.SideThreeUnitLabel = New System.Windows.Forms.Label
        Me.AreaUnitLabel = New System.Windows.Forms.Label
        Me.CumulativeAreaLabel = New System.Windows.Forms.Label
        Me.CumulativeUnitLabel = New System.Windows.Forms.Label
        Me.ResultListBox = New System.Windows.Forms.ListBox
        Me.CalculateButton = New System.Windows.Forms.Button
        Me.AddButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.AreaValueLabel = New System.Windows.Forms.Label
        Me.ClearButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.MainMenu1.MenuItems.Add(Me.TriangleMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.CalculatorMenuItem)
        Me.TriangleMenuItem.Text = "คำนวณพื้นที่สามเหลี่ยม"
        Me.CalculatorMenuItem.Text = "เครื่องคิดเลข"
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(209, 134)
        Me.CloseButton.Name = "Button24"
        Me.CloseButton.Size = New System.Drawing.Size(28, 22)
        Me.CloseButton.TabIndex = 38
        Me.CloseButton.Text = "ปิด"
        Me.SideOneTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SideOneTextBox.ForeColor = System.Drawing.Color.Green
        Me.SideOneTextBox.Location = New System.Drawing.Point(68, 3)
        Me.SideOneTextBox.Name = ""
        Me.SideOneTextBox.Size = New System.Drawing.Size(132, 21)
        Me.SideOneTextBox.TabIndex = 39
        Me.SideTwoTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SideTwoTextBox.ForeColor = System.Drawing.Color.Green
        Me.SideTwoTextBox.Location = New System.Drawing.Point(68, 30)
        Me.SideTwoTextBox.Name = ""
        Me.SideTwoTextBox.Size = New System.Drawing.Size(132, 21)
        Me.SideTwoTextBox.TabIndex = 40
        Me.SideThreeTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SideThreeTextBox.ForeColor = System.Drawing.Color.Green
        Me.SideThreeTextBox.Location = New System.Drawing.Point(68, 57)
        Me.SideThreeTextBox.Name = ""
        Me.SideThreeTextBox.Size = New System.Drawing.Size(132, 21)
        Me.SideThreeTextBox.TabIndex = 41
        Me.SideOneLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideOneLabel.Location = New System.Drawing.Point(3, 4)
        Me.SideOneLabel.Name = "Label1"
        Me.SideOneLabel.Size = New System.Drawing.Size(59, 20)
        Me.SideOneLabel.Text = "ระยะที่หนึ่ง"
        Me.SideThreeLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideThreeLabel.Location = New System.Drawing.Point(3, 58)
        Me.SideThreeLabel.Name = "Label2"
        Me.SideThreeLabel.Size = New System.Drawing.Size(59, 20)
        Me.SideThreeLabel.Text = "ระยะที่สาม"
        Me.SideTwoLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideTwoLabel.Location = New System.Drawing.Point(3, 31)
        Me.SideTwoLabel.Name = "Label3"
        Me.SideTwoLabel.Size = New System.Drawing.Size(59, 20)
        Me.SideTwoLabel.Text = "ระยะที่สอง"
        Me.AreaLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AreaLabel.ForeColor = System.Drawing.Color.Green
        Me.AreaLabel.Location = New System.Drawing.Point(3, 82)
        Me.AreaLabel.Name = "Label4"
        Me.AreaLabel.Size = New System.Drawing.Size(59, 20)
        Me.AreaLabel.Text = "เนื้อที่ ="
        Me.AreaSumLabel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.AreaSumLabel.ForeColor = System.Drawing.Color.Red
        Me.AreaSumLabel.Location = New System.Drawing.Point(68, 105)
        Me.AreaSumLabel.Name = "lblareasum"
        Me.AreaSumLabel.Size = New System.Drawing.Size(132, 20)
        Me.SideOneUnitLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideOneUnitLabel.Location = New System.Drawing.Point(203, 3)
        Me.SideOneUnitLabel.Name = "Label6"
        Me.SideOneUnitLabel.Size = New System.Drawing.Size(34, 20)
        Me.SideOneUnitLabel.Text = "เมตร"
        Me.SideTwoUnitLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideTwoUnitLabel.Location = New System.Drawing.Point(203, 30)
        Me.SideTwoUnitLabel.Name = "Label7"
        Me.SideTwoUnitLabel.Size = New System.Drawing.Size(34, 20)
        Me.SideTwoUnitLabel.Text = "เมตร"
        Me.SideThreeUnitLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.SideThreeUnitLabel.Location = New System.Drawing.Point(203, 58)
        Me.SideThreeUnitLabel.Name = "Label8"
        Me.SideThreeUnitLabel.Size = New System.Drawing.Size(34, 20)
        Me.SideThreeUnitLabel.Text = "เมตร"
        Me.AreaUnitLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.AreaUnitLabel.Location = New System.Drawing.Point(203, 78)
        Me.AreaUnitLabel.Name = "Label9"
        Me.AreaUnitLabel.Size = New System.Drawing.Size(34, 20)
        Me.AreaUnitLabel.Text = "ไร่"
        Me.CumulativeAreaLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CumulativeAreaLabel.ForeColor = System.Drawing.Color.Red
        Me.CumulativeAreaLabel.Location = New System.Drawing.Point(3, 107)
        Me.CumulativeAreaLabel.Name = "Label10"
        Me.CumulativeAreaLabel.Size = New System.Drawing.Size(59, 20)
        Me.CumulativeAreaLabel.Text = "เนื้อที่สะสม "
        Me.CumulativeUnitLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CumulativeUnitLabel.Location = New System.Drawing.Point(203, 105)
        Me.CumulativeUnitLabel.Name = "Label11"
        Me.CumulativeUnitLabel.Size = New System.Drawing.Size(34, 20)
        Me.CumulativeUnitLabel.Text = "ไร่"
        Me.ResultListBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ResultListBox.Location = New System.Drawing.Point(3, 162)
        Me.ResultListBox.Name = "ListBox1"
        Me.ResultListBox.Size = New System.Drawing.Size(234, 100)
        Me.ResultListBox.TabIndex = 66
        Me.CalculateButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CalculateButton.ForeColor = System.Drawing.Color.White
        Me.CalculateButton.Location = New System.Drawing.Point(144, 134)
        Me.CalculateButton.Name = "Button10"
        Me.CalculateButton.Size = New System.Drawing.Size(57, 22)
        Me.CalculateButton.TabIndex = 59
        Me.CalculateButton.Text = "คำนวณ"
        Me.AddButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AddButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.AddButton.ForeColor = System.Drawing.Color.White
        Me.AddButton.Location = New System.Drawing.Point(94, 134)
        Me.AddButton.Name = "Button13"
        Me.AddButton.Size = New System.Drawing.Size(43, 22)
        Me.AddButton.TabIndex = 60
        Me.AddButton.Text = "เพิ่ม"
        Me.DeleteButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DeleteButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DeleteButton.ForeColor = System.Drawing.Color.White
        Me.DeleteButton.Location = New System.Drawing.Point(46, 134)
        Me.DeleteButton.Name = "Button1"
        Me.DeleteButton.Size = New System.Drawing.Size(42, 22)
        Me.DeleteButton.TabIndex = 67
        Me.DeleteButton.Text = "ลบ"
        Me.AreaValueLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AreaValueLabel.ForeColor = System.Drawing.Color.Green
        Me.AreaValueLabel.Location = New System.Drawing.Point(68, 81)
        Me.AreaValueLabel.Name = "lblarea"
        Me.AreaValueLabel.Size = New System.Drawing.Size(132, 20)
        Me.ClearButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClearButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClearButton.ForeColor = System.Drawing.Color.White
        Me.ClearButton.Location = New System.Drawing.Point(3, 134)
        Me.ClearButton.Name = "Button2"
        Me.ClearButton.Size = New System.Drawing.Size(37, 22)
        Me.ClearButton.TabIndex = 79
        Me.ClearButton.Text = "ล้าง"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.AreaValueLabel)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.ResultListBox)
        Me.Controls.Add(Me.CumulativeUnitLabel)
        Me.Controls.Add(Me.CumulativeAreaLabel)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.AreaUnitLabel)
        Me.Controls.Add(Me.SideThreeUnitLabel)
        Me.Controls.Add(Me.SideTwoUnitLabel)
        Me.Controls.Add(Me.SideOneUnitLabel)
        Me.Controls.Add(Me.AreaSumLabel)
        Me.Controls.Add(Me.AreaLabel)
        Me.Controls.Add(Me.SideTwoLabel)
        Me.Controls.Add(Me.SideThreeLabel)
        Me.Controls.Add(Me.SideOneLabel)
        Me.Controls.Add(Me.SideThreeTextBox)
        Me.Controls.Add(Me.SideTwoTextBox)
        Me.Controls.Add(Me.SideOneTextBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Menu = Me.MainMenu1
        Me.Name = "triangle"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub
    End Class
