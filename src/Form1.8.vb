Imports System.Reflection
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub ToggleButtons(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btngro.Click
        If btnup.Visible = True Then
            btnup.Visible = False
            btndown.Visible = False
            btnleft.Visible = False
            btnright.Visible = False
            btnout.Visible = False
            btnin.Visible = False
            btnbackview.Visible = False
            btnbox.Visible = False
            Me.askdist.Visible = False
            Me.askangle.Visible = False
            Me.btncacculator.Visible = False
            Me.btnlabel.Visible = False
            Me.backview3.Visible = False
            Me.btngro.Text = "เปิดทุกปุ่ม"
            Me.mnuToggleAskButtons.Text = "เปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
            Me.also.Visible = False
            Me.also2.Visible = False
            Me.also3.Visible = False
            Me.also4.Visible = False
            Me.also5.Visible = False
            Me.also6.Visible = False
            Me.also7.Visible = False
            Me.also8.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False
            Me.Label9.Visible = False
            Me.btnfind1.Visible = False
            Me.btnfind2.Visible = False
            Me.pinSearchMenu.Text = "เปิดการค้นหาหมุด"
        Else
            btnup.Visible = True
            btndown.Visible = True
            btnleft.Visible = True
            btnright.Visible = True
            btnout.Visible = True
            btnin.Visible = True
            btnbackview.Visible = True
            btnbox.Visible = True
            Me.askdist.Visible = True
            Me.askangle.Visible = True
            Me.backview3.Visible = True
            Me.btncacculator.Visible = True
            Me.btnlabel.Visible = True
            Me.btngro.Text = "ปิดทุกปุ่ม"
            Me.mnuToggleAskButtons.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
            Me.also.Visible = True
            Me.also2.Visible = True
            Me.also3.Visible = True
            Me.also4.Visible = True
            Me.also5.Visible = True
            Me.also6.Visible = True
            Me.also7.Visible = True
            Me.also8.Visible = True
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False
            Me.Label9.Visible = False
            Me.btnfind1.Visible = True
            Me.btnfind2.Visible = True
            Me.pinSearchMenu.Text = "ปิดการค้นหาหมุด"
        End If
    End Sub

    Private Sub UpdateMeasureLabel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblScale.Click
        If Me.lblScale.Text = "x 1" Then
            If SurveyCalculator.ScaleUnit = "/40" Then
                Me.lblScale.ForeColor = Color.OrangeRed
                Me.lblScale.Text = "/40"
            Else
                Me.lblScale.ForeColor = Color.Blue
                Me.lblScale.Text = "x40"
            End If
        Else
            If SurveyCalculator.ScaleUnit = "/40" Then
                Me.lblScale.ForeColor = Color.Blue
            Else
                Me.lblScale.ForeColor = Color.OrangeRed
            End If
            Me.lblScale.Text = "x 1"
        End If
        If SurveyCalculator.CurrentCommand = "askdistaz" Then
            Me.label1.Text = "หมุด " & SurveyCalculator.AskFromName & "  ->  " & SurveyCalculator.AskToName
            If Me.lblScale.Text = "x 1" Then
                label2.Text = "ระยะ " & Format(SurveyCalculator.AskDistance, SurveyCalculator.DisplayText) & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
            Else
                If SurveyCalculator.ScaleUnit = "/40" Then
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AskDistance / 40), "0.0000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
                Else
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AskDistance * 40), "0.000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
                End If
            End If
        ElseIf SurveyCalculator.CurrentCommand = "ask" Then
            Me.label1.Text = "หมุด " & SurveyCalculator.AngleName0 & "-" & SurveyCalculator.AngleName1 & "-" & SurveyCalculator.AngleName2
            If Me.lblScale.Text = "x 1" Then
                label2.Text = "ระยะ " & Format(SurveyCalculator.AngleDistance, SurveyCalculator.DisplayText) & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / 3.14159265358979)
            Else
                If SurveyCalculator.ScaleUnit = "/40" Then
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AngleDistance / 40), "0.0000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / 3.14159265358979)
                Else
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AngleDistance * 40), "0.000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / 3.14159265358979)
                End If
            End If
        End If
    End Sub

    Public Sub LoadImages()
        Me.btnup.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.upok.jpg"))
        Me.btndown.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.downok.jpg"))
        Me.btnleft.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.leftok.jpg"))
        Me.btnright.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.rightok.jpg"))
        Me.btnout.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.out.jpg"))
        Me.btnin.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.in.jpg"))
        Me.btnbackview.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.backview.jpg"))
        Me.btnbox.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.box.jpg"))
        Me.btncacculator.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.cacculator.jpg"))
        Me.askangle.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.askangle.jpg"))
        Me.askdist.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.askdist.jpg"))
        Me.btnlabel.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.label.jpg"))
        Me.backview3.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("lanrenix.backview3.jpg"))
        also.BackColor = SystemColors.Control
        also2.BackColor = SystemColors.Control
        also3.BackColor = SystemColors.Control
        also4.BackColor = SystemColors.Control
        also5.BackColor = SystemColors.Control
        also6.BackColor = SystemColors.Control
        also7.BackColor = SystemColors.Control
        also8.BackColor = SystemColors.Control
    End Sub

    Private Sub BackviewMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbackview.MouseDown
        Me.btnbackview.Visible = False
    End Sub
    Private Sub BackviewMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbackview.MouseUp
        Me.btnbackview.Visible = True
    End Sub
    Private Sub InMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnin.MouseDown
        Me.btnin.Visible = False
    End Sub
    Private Sub InMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnin.MouseUp
        Me.btnin.Visible = True
    End Sub
    Private Sub OutMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnout.MouseDown
        Me.btnout.Visible = False
    End Sub
    Private Sub OutMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnout.MouseUp
        Me.btnout.Visible = True
    End Sub
    Private Sub MoveMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnmove.MouseDown
        Me.btnmove.Visible = False
    End Sub
    Private Sub LeftMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnleft.MouseDown
        Me.btnleft.Visible = False
    End Sub
    Private Sub LeftMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnleft.MouseUp
        Me.btnleft.Visible = True
    End Sub
    Private Sub RightMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnright.MouseDown
        Me.btnright.Visible = False
    End Sub
    Private Sub RightMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnright.MouseUp
        Me.btnright.Visible = True
    End Sub
    Private Sub DownMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btndown.MouseDown
        Me.btndown.Visible = False
    End Sub
    Private Sub DownMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btndown.MouseUp
        Me.btndown.Visible = True
    End Sub
    Private Sub UpMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnup.MouseDown
        Me.btnup.Visible = False
    End Sub
    Private Sub UpMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnup.MouseUp
        Me.btnup.Visible = True
    End Sub
    Private Sub BoxMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbox.MouseDown
        Me.btnbox.Visible = False
    End Sub
    Private Sub BoxMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbox.MouseUp
        Me.btnbox.Visible = True
    End Sub

    Private Sub rotateuse_checkstate_changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles rotateuse.CheckStateChanged
        If Me.rotateuse.Checked Then
            SurveyCalculator.rotatetype = 0
            Me.optionLabel1.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.rotatetype = 1
            Me.optionLabel2.BackColor = Color.FromArgb(128, 192, 255)
            Me.optionLabel3.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub

    Private Sub inch(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SurveyCalculator.CurrentCommand = "2p"
        SurveyCalculator.PerpendicularMode = 1
        SurveyCalculator.subset2p = 1
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        DisableEditControls()
        SurveyCalculator.TwoPointStep = 1
        SurveyCalculator.TwoPointSlot = 1
        SurveyCalculator.LimitedArea = 0
        SurveyCalculator.TwoPointArea = 0
        SurveyCalculator.ࡘ = 1
        Me.btnCal.Visible = True
        Me.label1.Text = "จำกัดเนื้อที่ 2 จุดแบบตั้งฉาก"
        Me.label2.Text = "เลือกหมุดเเรก"
        SurveyCalculator.cpic = False
        SurveyCalculator.ZoomDone = False
    End Sub

    Private Sub roundR1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r1.Click
        SurveyCalculator.subset2p = 1
        Me.txtField2.Focus()
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / 3.14159265358979) + 90 < 360 Then
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / 3.14159265358979) + 90)
        Else
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / 3.14159265358979) - 270)
        End If
    End Sub

    Private Sub roundR2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r2.Click
        SurveyCalculator.subset2p = 2
        Me.txtField2.Focus()
        Me.r2.BackColor = Color.Yellow
        Me.r1.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / 3.14159265358979) + 90 < 360 Then
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / 3.14159265358979) + 90)
        Else
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / 3.14159265358979) - 270)
        End If
    End Sub

    Private Sub getangleA(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputTextBox.TextChanged
        If SurveyCalculator.CurrentCommand = "2p" And SurveyCalculator.PerpendicularMode = 0 And SurveyCalculator.TwoPointSlot = 2 And Me.txtField2.Visible Then
            If (Me.InputTextBox.Text <> SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.SlotE(1), SurveyCalculator.SlotN(1), SurveyCalculator.SlotE(2), SurveyCalculator.SlotN(2)) * 180 / 3.14159265358979)) Then
                Me.lblField1.Text = "  ภาคทิศ"
            Else
                Me.lblField1.Text = "ภาคทิศ(ขนาน)"
            End If
        End If
    End Sub

    Private Sub Findstarton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstart.Click
        SurveyCalculator.CurrentCommand = "findsta"
        DisableEditControls()
        SurveyCalculator.FindStep = 1
        SurveyCalculator.ࡘ = 1
        Me.btnCal.Visible = True
        Me.label1.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.label2.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        SurveyCalculator.sub3 = 0
        SurveyCalculator.cpic = False
        SurveyCalculator.ZoomDone = False
    End Sub

    Private Sub getstationEK(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstation.Click
        Dim su2, b As Double
        Dim angleDeg, se As Double
        If Not IsNumeric(Me.wideinst.Text) Or Not IsNumeric(Me.idthry.Text) Or Not IsNumeric(Me.height1.Text) Then
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim dis1stadAK As Double = CDbl(Me.wideinst.Text)
        Dim dis2stadAK As Double = CDbl(Me.idthry.Text)
        angleDeg = SurveyCalculator.DegreesMinutesToDecimal(CDbl(Me.height1.Text))

        Dim dis3stadAK As Double = Math.Sqrt((dis1stadAK ^ 2) + (dis2stadAK ^ 2) - (2 * dis2stadAK * dis1stadAK * Math.Cos(angleDeg * 3.14159265358979 / 180)))
        If SurveyCalculator.sub3 <> 0 Then
            se = (dis2stadAK ^ 2 - dis1stadAK ^ 2 + dis3stadAK ^ 2) / (2 * dis2stadAK * dis3stadAK)
        Else
            se = (dis1stadAK ^ 2 - dis2stadAK ^ 2 + dis3stadAK ^ 2) / (2 * dis1stadAK * dis3stadAK)
        End If

        If se > 1 Or se < -1 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.visidetailly.Visible = False
            Me.wideinst.Text = ""
            Me.idthry.Text = ""
            Me.height1.Text = ""
            SurveyCalculator.sub3 = 0
            Me.KAllSave.BackColor = Color.Yellow
            Me.EXS.BackColor = Color.White
            SurveyCalculator.FindStep = 1
            SurveyCalculator.CurrentCommand = ""
            Exit Sub
        ElseIf se > 0 Then
            su2 = Math.Atan(Math.Sqrt(1 - (se ^ 2)) / se)
        ElseIf se <> 0 Then
            su2 = 3.14159265358979 - Math.Atan(Math.Sqrt(1 - (se ^ 2)) / Math.Abs(se))
        Else
            su2 = (90 * 3.14159265358979) / 180
        End If

        If SurveyCalculator.sub3 = 0 Then
            b = SurveyCalculator.CalculateBearing(SurveyCalculator.FindE1, SurveyCalculator.FindN1, SurveyCalculator.FindE2, SurveyCalculator.FindN2)
            b += su2
            RoundingModule.MarkerEast(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindE1 + dis1stadAK * RoundingModule.CombinedScaleFactor * Math.Sin(b)
            RoundingModule.MarkerNorth(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindN1 + dis1stadAK * RoundingModule.CombinedScaleFactor * Math.Cos(b)
        Else
            b = SurveyCalculator.CalculateBearing(SurveyCalculator.FindE2, SurveyCalculator.FindN2, SurveyCalculator.FindE1, SurveyCalculator.FindN1)
            b = b + 6.28318530717958 - su2
            RoundingModule.MarkerEast(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindE2 + dis2stadAK * RoundingModule.CombinedScaleFactor * Math.Sin(b)
            RoundingModule.MarkerNorth(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindN2 + dis2stadAK * RoundingModule.CombinedScaleFactor * Math.Cos(b)
        End If

        If Not Me.pnlInput.Visible Then
            Me.visidetailly.Visible = False
            Me.wideinst.Text = ""
            Me.idthry.Text = ""
            Me.height1.Text = ""
            SurveyCalculator.sub3 = 0
            Me.KAllSave.BackColor = Color.Yellow
            Me.EXS.BackColor = Color.White
            SurveyCalculator.FindStep = 1
            Me.pnlInput.Visible = True
            Me.TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
            Me.lblField1.Text = "ชื่อหมุด"
            Me.askydetail.Visible = False
            Me.txtField2.Visible = False
            Me.lblField2.Visible = False
            Me.AddPointButton.Visible = True
            Me.btnsetangle.Visible = False
            Me.InputTextBox.Focus()
        End If
    End Sub

    Private Sub selectLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KAllSave.Click
        SurveyCalculator.sub3 = 0
        Me.KAllSave.BackColor = Color.Yellow
        Me.EXS.BackColor = Color.White
    End Sub

    Private Sub selectRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EXS.Click
        SurveyCalculator.sub3 = 1
        Me.KAllSave.BackColor = Color.White
        Me.EXS.BackColor = Color.Yellow
    End Sub

    Private Sub resetStation(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.visidetailly.Visible = False
        Me.wideinst.Text = ""
        Me.idthry.Text = ""
        Me.height1.Text = ""
        SurveyCalculator.sub3 = 0
        Me.KAllSave.BackColor = Color.Yellow
        Me.EXS.BackColor = Color.White
        SurveyCalculator.FindStep = 1
        Me.label1.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.label2.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        Me.btnfindok.Enabled = False
    End Sub

    Private Sub EnableFindOk1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wideinst.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub EnableFindOk2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles idthry.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub EnableFindOk3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles height1.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub rispg1(ByVal sender As Object, ByVal str As KeyPressEventArgs) Handles wideinst.KeyPress
        If (Asc(str.KeyChar) = 13) Then
            If IsNumeric(wideinst.Text) Then
                idthry.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                wideinst.Focus()
            End If
        End If
    End Sub

    Private Sub rispg2(ByVal sender As Object, ByVal str As KeyPressEventArgs) Handles idthry.KeyPress
        If (Asc(str.KeyChar) = 13) Then
            If IsNumeric(idthry.Text) Then
                height1.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                idthry.Focus()
            End If
        End If
    End Sub

    Private Sub rispg3(ByVal sender As Object, ByVal str As KeyPressEventArgs) Handles height1.KeyPress
        If (Asc(str.KeyChar) = 13) Then
            If Not (IsNumeric(height1.Text)) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                height1.Focus()
            Else
                KAllSave.Focus()
            End If
        End If
    End Sub

    Private Sub opensettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles settings.Click
        Panel_alpha.Visible = True
    End Sub

    Private Sub opencenter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pinSearchTextBox.Visible = True
    End Sub

End Class
