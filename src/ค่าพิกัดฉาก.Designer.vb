<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ค่าพิกัดฉาก
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.KValueBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ConfirmButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.InsertButton = New System.Windows.Forms.Button
        Me.PinScrollBar = New System.Windows.Forms.VScrollBar
        Me.PinLabel = New System.Windows.Forms.Label
        Me.NorthLabel = New System.Windows.Forms.Label
        Me.EastLabel = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ReadFileButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.RowBuildProgressBar = New System.Windows.Forms.ProgressBar
        Me.CloseButton = New System.Windows.Forms.Button
        Me.MarkerGroupBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.AverageHeightBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "พิกัดฉากสมบูรณ์"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "เครื่องคิดเลข"
        '
        'KValueBox
        '
        Me.KValueBox.AcceptsReturn = True
        Me.KValueBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.KValueBox.ForeColor = System.Drawing.Color.Red
        Me.KValueBox.Location = New System.Drawing.Point(17, 4)
        Me.KValueBox.MaxLength = 0
        Me.KValueBox.Name = "DataK"
        Me.KValueBox.Size = New System.Drawing.Size(59, 21)
        Me.KValueBox.TabIndex = 6
        Me.KValueBox.Text = ""
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(76, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 25)
        Me.Label6.Text = "K"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 25)
        Me.Label5.Text = "ค่า"
        '
        'ConfirmButton
        '
        Me.ConfirmButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ConfirmButton.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ConfirmButton.ForeColor = System.Drawing.Color.Black
        Me.ConfirmButton.Location = New System.Drawing.Point(115, 225)
        Me.ConfirmButton.Name = "Button1"
        Me.ConfirmButton.Size = New System.Drawing.Size(61, 14)
        Me.ConfirmButton.TabIndex = 322
        Me.ConfirmButton.Text = "ยืนยันค่า"
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DeleteButton.Location = New System.Drawing.Point(61, 225)
        Me.DeleteButton.Name = "btndel"
        Me.DeleteButton.Size = New System.Drawing.Size(45, 14)
        Me.DeleteButton.TabIndex = 321
        Me.DeleteButton.Text = "ลบ"
        '
        'InsertButton
        '
        Me.InsertButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.InsertButton.Location = New System.Drawing.Point(6, 225)
        Me.InsertButton.Name = "btninsert"
        Me.InsertButton.Size = New System.Drawing.Size(45, 14)
        Me.InsertButton.TabIndex = 320
        Me.InsertButton.Text = "แทรก"
        '
        'PinScrollBar
        '
        Me.PinScrollBar.LargeChange = 1
        Me.PinScrollBar.Location = New System.Drawing.Point(222, 30)
        Me.PinScrollBar.Maximum = 9
        Me.PinScrollBar.Name = "VScrollBar1"
        Me.PinScrollBar.Size = New System.Drawing.Size(14, 191)
        Me.PinScrollBar.TabIndex = 319
        Me.PinScrollBar.Visible = False
        '
        'PinLabel
        '
        Me.PinLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PinLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PinLabel.ForeColor = System.Drawing.Color.Black
        Me.PinLabel.Location = New System.Drawing.Point(30, 36)
        Me.PinLabel.Name = "lblsta"
        Me.PinLabel.Size = New System.Drawing.Size(62, 20)
        Me.PinLabel.Text = "หมุด"
        Me.PinLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NorthLabel
        '
        Me.NorthLabel.BackColor = System.Drawing.SystemColors.Control
        Me.NorthLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.NorthLabel.ForeColor = System.Drawing.Color.Black
        Me.NorthLabel.Location = New System.Drawing.Point(87, 36)
        Me.NorthLabel.Name = "lblangle"
        Me.NorthLabel.Size = New System.Drawing.Size(65, 20)
        Me.NorthLabel.Text = "N"
        Me.NorthLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'EastLabel
        '
        Me.EastLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EastLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.EastLabel.ForeColor = System.Drawing.Color.Black
        Me.EastLabel.Location = New System.Drawing.Point(151, 36)
        Me.EastLabel.Name = "lbldist"
        Me.EastLabel.Size = New System.Drawing.Size(69, 20)
        Me.EastLabel.Text = "E"
        Me.EastLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "text file|*.txt"
        '
        'ReadFileButton
        '
        Me.ReadFileButton.Location = New System.Drawing.Point(6, 245)
        Me.ReadFileButton.Name = "Button2"
        Me.ReadFileButton.Size = New System.Drawing.Size(79, 20)
        Me.ReadFileButton.TabIndex = 339
        Me.ReadFileButton.Text = "อ่านจากไฟล์"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(87, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 20)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5
        '
        'RowBuildProgressBar
        '
        Me.RowBuildProgressBar.Location = New System.Drawing.Point(3, 3)
        Me.RowBuildProgressBar.Name = "ProgressBar1"
        Me.RowBuildProgressBar.Size = New System.Drawing.Size(232, 24)
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(185, 225)
        Me.CloseButton.Name = "Button3"
        Me.CloseButton.Size = New System.Drawing.Size(51, 14)
        Me.CloseButton.TabIndex = 345
        Me.CloseButton.Text = "ปิด"
        '
        'MarkerGroupBox
        '
        Me.MarkerGroupBox.AcceptsReturn = True
        Me.MarkerGroupBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MarkerGroupBox.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.MarkerGroupBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MarkerGroupBox.Location = New System.Drawing.Point(200, 4)
        Me.MarkerGroupBox.MaxLength = 8
        Me.MarkerGroupBox.Name = "NameLine"
        Me.MarkerGroupBox.Size = New System.Drawing.Size(36, 19)
        Me.MarkerGroupBox.TabIndex = 352
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(141, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 16)
        Me.Label2.Text = "หมวดหลักเขต"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AverageHeightBox
        '
        Me.AverageHeightBox.AcceptsReturn = True
        Me.AverageHeightBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AverageHeightBox.ForeColor = System.Drawing.Color.Red
        Me.AverageHeightBox.Location = New System.Drawing.Point(91, 4)
        Me.AverageHeightBox.MaxLength = 0
        Me.AverageHeightBox.Name = "DataHAv"
        Me.AverageHeightBox.Size = New System.Drawing.Size(47, 21)
        Me.AverageHeightBox.TabIndex = 7
        Me.AverageHeightBox.Text = "0.000"
        '
        'complete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.RowBuildProgressBar)
        Me.Controls.Add(Me.MarkerGroupBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ReadFileButton)
        Me.Controls.Add(Me.ConfirmButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.InsertButton)
        Me.Controls.Add(Me.PinScrollBar)
        Me.Controls.Add(Me.PinLabel)
        Me.Controls.Add(Me.NorthLabel)
        Me.Controls.Add(Me.EastLabel)
        Me.Controls.Add(Me.AverageHeightBox)
        Me.Controls.Add(Me.KValueBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Menu = Me.MainMenu1
        Me.Name = "complete"
        Me.Text = "พิกัดฉากสมบูรณ์"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Private MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Public WithEvents KValueBox As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents PinScrollBar As System.Windows.Forms.VScrollBar
    Public WithEvents PinLabel As System.Windows.Forms.Label
    Public WithEvents NorthLabel As System.Windows.Forms.Label
    Public WithEvents EastLabel As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ReadFileButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents RowBuildProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Public WithEvents MarkerGroupBox As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents AverageHeightBox As System.Windows.Forms.TextBox

End Class
