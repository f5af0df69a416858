' Solves a triangle from exactly three of its six parts, angles A, B, C and their opposite sides
' a, b, c, and then shows its area. CalculateButton_Click reads the boxes into the presence flags
' and value fields and rejects inputs it cannot solve. It then runs one of twenty branches, which
' use the law-of-cosines and law-of-sines helpers to fill only the empty boxes. When
' side-side-angle input has two solutions, the second triangle goes into hidden second-column
' boxes that are then made visible. ShowTriangleAreas uses that visibility, and LineButton's back
' color as the unit mode, to choose which areas to show and how to scale them. ClearButton_Click
' resets values, colors and visibility, and the remaining handlers move focus on Enter, check
' entries and draw the sketch.
Partial Public Class sincos

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Presence flags, 0 or 1 for each input box. They are numbers rather than Booleans so the code
    ''' can add them to count the inputs and multiply them into the sum of the given angles.
    ''' </summary>
    Dim hasAngleA As Short
    Dim hasAngleB As Short
    Dim hasAngleC As Short
    Dim hasSideA As Short
    Dim hasSideB As Short
    Dim hasSideC As Short
    ''' <summary>
    ''' Values parsed from the boxes, with angles in degrees. A value is set only when its box is
    ''' filled, so an empty box leaves the previous calculation's value here; check the matching
    ''' flag before using one.
    ''' </summary>
    Dim angleA As Double
    Dim angleB As Double
    Dim angleC As Double
    Dim sideA As Double
    Dim sideB As Double
    Dim sideC As Double
    ''' <summary>
    ''' ByRef targets: computedAngle receives ComputeAngleFromSides results and computedSide
    ''' receives ComputeThirdSide results.
    ''' </summary>
    Dim computedAngle As Double
    Dim computedSide As Double
    ''' <summary>
    ''' ByRef target shared by both law-of-sines helpers, overwritten for each side that is written
    ''' out.
    ''' </summary>
    Dim resultSide As Double
    ''' <summary>
    ''' The two candidate angles from ComputeAmbiguousAngles: the arcsine result and its supplement.
    ''' They are equal when the arcsine is 90 or 0.
    ''' </summary>
    Dim firstAngle As Double
    Dim secondAngle As Double
    ''' <summary>
    ''' Set to 1 at the start of each calculation. The helpers only ever clear it to 0 and never set
    ''' it back, so it must be reset before any helper is called.
    ''' </summary>
    Dim solutionValid As Short

    ''' <summary>
    ''' Reads and checks the six boxes, then solves the triangle. Results are written as text into
    ''' the boxes, and ShowTriangleAreas reads the side boxes back, so every side must be written
    ''' before ShowTriangleAreas is called. Each of the twenty ways to choose three of the six parts
    ''' has its own branch below.
    ''' </summary>
    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click
        solutionValid = 1
        Beep()

        ' An empty box is allowed and means an unknown. The first non-numeric box is cleared and
        ' focused, and the calculation stops before any flag or value is changed.
        For Each box As TextBox In New TextBox() {txtanga, txtangb, txtangc, txtdista, DistanceB, DistanceC}
            If Not IsNumeric(box.Text) And box.Text <> "" Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
                Exit Sub
            End If
        Next

        ' Angles are converted as they are read, so every later trig call and every 180-degree sum
        ' works on converted values.
        If txtanga.Text = "" Then
            hasAngleA = 0
        Else
            hasAngleA = 1
            angleA = SurveyCalculator.DegreesMinutesToDecimal(CDbl(txtanga.Text))
        End If

        If txtangb.Text = "" Then
            hasAngleB = 0
        Else
            hasAngleB = 1
            angleB = SurveyCalculator.DegreesMinutesToDecimal(CDbl(txtangb.Text))
        End If

        If txtangc.Text = "" Then
            hasAngleC = 0
        Else
            hasAngleC = 1
            angleC = SurveyCalculator.DegreesMinutesToDecimal(CDbl(txtangc.Text))
        End If

        ' Sides are stored as entered; unit scaling happens only when the area is computed.
        If txtdista.Text = "" Then
            hasSideA = 0
        Else
            hasSideA = 1
            sideA = CDbl(txtdista.Text)
        End If

        If DistanceB.Text <> "" Then
            hasSideB = 1
            sideB = CDbl(DistanceB.Text)
        Else
            hasSideB = 0
        End If

        If DistanceC.Text = "" Then
            hasSideC = 0
        Else
            hasSideC = 1
            sideC = CDbl(DistanceC.Text)
        End If

        ' The input panel is switched off for the calculation; the GotFocus handlers switch it
        ' back on when a box is edited again.
        InputPanel1.Enabled = False

        ' Exactly three known parts are needed. Fewer leave the triangle undetermined, and more
        ' can contradict each other. For example, A, b and c filled gives 1+1+1 = 3 and passes.
        If hasAngleA + hasAngleB + hasAngleC + hasSideA + hasSideB + hasSideC > 3 Then
            MessageBox.Show("ป้อนข้อมูลเกิน 3 ช่อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        ElseIf hasAngleA + hasAngleB + hasAngleC + hasSideA + hasSideB + hasSideC < 3 Then
            MessageBox.Show("ป้อนข้อมูลน้อยกว่า 3 ช่อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Boxes that will receive computed values get the dark red color so results stand out from
        ' inputs; ClearButton_Click sets them back to black.
        If hasAngleA = 0 Then txtanga.ForeColor = Color.FromArgb(192, 0, 0)
        If hasAngleB = 0 Then txtangb.ForeColor = Color.FromArgb(192, 0, 0)
        If hasAngleC = 0 Then txtangc.ForeColor = Color.FromArgb(192, 0, 0)
        If hasSideA = 0 Then txtdista.ForeColor = Color.FromArgb(192, 0, 0)
        If hasSideB = 0 Then DistanceB.ForeColor = Color.FromArgb(192, 0, 0)
        If hasSideC = 0 Then DistanceC.ForeColor = Color.FromArgb(192, 0, 0)

        ' Multiplying by the flags zeroes the stale values of empty angle boxes. For example, A =
        ' 100 and B = 80 sum to 180 and are rejected, because the third angle would be zero or
        ' negative.
        If hasAngleA * angleA + hasAngleB * angleB + hasAngleC * angleC >= 180 Then
            MessageBox.Show("ข้อมูลที่ป้อน ไม่สามารถคำนวณได้", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Three angles fix the shape but not the size, so this case is always rejected with a
        ' message.
        If hasAngleA = 1 And hasAngleB = 1 And hasAngleC = 1 Then
            MessageBox.Show("ข้อมูลที่ป้อน ไม่สามารถคำนวณได้", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

        ElseIf hasSideA = 1 And hasSideB = 1 And hasSideC = 1 Then
            ' Three sides. The first call gives the angle opposite sideA; the second puts sideB
            ' first to get B. C is 180 minus the two angles read back from the boxes, so the three
            ' shown angles add to 180. If the first call fails the method stops; if the second
            ' fails, the helper has already shown its message and nothing more is written.
            ComputeAngleFromSides(sideA, sideB, sideC, computedAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            txtanga.Text = SurveyCalculator.FormatDegreesMinutes(computedAngle)
            ComputeAngleFromSides(sideB, sideA, sideC, computedAngle, solutionValid)
            If solutionValid <> 0 Then
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(computedAngle)
                txtangc.Text = SurveyCalculator.FormatDegreesMinutes(180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(txtanga.Text)) - SurveyCalculator.DegreesMinutesToDecimal(CDbl(txtangb.Text)))
                ShowTriangleAreas()
            End If

        ElseIf hasSideA = 1 And hasSideB = 1 And hasAngleC = 1 Then
            ' Angle C lies between sides a and b. The law of cosines gives c, and sideC is updated
            ' because the next call needs it. Example: a = 3, b = 4, C = 90 gives c = 5. Then (3;
            ' 4, 5) gives cos A = 32/40 = 0.8, so A = 36.87 and B = 53.13.
            ComputeThirdSide(sideA, sideB, angleC, computedSide)
            sideC = computedSide
            DistanceC.Text = Format(computedSide, "0.000")
            ComputeAngleFromSides(sideA, sideB, sideC, computedAngle, solutionValid)
            If solutionValid <> 0 Then
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(computedAngle)
                ' B is taken from A as it appears after the display round trip, so the shown A, B
                ' and the given C add to 180.
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleC - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(computedAngle))))
                ShowTriangleAreas()
            End If

        ElseIf hasSideB = 1 And hasSideC = 1 And hasAngleA = 1 Then
            ' Angle A lies between sides b and c. After a is computed, the call puts sideC first
            ' to get C, and B closes the sum.
            ComputeThirdSide(sideB, sideC, angleA, computedSide)
            sideA = computedSide
            txtdista.Text = Format(computedSide, "0.000")
            ComputeAngleFromSides(sideC, sideA, sideB, computedAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            txtangc.Text = SurveyCalculator.FormatDegreesMinutes(computedAngle)
            txtangb.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(computedAngle))))
            ShowTriangleAreas()

        ElseIf hasSideA = 1 And hasSideC = 1 And hasAngleB = 1 Then
            ' Angle B lies between sides a and c. After b is computed, C comes from the law of
            ' cosines and A closes the sum.
            ComputeThirdSide(sideA, sideC, angleB, computedSide)
            sideB = computedSide
            DistanceB.Text = Format(computedSide, "0.000")
            ComputeAngleFromSides(sideC, sideA, sideB, computedAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            txtangc.Text = SurveyCalculator.FormatDegreesMinutes(computedAngle)
            txtanga.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleB - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(computedAngle))))
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleB = 1 And hasSideC = 1 Then
            ' Two angles and the side between them. ComputeSideFromTwoAngles derives the third
            ' angle internally, so the angleC field is not needed. Example: A = 30, B = 60, c = 10
            ' gives C = 90, a = 5.000 and b = 8.660.
            txtangc.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleB)
            ComputeSideFromTwoAngles(sideC, angleA, angleB, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ComputeSideFromTwoAngles(sideC, angleB, angleA, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleB = 1 And hasAngleC = 1 And hasSideA = 1 Then
            ' Angles B and C with side a between them. Swapping the two angle arguments in the
            ' second call gives the other side.
            txtanga.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleB - angleC)
            ComputeSideFromTwoAngles(sideA, angleB, angleC, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ComputeSideFromTwoAngles(sideA, angleC, angleB, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleC = 1 And hasSideB = 1 Then
            ' Angles A and C with side b between them. The second call swaps the angle arguments
            ' to get c.
            txtangb.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleC)
            ComputeSideFromTwoAngles(sideB, angleA, angleC, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ComputeSideFromTwoAngles(sideB, angleC, angleA, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleB = 1 And hasSideA = 1 Then
            ' Two angles and a side opposite one of them. angleC is stored because
            ' ComputeSideByLawOfSines takes every angle directly. Example: A = 30, B = 45, a = 10
            ' gives C = 105, c = 19.319 and b = 14.142.
            txtangc.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleB)
            angleC = 180 - angleA - angleB
            ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleB = 1 And hasSideB = 1 Then
            ' Known side b is opposite known angle B, so b and B are the reference pair for both
            ' remaining sides.
            txtangc.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleB)
            angleC = 180 - angleA - angleB
            ComputeSideByLawOfSines(sideB, angleB, angleC, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideB, angleB, angleA, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleC = 1 And hasSideA = 1 Then
            ' Side a with angles A and C. B is derived and stored before the second side is
            ' computed from it.
            txtangb.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleC)
            angleB = 180 - angleA - angleC
            ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleA = 1 And hasAngleC = 1 And hasSideC = 1 Then
            ' Side c is opposite the known angle C, so c and C are the reference pair.
            txtangb.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleA - angleC)
            angleB = 180 - angleA - angleC
            ComputeSideByLawOfSines(sideC, angleC, angleA, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideC, angleC, angleB, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleB = 1 And hasAngleC = 1 And hasSideB = 1 Then
            ' Side b with angles B and C. A is stored first because the call that computes a needs
            ' it.
            txtanga.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleB - angleC)
            angleA = 180 - angleB - angleC
            ComputeSideByLawOfSines(sideB, angleB, angleC, resultSide)
            DistanceC.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideB, angleB, angleA, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasAngleB = 1 And hasAngleC = 1 And hasSideC = 1 Then
            ' Side c with angles B and C. A is derived, and c and C serve as the reference pair.
            txtanga.Text = SurveyCalculator.FormatDegreesMinutes(180 - angleB - angleC)
            angleA = 180 - angleB - angleC
            ComputeSideByLawOfSines(sideC, angleC, angleA, resultSide)
            txtdista.Text = Format(resultSide, "0.000")
            ComputeSideByLawOfSines(sideC, angleC, angleB, resultSide)
            DistanceB.Text = Format(resultSide, "0.000")
            ShowTriangleAreas()

        ElseIf hasSideA = 1 And hasSideB = 1 And hasAngleA = 1 Then
            ' Two sides and the angle opposite sideA. The helper returns the candidates for B.
            ' Example: a = 5, b = 8, A = 30 gives sin B = 0.8, so B = 53.13 or 126.87.
            ComputeAmbiguousAngles(angleA, sideA, sideB, firstAngle, secondAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            ' Equal candidates mean one triangle only, for example sin B = 1 giving B = 90.
            If firstAngle = secondAngle Then
                angleB = firstAngle
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                angleC = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                DistanceC.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
            Else
                ' The first triangle fills the main boxes, and its area is shown before any
                ' second-column box is visible. At this point ShowTriangleAreas therefore writes
                ' the single-triangle label.
                angleB = firstAngle
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                angleC = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                DistanceC.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
                angleB = secondAngle
                ' The helper checked only the first candidate; the supplement is larger and needs
                ' its own check. Continuing the example, 30 + 126.87 = 156.87 passes and C2 =
                ' 23.13.
                If angleB + angleA <= 180 Then
                    angleC = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                    ' A zero third angle would be a flat triangle, so the method stops and keeps
                    ' only the first solution.
                    If angleC = 0 Then Exit Sub
                    MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    ' Making txtdistc2 visible before the second ShowTriangleAreas call is what
                    ' switches it to showing two areas. The second triangle reuses a, b and A from
                    ' the main boxes.
                    AngleB2TextBox.Visible = True
                    AngleB2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                    AngleC2TextBox.Visible = True
                    AngleC2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                    ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                    txtdistc2.Visible = True
                    txtdistc2.Text = Format(resultSide, "0.000")
                    TwoShapesLabel.Visible = True
                    ShowTriangleAreas()
                End If
            End If

        ElseIf hasSideA = 1 And hasSideB = 1 And hasAngleB = 1 Then
            ' Two sides and the angle opposite sideB. The candidates are for A, and c is found
            ' from the a and A pair.
            ComputeAmbiguousAngles(angleB, sideB, sideA, firstAngle, secondAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            If firstAngle = secondAngle Then
                angleA = firstAngle
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                angleC = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleB
                txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                DistanceC.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
            Else
                angleA = firstAngle
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                angleC = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleB
                txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                DistanceC.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
                angleA = secondAngle
                ' The second candidate for A gets its own check that A + B stays within 180.
                If angleB + angleA <= 180 Then
                    angleC = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleB
                    If angleC <> 0 Then
                        MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        ' The second triangle's A and C go into the second-column boxes, and its c
                        ' goes into txtdistc2.
                        AngleA2TextBox.Visible = True
                        AngleA2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                        AngleC2TextBox.Visible = True
                        AngleC2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                        ComputeSideByLawOfSines(sideA, angleA, angleC, resultSide)
                        txtdistc2.Visible = True
                        txtdistc2.Text = Format(resultSide, "0.000")
                        TwoShapesLabel.Visible = True
                        ShowTriangleAreas()
                    End If
                End If
            End If

        ElseIf hasSideA = 1 And hasSideC = 1 And hasAngleA = 1 Then
            ' Two sides and the angle opposite sideA. The candidates are for C, and b is found
            ' from the a and A pair.
            ComputeAmbiguousAngles(angleA, sideA, sideC, firstAngle, secondAngle, solutionValid)
            If solutionValid <> 0 Then
                If firstAngle = secondAngle Then
                    angleC = firstAngle
                    txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                    angleB = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC)))
                    txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                    ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                    DistanceB.Text = Format(resultSide, "0.000")
                    ShowTriangleAreas()
                Else
                    angleC = firstAngle
                    txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                    angleB = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC)))
                    txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                    ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                    DistanceB.Text = Format(resultSide, "0.000")
                    ShowTriangleAreas()
                    angleC = secondAngle
                    ' The supplement for C is checked separately. A nonzero B is then required
                    ' before the second triangle is shown.
                    If angleC + angleA <= 180 Then
                        angleB = 180 - angleA - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC)))
                        If angleB <> 0 Then
                            MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                            AngleC2TextBox.Visible = True
                            AngleC2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                            AngleB2TextBox.Visible = True
                            AngleB2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                            ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                            ' The differing side of the second triangle is b, so txtdistb2 is the
                            ' box that ShowTriangleAreas will pick up.
                            txtdistb2.Visible = True
                            txtdistb2.Text = Format(resultSide, "0.000")
                            TwoShapesLabel.Visible = True
                            ShowTriangleAreas()
                        End If
                    End If
                End If
            End If

        ElseIf hasSideA = 1 And hasSideC = 1 And hasAngleC = 1 Then
            ' Two sides and the angle opposite sideC. The candidates are for A, and b is then
            ' found from the a and A pair.
            ComputeAmbiguousAngles(angleC, sideC, sideA, firstAngle, secondAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            If firstAngle = secondAngle Then
                angleA = firstAngle
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                angleB = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleC
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                DistanceB.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
            Else
                angleA = firstAngle
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                angleB = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleC
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                DistanceB.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
                angleA = secondAngle
                ' The second candidate for A is kept only if A + C stays within 180 and the
                ' resulting B is nonzero.
                If angleC + angleA <= 180 Then
                    angleB = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleA))) - angleC
                    If angleB <> 0 Then
                        MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        AngleA2TextBox.Visible = True
                        AngleA2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                        AngleB2TextBox.Visible = True
                        AngleB2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                        ComputeSideByLawOfSines(sideA, angleA, angleB, resultSide)
                        txtdistb2.Visible = True
                        txtdistb2.Text = Format(resultSide, "0.000")
                        TwoShapesLabel.Visible = True
                        ShowTriangleAreas()
                    End If
                End If
            End If

        ElseIf hasSideB = 1 And hasSideC = 1 And hasAngleB = 1 Then
            ' Two sides and the angle opposite sideB. The candidates are for C, and a is then
            ' found from the b and B pair.
            ComputeAmbiguousAngles(angleB, sideB, sideC, firstAngle, secondAngle, solutionValid)
            If solutionValid <> 0 Then
                If firstAngle = secondAngle Then
                    angleC = firstAngle
                    txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                    angleA = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC))) - angleB
                    txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                    ComputeSideByLawOfSines(sideB, angleB, angleA, resultSide)
                    txtdista.Text = Format(resultSide, "0.000")
                    ShowTriangleAreas()
                Else
                    angleC = firstAngle
                    txtangc.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                    angleA = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC))) - angleB
                    txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                    ComputeSideByLawOfSines(sideB, angleB, angleA, resultSide)
                    txtdista.Text = Format(resultSide, "0.000")
                    ShowTriangleAreas()
                    angleC = secondAngle
                    If angleC + angleB <= 180 Then
                        angleA = 180 - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleC))) - angleB
                        If angleA <> 0 Then
                            MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                            AngleC2TextBox.Visible = True
                            AngleC2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleC)
                            AngleA2TextBox.Visible = True
                            AngleA2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                            ComputeSideByLawOfSines(sideB, angleB, angleA, resultSide)
                            ' The second triangle differs in side a, so DistanceA2TextBox is made
                            ' visible and filled.
                            DistanceA2TextBox.Visible = True
                            DistanceA2TextBox.Text = Format(resultSide, "0.000")
                            TwoShapesLabel.Visible = True
                            ShowTriangleAreas()
                        End If
                    End If
                End If
            End If

        ElseIf hasSideB = 1 And hasSideC = 1 And hasAngleC = 1 Then
            ' Two sides and the angle opposite sideC. The candidates are for B, and a is then
            ' found from the c and C pair.
            ComputeAmbiguousAngles(angleC, sideC, sideB, firstAngle, secondAngle, solutionValid)
            If solutionValid = 0 Then Exit Sub
            If firstAngle = secondAngle Then
                angleB = firstAngle
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                angleA = 180 - angleC - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                ComputeSideByLawOfSines(sideC, angleC, angleA, resultSide)
                txtdista.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
            Else
                angleB = firstAngle
                txtangb.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                angleA = 180 - angleC - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                txtanga.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                ComputeSideByLawOfSines(sideC, angleC, angleA, resultSide)
                txtdista.Text = Format(resultSide, "0.000")
                ShowTriangleAreas()
                angleB = secondAngle
                If angleC + angleB <= 180 Then
                    angleA = 180 - angleC - SurveyCalculator.DegreesMinutesToDecimal(CDbl(SurveyCalculator.FormatDegreesMinutes(angleB)))
                    ' A zero third angle for the supplement ends the method and leaves only the
                    ' first triangle.
                    If angleA = 0 Then Exit Sub
                    MessageBox.Show("ได้รูปสามเหลี่ยม 2 รูป", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    AngleB2TextBox.Visible = True
                    AngleB2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleB)
                    AngleA2TextBox.Visible = True
                    AngleA2TextBox.Text = SurveyCalculator.FormatDegreesMinutes(angleA)
                    ComputeSideByLawOfSines(sideC, angleC, angleA, resultSide)
                    DistanceA2TextBox.Visible = True
                    DistanceA2TextBox.Text = Format(resultSide, "0.000")
                    TwoShapesLabel.Visible = True
                    ShowTriangleAreas()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Law of cosines for the angle opposite oppositeSide: cos = (side1² + side2² − opposite²) /
    ''' (2·side1·side2). Example: opposite 3 with sides 4 and 5 gives (16 + 25 − 9) / 40 = 0.8,
    ''' which is 36.87 degrees. The method sets valid only when it fails.
    ''' </summary>
    Public Sub ComputeAngleFromSides(ByVal oppositeSide As Double, ByVal side1 As Double, ByVal side2 As Double, ByRef angle As Double, ByRef valid As Short)
        Dim cosValue As Double
        cosValue = (Math.Pow(side1, 2) - Math.Pow(oppositeSide, 2) + Math.Pow(side2, 2)) / (2 * side1 * side2)

        ' A cosine outside [-1, 1] means the sides cannot close. Example: sides 1 and 2 with
        ' opposite 5 gives (1 + 4 − 25) / 4 = −5.
        If cosValue > 1 Or cosValue < -1 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            valid = 0
            Exit Sub
        Else
            ' The angle comes from atan(sin/cos) with sin = √(1 − cos²). A positive cosine gives
            ' an acute angle. A negative cosine uses π minus the atan of the absolute value, so
            ' −0.5 gives 180 − 60 = 120. Zero is handled on its own to avoid dividing by it.
            Select Case cosValue
                Case Is <= 0
                    If cosValue = 0 Then
                        angle = 90
                    Else
                        angle = (PiValue - Math.Atan(Math.Sqrt((1 - Math.Pow(cosValue, 2))) / Math.Abs(cosValue))) * 180 / PiValue
                    End If
                Case Else
                    angle = (Math.Atan(Math.Sqrt((1 - Math.Pow(cosValue, 2))) / cosValue)) * 180 / PiValue
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Law of cosines for the side opposite includedAngle. Degrees are converted to radians by
    ''' multiplying by PiValue/180. Example: 3, 4 and 90 gives √25 = 5.
    ''' </summary>
    Public Sub ComputeThirdSide(ByVal side1 As Double, ByVal side2 As Double, ByVal includedAngle As Double, ByRef side3 As Double)
        side3 = Math.Sqrt((Math.Pow(side1, 2) + Math.Pow(side2, 2)) - (2 * side1 * side2 * (Math.Cos((includedAngle * PiValue / 180)))))
    End Sub

    ''' <summary>
    ''' The denominator is the sine of the third angle, 180 − targetAngle − otherAngle, which is the
    ''' angle opposite knownSide. The result is the side opposite targetAngle.
    ''' </summary>
    Public Sub ComputeSideFromTwoAngles(ByVal knownSide As Double, ByVal targetAngle As Double, ByVal otherAngle As Double, ByRef result As Double)
        result = (Math.Sin((targetAngle * PiValue / 180)) * knownSide) / (Math.Sin(((180 - targetAngle - otherAngle) * PiValue / 180)))
    End Sub

    ''' <summary>
    ''' Law of sines, result/sin(target) = knownSide/sin(known), solved for the side opposite
    ''' targetAngle.
    ''' </summary>
    Public Sub ComputeSideByLawOfSines(ByVal knownSide As Double, ByVal knownAngle As Double, ByVal targetAngle As Double, ByRef result As Double)
        result = (Math.Sin((targetAngle * PiValue / 180)) * knownSide) / (Math.Sin((knownAngle * PiValue / 180)))
    End Sub

    ''' <summary>
    ''' Law of sines solved for the sine of the angle opposite otherSide. Both possible angles are
    ''' returned, and valid is cleared with a message when no triangle fits.
    ''' </summary>
    Public Sub ComputeAmbiguousAngles(ByVal knownAngle As Double, ByVal oppositeSide As Double, ByVal otherSide As Double, ByRef angle1 As Double, ByRef angle2 As Double, ByRef valid As Short)
        Dim sinValue As Double = otherSide * Math.Sin(knownAngle * PiValue / 180) / oppositeSide
        If sinValue > 1 Or sinValue < -1 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            valid = 0
            Exit Sub
        End If
        ' The first matching case wins. Any positive value, including exactly 1, takes the arcsine
        ' branch, so 1 gives 90 and 90, which callers treat as one triangle.
        Select Case sinValue
            Case Is > 0
                angle1 = Math.Asin(sinValue) * 180 / PiValue
                angle2 = 180 - angle1
            Case 0
                angle1 = 0
                angle2 = 0
            Case 1
                angle1 = 90
                angle2 = 90
            Case Is < 0
                MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                valid = 0
        End Select
        ' Only the first candidate is checked against the known angle; callers check the
        ' supplement themselves.
        If valid <> 0 And knownAngle + angle1 >= 180 Then
            MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            valid = 0
        End If
    End Sub

    ''' <summary>
    ''' The form is hidden, not closed, so its entered values remain when it is shown again.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Visible = False
        My.Forms.Calculator.Visible = True
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' CalculateButton_Click never hides the second-column boxes or resets colors, and
    ''' ShowTriangleAreas reads their Visible state. This reset is what returns the form to
    ''' single-triangle display.
    ''' </summary>
    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        txtanga.Text = ""
        txtangb.Text = ""
        txtangc.Text = ""
        txtdista.Text = ""
        DistanceB.Text = ""
        DistanceC.Text = ""

        AngleA2TextBox.Text = ""
        AngleB2TextBox.Text = ""
        AngleC2TextBox.Text = ""
        DistanceA2TextBox.Text = ""
        txtdistb2.Text = ""
        txtdistc2.Text = ""
        AngleA2TextBox.Visible = False
        AngleB2TextBox.Visible = False
        AngleC2TextBox.Visible = False
        DistanceA2TextBox.Visible = False
        txtdistb2.Visible = False
        txtdistc2.Visible = False
        TwoShapesLabel.Visible = False

        txtanga.ForeColor = Color.Black
        txtangb.ForeColor = Color.Black
        txtangc.ForeColor = Color.Black
        txtdista.ForeColor = Color.Black
        DistanceB.ForeColor = Color.Black
        DistanceC.ForeColor = Color.Black

        ' The unit buttons stay hidden until the next ShowTriangleAreas call. Their back colors,
        ' which hold the unit mode, are left unchanged.
        MeterButton.Visible = False
        LineButton.Visible = False
        UnitLabel.Visible = False
        Area1Label.Text = ""
        Area2Label.Text = ""
        txtanga.Focus()
    End Sub

    Private Sub sincos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub

    Private Sub sincos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Draws a fixed triangle sketch through a Graphics object created and disposed on each paint
    ''' and held in SurveyCalculator.SketchGraphics while drawing. Coordinates are scaled from 96
    ''' DPI; at 192 DPI the factor is 2, so the apex (125, 72) is drawn at (250, 144).
    ''' </summary>
    Private Sub sincos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        SurveyCalculator.SketchGraphics = CreateGraphics()

        Dim scaleFactor As Double = e.Graphics.DpiX / 96
        SurveyCalculator.SketchGraphics.DrawLine(SurveyCalculator.IndianRedPen, CInt(scaleFactor * 125), CInt(scaleFactor * 72) _
            , CInt(scaleFactor * 63), CInt(scaleFactor * 153))
        SurveyCalculator.SketchGraphics.DrawLine(SurveyCalculator.IndianRedPen, CInt(scaleFactor * 177), CInt(scaleFactor * 153) _
            , CInt(scaleFactor * 63), CInt(scaleFactor * 153))
        SurveyCalculator.SketchGraphics.DrawLine(SurveyCalculator.IndianRedPen, CInt(scaleFactor * 125), CInt(scaleFactor * 72) _
            , CInt(scaleFactor * 177), CInt(scaleFactor * 153))
        SurveyCalculator.SketchGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Each input box enables InputPanel1 when it gets focus. Calculate, Close and MenuItem2
    ''' disable it again.
    ''' </summary>
    Private Sub txtanga_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtanga.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtangb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtangb.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtangc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtangc.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtdista_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdista.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DistanceB_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DistanceB.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DistanceC_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DistanceC.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter moves focus around the cycle A, B, C angles, then a, b, c sides, then back to A. An
    ''' empty box may be skipped, and non-numeric text is cleared with the focus kept on that box.
    ''' </summary>
    Private Sub txtanga_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtanga.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(txtanga.Text) Or txtanga.Text = "" Then
                txtangb.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtanga.Text = ""
                txtanga.Focus()
            End If
        End If
    End Sub

    Private Sub txtangb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtangb.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(txtangb.Text) Or txtangb.Text = "" Then
                txtangc.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtangb.Text = ""
                txtangb.Focus()
            End If
        End If
    End Sub

    Private Sub DistanceC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DistanceC.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(DistanceC.Text) Or DistanceC.Text = "" Then
                txtanga.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DistanceC.Text = ""
                DistanceC.Focus()
            End If
        End If
    End Sub

    Private Sub txtdista_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdista.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(txtdista.Text) Or txtdista.Text = "" Then
                DistanceB.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtdista.Text = ""
                txtdista.Focus()
            End If
        End If
    End Sub

    Private Sub DistanceB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DistanceB.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(DistanceB.Text) Or DistanceB.Text = "" Then
                DistanceC.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DistanceB.Text = ""
                DistanceB.Focus()
            End If
        End If
    End Sub

    Private Sub txtangc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtangc.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(txtangc.Text) Or txtangc.Text = "" Then
                txtdista.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "SINE LAW , COS LAW", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtangc.Text = ""
                txtangc.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the Calculator form without hiding this one, unlike CloseButton_Click.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        My.Forms.Calculator.Visible = True
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Computes areas with Heron's formula from the text in the side boxes, so it uses the sides as
    ''' rounded for display, not the fields. It also reveals the unit buttons.
    ''' </summary>
    Public Sub ShowTriangleAreas()
        Dim lengthA As Double
        Dim lengthB As Double
        Dim lengthC As Double
        Dim semiPerimeter As Double

        MeterButton.Visible = True
        LineButton.Visible = True
        UnitLabel.Visible = True

        ' The first triangle's area needs all three main side boxes; otherwise nothing is written
        ' for it.
        If Not txtdista.Text = "" And Not DistanceB.Text = "" And Not DistanceC.Text = "" Then
            lengthA = CDbl(txtdista.Text)
            lengthB = CDbl(DistanceB.Text)
            lengthC = CDbl(DistanceC.Text)
            semiPerimeter = (lengthA + lengthB + lengthC) / 2
            ' A yellow LineButton is the unit mode. Each length and the semi-perimeter are
            ' multiplied by 40, so the area grows by 1600. Example: sides 3, 4, 5 give area 6, or
            ' 9600 in this mode.
            If LineButton.BackColor = Color.Yellow Then
                lengthA *= 40
                lengthB *= 40
                lengthC *= 40
                semiPerimeter *= 40
            End If

            ' When a second-column side box is visible, the first area goes to Area1Label.
            ' Otherwise the single area goes to Area2Label in dark red.
            If DistanceA2TextBox.Visible Or txtdistb2.Visible Or txtdistc2.Visible Then
                ' Math.Abs keeps a product that rounding pushes slightly below zero from making
                ' Math.Sqrt return NaN.
                Area1Label.Text = "พื้นที่ รูปที่ 1 = " & FormatAreaAsRai(Math.Sqrt(Math.Abs(semiPerimeter * (semiPerimeter - lengthA) * (semiPerimeter - lengthB) * (semiPerimeter - lengthC))))
            Else
                Area2Label.ForeColor = Color.FromArgb(192, 0, 0)
                Area2Label.Text = "พื้นที่ = " & FormatAreaAsRai(Math.Sqrt(Math.Abs(semiPerimeter * (semiPerimeter - lengthA) * (semiPerimeter - lengthB) * (semiPerimeter - lengthC))))
            End If
        End If

        ' The second triangle shares two sides with the first. Whichever second-column box is
        ' visible replaces the side that differs.
        If DistanceA2TextBox.Visible Or txtdistb2.Visible Or txtdistc2.Visible Then
            If DistanceA2TextBox.Visible Then
                lengthA = CDbl(DistanceA2TextBox.Text)
                lengthB = CDbl(DistanceB.Text)
                lengthC = CDbl(DistanceC.Text)
            ElseIf txtdistb2.Visible Then
                lengthA = CDbl(txtdista.Text)
                lengthB = CDbl(txtdistb2.Text)
                lengthC = CDbl(DistanceC.Text)
            ElseIf txtdistc2.Visible Then
                lengthA = CDbl(txtdista.Text)
                lengthB = CDbl(DistanceB.Text)
                lengthC = CDbl(txtdistc2.Text)
            End If
            semiPerimeter = (lengthA + lengthB + lengthC) / 2
            If LineButton.BackColor = Color.Yellow Then
                lengthA *= 40
                lengthB *= 40
                lengthC *= 40
                semiPerimeter *= 40
            End If
            Area2Label.ForeColor = Color.Black
            Area2Label.Text = "พื้นที่ รูปที่ 2 = " & FormatAreaAsRai(Math.Sqrt(Math.Abs(semiPerimeter * (semiPerimeter - lengthA) * (semiPerimeter - lengthB) * (semiPerimeter - lengthC))))
        End If
    End Sub

    ''' <summary>
    ''' Splits the area into a whole count of 1600-unit rai, then quarters of the remainder as ngan,
    ''' then the rest times 100 as squareWah. Example: 2000 gives 1.25, so 1 rai, 1 ngan and 0,
    ''' formatted as "1-1-00.0".
    ''' </summary>
    Public Function FormatAreaAsRai(ByVal area As Double) As String
        Dim rai As Long = CLng(Fix(area / 1600))
        Dim ngan As Long = CLng(Fix((area / 1600 - rai) * 4))
        Dim squareWah As Double = ((area / 1600 - rai) * 4 - ngan) * 100
        Return Format(rai, "0") & "-" & Format(ngan, "0") & "-" & Format(squareWah, "00.0") & " ไร่"
    End Function

    ''' <summary>
    ''' Button back colors are the unit state that ShowTriangleAreas reads. Meter mode turns off the
    ''' ×40 scaling, and the areas are recomputed at once.
    ''' </summary>
    Private Sub MeterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeterButton.Click
        MeterButton.BackColor = Color.Yellow
        LineButton.BackColor = Color.White
        MeterButton.Font = New Font("Tahoma", 8, FontStyle.Bold)
        LineButton.Font = New Font("Tahoma", 9, FontStyle.Bold)
        ShowTriangleAreas()
    End Sub

    ''' <summary>
    ''' Line mode makes LineButton yellow, which turns on the ×40 scaling in ShowTriangleAreas, and
    ''' then redraws the areas.
    ''' </summary>
    Private Sub LineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineButton.Click
        MeterButton.BackColor = Color.White
        LineButton.BackColor = Color.Yellow
        MeterButton.Font = New Font("Tahoma", 9, FontStyle.Bold)
        LineButton.Font = New Font("Tahoma", 7, FontStyle.Bold)
        ShowTriangleAreas()
    End Sub

End Class
