Imports System.Reflection
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub GoBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbackview.Click
        If SurveyCalculator.totalpage > 1 Then
            SurveyCalculator.totalpage = SurveyCalculator.totalpage - 1
            SurveyCalculator.namepageshow = SurveyCalculator.pagenamearr(SurveyCalculator.totalpage)
            SurveyCalculator.pagestartshow = SurveyCalculator.Pagestartarr(SurveyCalculator.totalpage)
            SurveyCalculator.startdrawpage = SurveyCalculator.startdrawpagearr(SurveyCalculator.totalpage)
            SurveyCalculator.pagelistShow = SurveyCalculator.PagelistArr(SurveyCalculator.totalpage)
            SurveyCalculator.scaleshow = SurveyCalculator.Scalearr(SurveyCalculator.totalpage)
            SurveyCalculator.XCshow = SurveyCalculator.xcarr(SurveyCalculator.totalpage)
            SurveyCalculator.drawRecord = 1
            SurveyCalculator.drageN = False
            SurveyCalculator.dragasid = False
            SurveyCalculator.start = 1
            Me.Refresh()
        End If
    End Sub

    Private Sub ToggleButtons(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
            Me.btnsave.Text = "เปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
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
            Me.btnfindclose.Text = "เปิดการค้นหาหมุด"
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
            Me.btnsave.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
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
            Me.btnfindclose.Text = "ปิดการค้นหาหมุด"
        End If
    End Sub

    Private Sub UpdateMeasureLabel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label20.Click
        If Me.Label20.Text = "x 1" Then
            If SurveyCalculator.scaletype = "/40" Then
                Me.Label20.ForeColor = Color.OrangeRed
                Me.Label20.Text = "/40"
            Else
                Me.Label20.ForeColor = Color.Blue
                Me.Label20.Text = "x40"
            End If
        Else
            If SurveyCalculator.scaletype = "/40" Then
                Me.Label20.ForeColor = Color.Blue
            Else
                Me.Label20.ForeColor = Color.OrangeRed
            End If
            Me.Label20.Text = "x 1"
        End If
        If SurveyCalculator.needslogy = "askdistaz" Then
            Me.askybox.Text = "หมุด " & SurveyCalculator.azstart & "  ->  " & SurveyCalculator.azend
            If Me.Label20.Text = "x 1" Then
                aski.Text = "ระยะ " & Format(SurveyCalculator.distaz, SurveyCalculator.DisplayText) & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.ozimk * 180 / 3.14159265358979)
            Else
                If SurveyCalculator.scaletype = "/40" Then
                    aski.Text = "ระยะ " & Format((SurveyCalculator.distaz / 40), "0.0000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.ozimk * 180 / 3.14159265358979)
                Else
                    aski.Text = "ระยะ " & Format((SurveyCalculator.distaz * 40), "0.000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.ozimk * 180 / 3.14159265358979)
                End If
            End If
        ElseIf SurveyCalculator.needslogy = "ask" Then
            Me.askybox.Text = "หมุด " & SurveyCalculator.askangle & "-" & SurveyCalculator.endpointS & "-" & SurveyCalculator.ending
            If Me.Label20.Text = "x 1" Then
                aski.Text = "ระยะ " & Format(SurveyCalculator.dist, SurveyCalculator.DisplayText) & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.oz * 180 / 3.14159265358979)
            Else
                If SurveyCalculator.scaletype = "/40" Then
                    aski.Text = "ระยะ " & Format((SurveyCalculator.dist / 40), "0.0000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.oz * 180 / 3.14159265358979)
                Else
                    aski.Text = "ระยะ " & Format((SurveyCalculator.dist * 40), "0.000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.oz * 180 / 3.14159265358979)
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

    Private Sub ToggleZoom2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Beep()
        If SurveyCalculator.copyzoom = "zoom" Then
            SurveyCalculator.copyzoom = ""
            If SurveyCalculator.needslogy = "ask" Or SurveyCalculator.needslogy = "askdistaz" Then
                Me.chktotake.Visible = True
            End If
            Me.lblzoom.Text = ""
            Me.lblzoom.Visible = False
        Else
            SurveyCalculator.copyzoom = "zoom"
            Me.lblzoom.Visible = True
            If SurveyCalculator.needslogy = "ask" Or SurveyCalculator.needslogy = "askdistaz" Then
                Me.chktotake.Visible = False
            End If
            Me.lblzoom.Text = "เลือกมุมบนซ้ายของสี่เหลี่ยม"
            SurveyCalculator.zoomstep = 1
            SurveyCalculator.drageN = False
            SurveyCalculator.drawRecord = 1
        End If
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
    Private Sub OutMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.btnout.Visible = False
    End Sub
    Private Sub OutMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.btnout.Visible = True
    End Sub
    Private Sub MoveMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnmove.MouseDown
        Me.btnmove.Visible = False
    End Sub
    Private Sub LeftMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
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
    Private Sub UpMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.btnup.Visible = False
    End Sub
    Private Sub UpMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.btnup.Visible = True
    End Sub
    Private Sub BoxMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.btnbox.Visible = False
    End Sub
    Private Sub BoxMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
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
        SurveyCalculator.needslogy = "2p"
        SurveyCalculator.mainset2p = 1
        SurveyCalculator.subset2p = 1
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        DisableEditControls()
        SurveyCalculator.L_ms = 1
        SurveyCalculator.g_ms = 1
        SurveyCalculator.Eomx0 = 0
        SurveyCalculator.Eomy0 = 0
        SurveyCalculator.drawRecord = 1
        Me.analyinst2p.Visible = True
        Me.askybox.Text = "จำกัดเนื้อที่ 2 จุดแบบตั้งฉาก"
        Me.aski.Text = "เลือกหมุดเเรก"
        SurveyCalculator.drageN = False
        SurveyCalculator.dragasid = False
    End Sub

    Private Sub roundR1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r1.Click
        SurveyCalculator.subset2p = 1
        Me.txtang1.Focus()
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.pointAx, SurveyCalculator.pointAy, SurveyCalculator.pointBx, SurveyCalculator.pointBy) * 180 / 3.14159265358979) + 90 < 360 Then
            Me.ang19.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.pointAx, SurveyCalculator.pointAy, SurveyCalculator.pointBx, SurveyCalculator.pointBy) * 180 / 3.14159265358979) + 90)
        Else
            Me.ang19.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.pointAx, SurveyCalculator.pointAy, SurveyCalculator.pointBx, SurveyCalculator.pointBy) * 180 / 3.14159265358979) - 270)
        End If
    End Sub

    Private Sub roundR2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r2.Click
        SurveyCalculator.subset2p = 2
        Me.txtang1.Focus()
        Me.r2.BackColor = Color.Yellow
        Me.r1.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.pointCx, SurveyCalculator.pointCy, SurveyCalculator.pointDx, SurveyCalculator.pointDy) * 180 / 3.14159265358979) + 90 < 360 Then
            Me.ang19.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.pointCx, SurveyCalculator.pointCy, SurveyCalculator.pointDx, SurveyCalculator.pointDy) * 180 / 3.14159265358979) + 90)
        Else
            Me.ang19.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.pointCx, SurveyCalculator.pointCy, SurveyCalculator.pointDx, SurveyCalculator.pointDy) * 180 / 3.14159265358979) - 270)
        End If
    End Sub

    Private Sub getangleA(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ang19.TextChanged
        If SurveyCalculator.needslogy = "2p" And SurveyCalculator.mainset2p = 0 And SurveyCalculator.g_ms = 2 And Me.txtang1.Visible Then
            If (Me.ang19.Text <> SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.xline2p(1), SurveyCalculator.yline2p(1), SurveyCalculator.xline2p(2), SurveyCalculator.yline2p(2)) * 180 / 3.14159265358979)) Then
                Me.lblcaption.Text = "  ภาคทิศ"
            Else
                Me.lblcaption.Text = "ภาคทิศ(ขนาน)"
            End If
        End If
    End Sub

    Private Sub Findstarton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstart.Click
        SurveyCalculator.needslogy = "findsta"
        DisableEditControls()
        SurveyCalculator.sub73 = 1
        SurveyCalculator.drawRecord = 1
        Me.analyinst2p.Visible = True
        Me.askybox.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.aski.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        SurveyCalculator.sub3 = 0
        SurveyCalculator.drageN = False
        SurveyCalculator.dragasid = False
    End Sub

    Private Sub getstationEK(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstation.Click
        Dim su2, b As Double
        Dim angleDeg, se As Double
        Dim dis1stadAK As Double = CDbl(Me.wideinst.Text)
        Dim dis2stadAK As Double = CDbl(Me.idthry.Text)
        angleDeg = SurveyCalculator.DegreesMinutesToDecimal(CDbl(Me.height1.Text))

        Dim dis3stadAK As Double = Math.Sqrt((dis1stadAK ^ 2) + (dis2stadAK ^ 2) - (2 * dis2stadAK * dis1stadAK * Math.Cos(angleDeg * 3.14159265358979 / 180)))
        If SurveyCalculator.sub3 <> 0 Then
            se = (dis2stadAK ^ 2 - dis1stadAK ^ 2 + dis3stadAK ^ 2) / (2 * dis2stadAK * dis3stadAK)
        Else
            se = (dis1stadAK ^ 2 - dis2stadAK ^ 2 + dis3stadAK ^ 2) / (2 * dis1stadAK * dis3stadAK)
        End If

        If SurveyCalculator.cosineTest > 1 Or SurveyCalculator.cosineTest < -1 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.visidetailly.Visible = False
            Me.wideinst.Text = ""
            Me.idthry.Text = ""
            Me.height1.Text = ""
            SurveyCalculator.sub3 = 0
            Me.KAllSave.BackColor = Color.Yellow
            Me.EXS.BackColor = Color.White
            SurveyCalculator.sub73 = 1
            SurveyCalculator.needslogy = ""
        ElseIf se > 0 Then
            su2 = Math.Atan(Math.Sqrt(1 - (se ^ 2)) / se)
        ElseIf SurveyCalculator.cosineTest <> 0 Then
            su2 = 3.14159265358979 - Math.Atan(Math.Sqrt(1 - (se ^ 2)) / Math.Abs(se))
        Else
            su2 = (90 * 3.14159265358979) / 180
        End If

        If SurveyCalculator.sub3 = 0 Then
            b = SurveyCalculator.CalculateBearing(SurveyCalculator.pin1x, SurveyCalculator.pin1y, SurveyCalculator.pin2x, SurveyCalculator.pin2y)
            b += su2
            RoundingModule.MatrixJ(SurveyCalculator.routeindex, 59) = SurveyCalculator.pin1x + dis1stadAK * RoundingModule.UnitValue * Math.Sin(b)
            RoundingModule.MatrixK(SurveyCalculator.routeindex, 59) = SurveyCalculator.pin1y + dis1stadAK * RoundingModule.UnitValue * Math.Cos(b)
        Else
            b = SurveyCalculator.CalculateBearing(SurveyCalculator.pin2x, SurveyCalculator.pin2y, SurveyCalculator.pin1x, SurveyCalculator.pin1y)
            b = b + 6.28318530717958 - su2
            RoundingModule.MatrixJ(SurveyCalculator.routeindex, 59) = SurveyCalculator.pin2x + dis2stadAK * RoundingModule.UnitValue * Math.Sin(b)
            RoundingModule.MatrixK(SurveyCalculator.routeindex, 59) = SurveyCalculator.pin2y + dis2stadAK * RoundingModule.UnitValue * Math.Cos(b)
        End If

        If Not Me.smallform.Visible Then
            Me.visidetailly.Visible = False
            Me.wideinst.Text = ""
            Me.idthry.Text = ""
            Me.height1.Text = ""
            SurveyCalculator.sub3 = 0
            Me.KAllSave.BackColor = Color.Yellow
            Me.EXS.BackColor = Color.White
            SurveyCalculator.sub73 = 1
            Me.smallform.Visible = True
            Me.lbltitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
            Me.lblcaption.Text = "ชื่อหมุด"
            Me.askydetail.Visible = False
            Me.txtang1.Visible = False
            Me.lblang1.Visible = False
            Me.btnsetname.Visible = True
            Me.btnsetangle.Visible = False
            Me.ang19.Focus()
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
        SurveyCalculator.sub73 = 1
        Me.askybox.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.aski.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        Me.btnfindok.Enabled = False
    End Sub

    Private Sub EnableFindOk1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub EnableFindOk2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub EnableFindOk3(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub rispg1(ByVal sender As Object, ByVal str As KeyPressEventArgs)
        If (Asc(str.KeyChar) = 13) Then
            If IsNumeric(wideinst.Text) Then
                idthry.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                wideinst.Focus()
            End If
        End If
    End Sub

    Private Sub rispg2(ByVal sender As Object, ByVal str As KeyPressEventArgs)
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
        My.AppContext.Forms.myset.Visible = True
    End Sub

    Private Sub opencenter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.AppContext.Forms.screencenter.Visible = True
    End Sub

    Private Sub askposition1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Beep()
        SurveyCalculator.needslogy = "ask"
        DisableEditControls()
        SurveyCalculator.askstep = 1
        SurveyCalculator.drawRecord = 1
        If SurveyCalculator.scaletype <> "/40" Then
            Me.Label20.ForeColor = Color.OrangeRed
        Else
            Me.Label20.ForeColor = Color.Blue
        End If
        Me.Label20.Text = "x 1"
        Me.analyinst2p.Visible = True
        Me.Label20.Visible = True
        Me.askybox.Text = "ถามมุมกับระยะ"
        Me.aski.Text = "เลือกจุดตั้งกล้อง"
    End Sub
End Class
