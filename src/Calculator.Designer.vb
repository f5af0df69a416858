<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Calculator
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
    Friend WithEvents SincosButton As System.Windows.Forms.Button
    Friend WithEvents TriangleButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SincosButton = New System.Windows.Forms.Button
        Me.TriangleButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.SincosButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SincosButton.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SincosButton.ForeColor = System.Drawing.Color.White
        Me.SincosButton.Location = New System.Drawing.Point(20, 60)
        Me.SincosButton.Name = "SincosButton"
        Me.SincosButton.Size = New System.Drawing.Size(200, 40)
        Me.SincosButton.TabIndex = 0
        Me.SincosButton.Text = "SINE LAW , COS LAW"
        Me.TriangleButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TriangleButton.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TriangleButton.ForeColor = System.Drawing.Color.White
        Me.TriangleButton.Location = New System.Drawing.Point(20, 120)
        Me.TriangleButton.Name = "TriangleButton"
        Me.TriangleButton.Size = New System.Drawing.Size(200, 40)
        Me.TriangleButton.TabIndex = 1
        Me.TriangleButton.Text = "คำนวณพื้นที่สามเหลี่ยม"
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(202, 243)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(35, 22)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "ปิด"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.TriangleButton)
        Me.Controls.Add(Me.SincosButton)
        Me.Name = "calculator"
        Me.Text = "เครื่องคิดเลข"
        Me.ResumeLayout(False)

    End Sub
End Class
