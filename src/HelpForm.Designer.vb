<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HelpForm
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
    Friend WithEvents JobsTitleLabel As System.Windows.Forms.Label
    Friend WithEvents JobsLabel As System.Windows.Forms.Label
    Friend WithEvents StepsTitleLabel As System.Windows.Forms.Label
    Friend WithEvents StepsLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.JobsTitleLabel = New System.Windows.Forms.Label
        Me.JobsLabel = New System.Windows.Forms.Label
        Me.StepsTitleLabel = New System.Windows.Forms.Label
        Me.StepsLabel = New System.Windows.Forms.Label
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.JobsTitleLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.JobsTitleLabel.Location = New System.Drawing.Point(4, 2)
        Me.JobsTitleLabel.Name = "JobsTitleLabel"
        Me.JobsTitleLabel.Size = New System.Drawing.Size(232, 16)
        Me.JobsTitleLabel.Text = "งานของโปรแกรม"
        Me.JobsLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.JobsLabel.Location = New System.Drawing.Point(4, 18)
        Me.JobsLabel.Name = "JobsLabel"
        Me.JobsLabel.Size = New System.Drawing.Size(232, 150)
        Me.JobsLabel.Text = "ไฟล์ : งานใหม่ เปิด บันทึก ส่งออกหมุด ลบไฟล์ ภาพ JPEG" & vbCrLf & _
            "คำนวณ : วงรอบปิด วงรอบเปิด หมุดโด่ โยงยึดหลักเขต พิกัดฉากสมบูรณ์" & vbCrLf & _
            "แผนที่ : ขยาย ย่อ เลื่อน ค้นหาหมุด ถามระยะ ภาคทิศ ถามมุม" & vbCrLf & _
            "หมุด : จุดตัดกัน จุดตั้งฉาก จุดสกัดฉาก มุมระยะ Online ย้าย ลบ" & vbCrLf & _
            "แปลง : แปลงรวม แปลงแยก แปลงคง จำกัดเนื้อที่" & vbCrLf & _
            "เครื่องคิดเลข : SINE LAW , COS LAW  พื้นที่สามเหลี่ยม"
        Me.StepsTitleLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.StepsTitleLabel.Location = New System.Drawing.Point(4, 168)
        Me.StepsTitleLabel.Name = "StepsTitleLabel"
        Me.StepsTitleLabel.Size = New System.Drawing.Size(232, 16)
        Me.StepsTitleLabel.Text = "การใช้คำสั่ง"
        Me.StepsLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.StepsLabel.Location = New System.Drawing.Point(4, 184)
        Me.StepsLabel.Name = "StepsLabel"
        Me.StepsLabel.Size = New System.Drawing.Size(232, 58)
        Me.StepsLabel.Text = "1. เลือกคำสั่งจากเมนูหรือปุ่ม" & vbCrLf & _
            "2. แตะหมุดบนแผนที่ ตามข้อความบรรทัดบน" & vbCrLf & _
            "3. ป้อนค่าในช่องป้อนข้อมูล แล้วกด ตกลง" & vbCrLf & _
            "4. กด ยกเลิก เพื่อจบคำสั่ง"
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(202, 243)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(35, 22)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "ปิด"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.StepsLabel)
        Me.Controls.Add(Me.StepsTitleLabel)
        Me.Controls.Add(Me.JobsLabel)
        Me.Controls.Add(Me.JobsTitleLabel)
        Me.Name = "HelpForm"
        Me.Text = "วิธีใช้"
        Me.ResumeLayout(False)

    End Sub
End Class
