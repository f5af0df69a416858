Imports System.Reflection
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses btnup.Visible alone to decide the direction, then forces every listed control to match:
    ''' if btnup is shown, the navigation buttons, ask buttons, the eight toolbar panels and the
    ''' find buttons are all hidden and the three captions switch to their other wording; otherwise
    ''' all are shown. A control whose visibility was changed elsewhere is simply overwritten.
    ''' </summary>
    Private Sub ToggleButtons(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleAllButtons.Click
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
            Me.btnToggleAllButtons.Text = "เปิดทุกปุ่ม"
            Me.mnuToggleAskButtons.Text = "เปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
            Me.toolbarPanel1.Visible = False
            Me.toolbarPanel2.Visible = False
            Me.toolbarPanel3.Visible = False
            Me.toolbarPanel4.Visible = False
            Me.toolbarPanel5.Visible = False
            Me.toolbarPanel6.Visible = False
            Me.toolbarPanel7.Visible = False
            Me.toolbarPanel8.Visible = False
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
            Me.btnToggleAllButtons.Text = "ปิดทุกปุ่ม"
            Me.mnuToggleAskButtons.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
            Me.toolbarPanel1.Visible = True
            Me.toolbarPanel2.Visible = True
            Me.toolbarPanel3.Visible = True
            Me.toolbarPanel4.Visible = True
            Me.toolbarPanel5.Visible = True
            Me.toolbarPanel6.Visible = True
            Me.toolbarPanel7.Visible = True
            Me.toolbarPanel8.Visible = True
            ' Label6 to Label9 are hidden in both branches, so this toggle never shows them.
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False
            Me.Label9.Visible = False
            Me.btnfind1.Visible = True
            Me.btnfind2.Visible = True
            Me.pinSearchMenu.Text = "ปิดการค้นหาหมุด"
        End If
    End Sub

    ''' <summary>
    ''' Toggles lblScale between the plain "x 1" state and a scaled state whose text is "/40" when
    ''' ScaleUnit is "/40" and "x40" for any other unit. The colors swap between the two states:
    ''' with ScaleUnit "/40" the label is OrangeRed when scaled and Blue when plain, and for other
    ''' units the reverse. After switching, the readout of a pending query is redrawn in the new
    ''' scale.
    ''' </summary>
    Private Sub lblScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblScale.Click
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
        ' Only the "askdistaz" and "ask" commands have a readout to redraw; for any other command
        ' the labels are left as they are.
        If SurveyCalculator.CurrentCommand = "askdistaz" Then
            Me.label1.Text = "หมุด " & SurveyCalculator.AskFromName & "  ->  " & SurveyCalculator.AskToName
            ' Distance formatting per state: "x 1" uses the DisplayText format, "/40" divides by
            ' 40 with four decimals, the other scaled state multiplies by 40 with three. An
            ' AskDistance of 100 shows as 2.5000 or 4000.000 when scaled. The azimuth is held in
            ' radians and turned into degrees by * 180 / PiValue before FormatDegreesMinutes;
            ' scale never affects it.
            If Me.lblScale.Text = "x 1" Then
                label2.Text = "ระยะ " & Format(SurveyCalculator.AskDistance, SurveyCalculator.DisplayText) & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
            Else
                If SurveyCalculator.ScaleUnit = "/40" Then
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AskDistance / 40), "0.0000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
                Else
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AskDistance * 40), "0.000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
                End If
            End If
        ElseIf SurveyCalculator.CurrentCommand = "ask" Then
            Me.label1.Text = "หมุด " & SurveyCalculator.AngleName0 & "-" & SurveyCalculator.AngleName1 & "-" & SurveyCalculator.AngleName2
            If Me.lblScale.Text = "x 1" Then
                ' Same scaling as above, applied to AngleDistance; the angle between the three
                ' named points is shown unscaled.
                label2.Text = "ระยะ " & Format(SurveyCalculator.AngleDistance, SurveyCalculator.DisplayText) & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
            Else
                If SurveyCalculator.ScaleUnit = "/40" Then
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AngleDistance / 40), "0.0000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
                Else
                    label2.Text = "ระยะ " & Format((SurveyCalculator.AngleDistance * 40), "0.000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives each toolbar button its picture from an image embedded in the executing assembly,
    ''' looked up by full manifest resource name, so each name has to match an embedded resource
    ''' exactly; then sets all eight toolbar panels back to the system control color.
    ''' </summary>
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
        toolbarPanel1.BackColor = SystemColors.Control
        toolbarPanel2.BackColor = SystemColors.Control
        toolbarPanel3.BackColor = SystemColors.Control
        toolbarPanel4.BackColor = SystemColors.Control
        toolbarPanel5.BackColor = SystemColors.Control
        toolbarPanel6.BackColor = SystemColors.Control
        toolbarPanel7.BackColor = SystemColors.Control
        toolbarPanel8.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Each of these MouseDown/MouseUp pairs hides its button while the mouse button is held and
    ''' shows it again on release; only the visibility changes here.
    ''' </summary>
    Private Sub btnbackview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbackview.MouseDown
        Me.btnbackview.Visible = False
    End Sub
    Private Sub btnbackview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbackview.MouseUp
        Me.btnbackview.Visible = True
    End Sub
    Private Sub btnin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnin.MouseDown
        Me.btnin.Visible = False
    End Sub
    Private Sub btnin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnin.MouseUp
        Me.btnin.Visible = True
    End Sub
    Private Sub btnout_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnout.MouseDown
        Me.btnout.Visible = False
    End Sub
    Private Sub btnout_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnout.MouseUp
        Me.btnout.Visible = True
    End Sub
    Private Sub btnmove_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnmove.MouseDown
        Me.btnmove.Visible = False
    End Sub
    Private Sub btnleft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnleft.MouseDown
        Me.btnleft.Visible = False
    End Sub
    Private Sub btnleft_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnleft.MouseUp
        Me.btnleft.Visible = True
    End Sub
    Private Sub btnright_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnright.MouseDown
        Me.btnright.Visible = False
    End Sub
    Private Sub btnright_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnright.MouseUp
        Me.btnright.Visible = True
    End Sub
    Private Sub btndown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btndown.MouseDown
        Me.btndown.Visible = False
    End Sub
    Private Sub btndown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btndown.MouseUp
        Me.btndown.Visible = True
    End Sub
    Private Sub btnup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnup.MouseDown
        Me.btnup.Visible = False
    End Sub
    Private Sub btnup_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnup.MouseUp
        Me.btnup.Visible = True
    End Sub
    Private Sub btnbox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbox.MouseDown
        Me.btnbox.Visible = False
    End Sub
    Private Sub btnbox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnbox.MouseUp
        Me.btnbox.Visible = True
    End Sub

    ''' <summary>
    ''' Maps the check box to rotatetype: checked sets 0 and highlights optionLabel1, unchecked sets
    ''' 1 and highlights optionLabel2 and optionLabel3 with the same light blue.
    ''' </summary>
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

    ''' <summary>
    ''' Starts the "2p" command with PerpendicularMode and PerpendicularLine set to 1, restarts the
    ''' step and slot counters at 1, clears both area values, sets KeepView and shows the
    ''' first-point prompt. PanPending and ZoomDone are cleared at the start, as btnfindstart_Click
    ''' also does.
    ''' </summary>
    Private Sub StartPerpendicularTwoPoint(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SurveyCalculator.CurrentCommand = "2p"
        SurveyCalculator.PerpendicularMode = 1
        SurveyCalculator.PerpendicularLine = 1
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        DisableEditControls()
        SurveyCalculator.TwoPointStep = 1
        SurveyCalculator.TwoPointSlot = 1
        SurveyCalculator.LimitedArea = 0
        SurveyCalculator.TwoPointArea = 0
        SurveyCalculator.KeepView = 1
        Me.btnCancelCommand.Visible = True
        Me.label1.Text = "จำกัดเนื้อที่ 2 จุดแบบตั้งฉาก"
        Me.label2.Text = "เลือกหมุดเเรก"
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
    End Sub

    Private Sub r1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r1.Click
        SurveyCalculator.PerpendicularLine = 1
        Me.txtField2.Focus()
        Me.r1.BackColor = Color.Yellow
        Me.r2.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue) + 90 < 360 Then
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue) + 90)
        Else
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue) - 270)
        End If
    End Sub

    Private Sub r2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles r2.Click
        SurveyCalculator.PerpendicularLine = 2
        Me.txtField2.Focus()
        Me.r2.BackColor = Color.Yellow
        Me.r1.BackColor = Color.White
        If (SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / PiValue) + 90 < 360 Then
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / PiValue) + 90)
        Else
            Me.InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes((SurveyCalculator.CalculateBearing(SurveyCalculator.LineE1, SurveyCalculator.LineN1, SurveyCalculator.LineE2, SurveyCalculator.LineN2) * 180 / PiValue) - 270)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every text change, including text set by r1_Click and r2_Click, but acts only during
    ''' "2p" with PerpendicularMode 0, TwoPointSlot 2 and txtField2 visible. It compares the text
    ''' with the formatted bearing from slot 1 to slot 2 as strings, so an equal angle written in
    ''' another form counts as different; a match switches lblField1 to its second caption.
    ''' </summary>
    Private Sub InputTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputTextBox.TextChanged
        If SurveyCalculator.CurrentCommand = "2p" And SurveyCalculator.PerpendicularMode = 0 And SurveyCalculator.TwoPointSlot = 2 And Me.txtField2.Visible Then
            If (Me.InputTextBox.Text <> SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.SlotE(1), SurveyCalculator.SlotN(1), SurveyCalculator.SlotE(2), SurveyCalculator.SlotN(2)) * 180 / PiValue)) Then
                Me.lblField1.Text = "  ภาคทิศ"
            Else
                Me.lblField1.Text = "ภาคทิศ(ขนาน)"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts the "findsta" command at step 1 with the left side (FindStationSide 0) preselected,
    ''' shows the cancel button and the prompt for the first point.
    ''' </summary>
    Private Sub btnfindstart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstart.Click
        SurveyCalculator.CurrentCommand = "findsta"
        DisableEditControls()
        SurveyCalculator.FindStep = 1
        SurveyCalculator.KeepView = 1
        Me.btnCancelCommand.Visible = True
        Me.label1.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.label2.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        SurveyCalculator.FindStationSide = 0
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
    End Sub

    ''' <summary>
    ''' Resection from two known points: distance1 runs from point 1 (FindE1, FindN1) to the
    ''' station, distance2 from point 2 to the station, and the angle is the one between them at the
    ''' station, entered in degrees-minutes form and converted to decimal degrees. The baseline
    ''' length is rebuilt from these three measurements by the law of cosines, not from the stored
    ''' coordinates. With distance1 3, distance2 4 and angle 90 the baseline is sqrt(9 + 16 - 0) =
    ''' 5.
    ''' </summary>
    Private Sub btnfindstation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfindstation.Click
        Dim knownAngle, bearing As Double
        Dim angleDeg, knownAngleCos As Double
        ' All three boxes must parse as numbers; on failure nothing is computed and the panel
        ' stays open.
        If Not IsNumeric(Me.findDist1TextBox.Text) Or Not IsNumeric(Me.findDist2TextBox.Text) Or Not IsNumeric(Me.findAngleTextBox.Text) Then
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim distance1 As Double = CDbl(Me.findDist1TextBox.Text)
        Dim distance2 As Double = CDbl(Me.findDist2TextBox.Text)
        angleDeg = SurveyCalculator.DegreesMinutesToDecimal(CDbl(Me.findAngleTextBox.Text))

        Dim baseDistance As Double = Math.Sqrt((distance1 ^ 2) + (distance2 ^ 2) - (2 * distance2 * distance1 * Math.Cos(angleDeg * PiValue / 180)))
        ' Law of cosines again, now for the angle at the known point the station is set out from:
        ' side 0 uses point 1 and distance1, side 1 uses point 2 and distance2. For 3, 4, 5: side
        ' 0 gives (9 - 16 + 25) / 30 = 0.6, side 1 gives (16 - 9 + 25) / 40 = 0.8.
        If SurveyCalculator.FindStationSide <> 0 Then
            knownAngleCos = (distance2 ^ 2 - distance1 ^ 2 + baseDistance ^ 2) / (2 * distance2 * baseDistance)
        Else
            knownAngleCos = (distance1 ^ 2 - distance2 ^ 2 + baseDistance ^ 2) / (2 * distance1 * baseDistance)
        End If

        ' A cosine outside -1 to 1 has no angle, so the input is rejected: the panel is hidden and
        ' cleared, the side resets to left, FindStep returns to 1 and CurrentCommand is emptied.
        If knownAngleCos > 1 Or knownAngleCos < -1 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.findStationPanel.Visible = False
            Me.findDist1TextBox.Text = ""
            Me.findDist2TextBox.Text = ""
            Me.findAngleTextBox.Text = ""
            SurveyCalculator.FindStationSide = 0
            Me.findLeftButton.BackColor = Color.Yellow
            Me.findRightButton.BackColor = Color.White
            SurveyCalculator.FindStep = 1
            SurveyCalculator.CurrentCommand = ""
            Exit Sub
        ElseIf knownAngleCos > 0 Then
            knownAngle = Math.Atan(Math.Sqrt(1 - (knownAngleCos ^ 2)) / knownAngleCos)
        ElseIf knownAngleCos <> 0 Then
            knownAngle = PiValue - Math.Atan(Math.Sqrt(1 - (knownAngleCos ^ 2)) / Math.Abs(knownAngleCos))
        Else
            knownAngle = (90 * PiValue) / 180
        End If

        ' Bearings run clockwise from north with east = sin and north = cos. Side 0 turns
        ' clockwise from the bearing point 1 to point 2 by the angle and goes distance1 from point
        ' 1; side 1 turns counter-clockwise from point 2 to point 1 and goes distance2 from point
        ' 2, the added 2 pi only keeping the bearing positive. Distances are multiplied by
        ' CombinedScaleFactor first. Point 1 at 0,0, point 2 due north, factor 1, side 0: east 3 x
        ' 0.8 = 2.4, north 3 x 0.6 = 1.8, which is 4 from point 2 at 0,5.
        If SurveyCalculator.FindStationSide = 0 Then
            bearing = SurveyCalculator.CalculateBearing(SurveyCalculator.FindE1, SurveyCalculator.FindN1, SurveyCalculator.FindE2, SurveyCalculator.FindN2)
            bearing += knownAngle
            ' The station goes into row PlacedPointCount of marker column 59, the row just past
            ' those WriteSurveyFile saves for placed points.
            RoundingModule.MarkerEast(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindE1 + distance1 * RoundingModule.CombinedScaleFactor * Math.Sin(bearing)
            RoundingModule.MarkerNorth(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindN1 + distance1 * RoundingModule.CombinedScaleFactor * Math.Cos(bearing)
        Else
            bearing = SurveyCalculator.CalculateBearing(SurveyCalculator.FindE2, SurveyCalculator.FindN2, SurveyCalculator.FindE1, SurveyCalculator.FindN1)
            bearing = bearing + 6.28318530717958 - knownAngle
            RoundingModule.MarkerEast(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindE2 + distance2 * RoundingModule.CombinedScaleFactor * Math.Sin(bearing)
            RoundingModule.MarkerNorth(SurveyCalculator.PlacedPointCount, 59) = SurveyCalculator.FindN2 + distance2 * RoundingModule.CombinedScaleFactor * Math.Cos(bearing)
        End If

        ' When the point-entry panel is not yet open, the find panel is reset much as in
        ' ResetFindStation and the entry panel opens for naming the new point, with only the name
        ' field and AddPointButton shown; if it is already open only the stored coordinates
        ' change.
        If Not Me.pnlInput.Visible Then
            Me.findStationPanel.Visible = False
            Me.findDist1TextBox.Text = ""
            Me.findDist2TextBox.Text = ""
            Me.findAngleTextBox.Text = ""
            SurveyCalculator.FindStationSide = 0
            Me.findLeftButton.BackColor = Color.Yellow
            Me.findRightButton.BackColor = Color.White
            SurveyCalculator.FindStep = 1
            Me.pnlInput.Visible = True
            Me.TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
            Me.lblField1.Text = "ชื่อหมุด"
            Me.findStationLabel.Visible = False
            Me.txtField2.Visible = False
            Me.lblField2.Visible = False
            Me.AddPointButton.Visible = True
            Me.btnsetangle.Visible = False
            Me.InputTextBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Side choice read by btnfindstation_Click; the yellow button marks the chosen side.
    ''' </summary>
    Private Sub findLeftButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findLeftButton.Click
        SurveyCalculator.FindStationSide = 0
        Me.findLeftButton.BackColor = Color.Yellow
        Me.findRightButton.BackColor = Color.White
    End Sub

    Private Sub findRightButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findRightButton.Click
        SurveyCalculator.FindStationSide = 1
        Me.findLeftButton.BackColor = Color.White
        Me.findRightButton.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Clears the find panel back to its starting state and disables btnfindok until one of the
    ''' three boxes is edited again; unlike the rejection path in btnfindstation_Click it keeps
    ''' CurrentCommand and restores the step 1 prompts.
    ''' </summary>
    Private Sub ResetFindStation(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.findStationPanel.Visible = False
        Me.findDist1TextBox.Text = ""
        Me.findDist2TextBox.Text = ""
        Me.findAngleTextBox.Text = ""
        SurveyCalculator.FindStationSide = 0
        Me.findLeftButton.BackColor = Color.Yellow
        Me.findRightButton.BackColor = Color.White
        SurveyCalculator.FindStep = 1
        Me.label1.Text = "หาพิกัดจุดตั้งกล้อง"
        Me.label2.Text = "เลือกหมุดธงหลัง (ด้านซ้าย)"
        Me.btnfindok.Enabled = False
    End Sub

    ''' <summary>
    ''' Any edit to one of the three boxes re-enables btnfindok, clearing included; the numeric
    ''' check happens only in btnfindstation_Click.
    ''' </summary>
    Private Sub findDist1TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findDist1TextBox.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub findDist2TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findDist2TextBox.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    Private Sub findAngleTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findAngleTextBox.TextChanged
        Me.btnfindok.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter (character 13) advances focus only when the text is numeric, giving the order distance
    ''' 1, distance 2, angle, then findLeftButton; otherwise a message is shown and focus stays in
    ''' the same box.
    ''' </summary>
    Private Sub findDist1TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles findDist1TextBox.KeyPress
        If (Asc(e.KeyChar) = 13) Then
            If IsNumeric(findDist1TextBox.Text) Then
                findDist2TextBox.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                findDist1TextBox.Focus()
            End If
        End If
    End Sub

    Private Sub findDist2TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles findDist2TextBox.KeyPress
        If (Asc(e.KeyChar) = 13) Then
            If IsNumeric(findDist2TextBox.Text) Then
                findAngleTextBox.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                findDist2TextBox.Focus()
            End If
        End If
    End Sub

    Private Sub findAngleTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles findAngleTextBox.KeyPress
        If (Asc(e.KeyChar) = 13) Then
            If Not (IsNumeric(findAngleTextBox.Text)) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                findAngleTextBox.Focus()
            Else
                findLeftButton.Focus()
            End If
        End If
    End Sub

    Private Sub opensettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles settings.Click
        Panel_alpha.Visible = True
    End Sub

    Private Sub ShowPinSearchBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pinSearchTextBox.Visible = True
    End Sub

End Class
