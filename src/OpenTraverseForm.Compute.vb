Imports Microsoft.VisualBasic
Partial Public Class OpenTraverseForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adjusts an open traverse run between two known stations. The steps run in order: count the
    ''' filled rows, validate the header fields and every row, convert angles, and spread the
    ''' angular misclosure over the angles. It then carries azimuths forward, turns distances into
    ''' northing and easting differences, spreads the coordinate misclosure, accumulates coordinates
    ''' and reports accuracy. Each stage runs only while the earlier error flags stay clear, and
    ''' results are left in the form's shared arrays.
    ''' </summary>
    Private Sub OnCalculateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncompute.Click
        Beep()
        ' Each loop below finds the first blank box in its column. The counter is raised before
        ' the test, so it ends one past the blank row's index, which is the filled-row count plus
        ' 1: with rows 0 to 4 filled and row 5 blank it ends at 6. When index 59 is filled the
        ' loop stops at 61, capping the column at 60 rows without reading box 60.
        FirstBlankStationRow = 0
        FirstBlankAngleRow = 0
        FirstBlankDistanceRow = 0
        Do
            FirstBlankStationRow = FirstBlankStationRow + 1
            If FirstBlankStationRow = 61 And StationTextBoxes(59).Text <> "" Then Exit Do
        Loop While StationTextBoxes(FirstBlankStationRow - 1).Text <> ""
        Do
            FirstBlankAngleRow = FirstBlankAngleRow + 1
            If FirstBlankAngleRow = 61 And AngleTextBoxes(59).Text <> "" Then Exit Do
        Loop While AngleTextBoxes(FirstBlankAngleRow - 1).Text <> ""
        Do
            FirstBlankDistanceRow = FirstBlankDistanceRow + 1
            If FirstBlankDistanceRow = 61 And DistanceTextBoxes(59).Text <> "" Then Exit Do
        Loop While DistanceTextBoxes(FirstBlankDistanceRow - 1).Text <> ""

        ' TraverseCount becomes the largest of the three counters minus 1, so the longest column
        ' sets the row count and shorter columns show up later as missing-value errors. Counters
        ' of 6, 5 and 6 give 5.
        If FirstBlankStationRow < FirstBlankAngleRow Then
            If FirstBlankAngleRow >= FirstBlankDistanceRow Then
                TraverseCount = FirstBlankAngleRow - 1
            Else
                TraverseCount = FirstBlankDistanceRow - 1
            End If
        ElseIf FirstBlankStationRow < FirstBlankDistanceRow Then
            TraverseCount = FirstBlankDistanceRow - 1
        Else
            TraverseCount = FirstBlankStationRow - 1
        End If
        ' When EnteredCode differs from ExpectedCode the form is hidden, but the calculation still
        ' runs to the end; the same check repeats further down.
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If
        ' With fewer than three rows the handler returns before any header value is read.
        If TraverseCount <= 2 Then
            MessageBox.Show("กรุณาป้อนค่าตั้งแต่ 3 หมุดขึ้นไป", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1163491753), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' These three flags gate the later stages: _headerInputError and _rowInputError use 1, and
        ' _duplicateNameError uses 2. The header checks below do not stop at the first failure, so
        ' each missing or non-numeric field gets its own message and focus ends on the last
        ' failing field.
        _headerInputError = 0
        _duplicateNameError = 0
        _rowInputError = 0
        ' The raw header texts are copied before validation, so these fields hold the entered text
        ' even when a check below fails.
        KFactorText = DataK.Text
        MeanHeightText = DataHAv.Text
        OpenBacksightName = DataName1.Text
        OpenStartName = DataName2.Text
        OpenEndName = DataName3.Text
        OpenForesightName = DataName4.Text
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If

        If DataName1.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1581175435), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName1.Focus()
        End If
        If DataName2.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 844715634), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName2.Focus()
        End If
        If DataName3.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดแรกเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 2057998221), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName3.Focus()
        End If
        If DataName4.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 531442984), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName4.Focus()
        End If
        ' Numeric header fields are checked in two ways: empty text gets a field-specific message,
        ' and otherwise text that IsNumeric rejects gets the generic numbers-only message.
        If DataAzimuthOut.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 622686804), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataAzimuthOut.Focus()
        ElseIf Not IsNumeric(DataAzimuthOut.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1124278534), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataAzimuthOut.Focus()
        End If
        If DataNOut.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศเหนือของหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1700085687), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNOut.Focus()
        ElseIf Not IsNumeric(DataNOut.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1429134379), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNOut.Focus()
        End If
        If DataEOut.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศตะวันออกของหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1208137392), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEOut.Focus()
        ElseIf Not IsNumeric(DataEOut.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1769615596), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEOut.Focus()
        End If
        If DataAzimuthIn.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1947478524), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataAzimuthIn.Focus()
        ElseIf Not IsNumeric(DataAzimuthIn.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 951459086), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataAzimuthIn.Focus()
        End If
        If DataK.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่า K", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 977502125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataK.Focus()
        ElseIf Not IsNumeric(DataK.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 142564321), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataK.Focus()
        End If
        If DataHAv.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1149416279), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataHAv.Focus()
        ElseIf Not IsNumeric(DataHAv.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1762085686), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataHAv.Focus()
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If
        If DataNIn.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศเหนือของหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1419452829), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNIn.Focus()
        ElseIf Not IsNumeric(DataNIn.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1490639320), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNIn.Focus()
        End If
        If DataEIn.Text = "" Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศตะวันออกของหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1345930730), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEIn.Focus()
        ElseIf Not IsNumeric(DataEIn.Text) Then
            _headerInputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 23395075), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEIn.Focus()
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If

        ' Conversion runs only when every header field passed, so each CDbl here gets text that
        ' IsNumeric accepted.
        If _headerInputError <> 1 Then
            OpenStartAzimuth = CDbl(DataAzimuthOut.Text)
            OpenEndAzimuth = CDbl(DataAzimuthIn.Text)
            ScaleFactorK = CDbl(DataK.Text)
            MeanHeight = CDbl(DataHAv.Text)
            OpenStartN = CDbl(DataNOut.Text)
            OpenStartE = CDbl(DataEOut.Text)
            OpenEndN = CDbl(DataNIn.Text)
            OpenEndE = CDbl(DataEIn.Text)

            ' ReDim without Preserve discards the results of any earlier run. Each array gets
            ' indexes 0 to TraverseCount, one more than the rows use.
            ReDim TraverseNames(TraverseCount)
            ReDim TraverseAngles(TraverseCount)
            ReDim TraverseDistances(TraverseCount)
            ReDim TraverseAnglesDec(TraverseCount)
            ReDim OpenAngleCorrections(TraverseCount)
            ReDim TraverseCorrectedAngles(TraverseCount)
            ReDim TraverseAzimuths(TraverseCount)
            ReDim TraverseGridDistances(TraverseCount)
            ReDim TraverseDeltaN(TraverseCount)
            ReDim TraverseDeltaE(TraverseCount)
            ReDim DeltaNCorrections(TraverseCount)
            ReDim DeltaECorrections(TraverseCount)
            ReDim AdjustedDeltaN(TraverseCount)
            ReDim AdjustedDeltaE(TraverseCount)
            ReDim TraverseNorth(TraverseCount)
            ReDim TraverseEast(TraverseCount)

            ' Every row up to TraverseCount must have a station name and a numeric angle. All rows
            ' are checked, and each problem gets its own message carrying the 1-based row number.
            ' For a non-numeric angle the scroll bar moves to Fix(index / 4), so row index 9
            ' scrolls to 2, before the bad box is focused.
            For SharedLoopI = 1 To TraverseCount
                If StationTextBoxes(SharedLoopI - 1).Text = "" Then
                    _rowInputError = 1
                    MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & SharedLoopI, xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1380318059), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
                If AngleTextBoxes(SharedLoopI - 1).Text <> "" Then
                    If Not IsNumeric(AngleTextBoxes(SharedLoopI - 1).Text) Then
                        _rowInputError = 1
                        MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 30794842), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        VScrollBar1.Value = CInt(Fix((SharedLoopI - 1) / 4))
                        AngleTextBoxes(SharedLoopI - 1).Focus()
                        If Not InputPanel1.Enabled Then
                            InputPanel1.Enabled = True
                        End If
                    End If
                Else
                    _rowInputError = 1
                    MessageBox.Show("กรุณาป้อนค่ามุมราบ ลำดับที่ " & SharedLoopI, xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1416436863), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
            Next
            ' Distances are required on every row, including row 0, even though the legs below use
            ' only rows 1 onward: the distance on row i is the leg from station i-1 to station i.
            For SharedLoopI = 1 To TraverseCount
                If DistanceTextBoxes(SharedLoopI - 1).Text = "" Then
                    _rowInputError = 1
                    MessageBox.Show("กรุณาป้อนระยะทาง ลำดับที่ " & SharedLoopI, xb9d8bb5e6df032aa.ResourceStrings.GetString("", 192789061), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                ElseIf Not IsNumeric(DistanceTextBoxes(SharedLoopI - 1).Text) Then
                    _rowInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1952121052), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((SharedLoopI - 1) / 4))
                    DistanceTextBoxes(SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
            Next

            If _rowInputError <> 1 Then
                ' The texts are copied into the arrays only after every row has passed, so CDbl
                ' sees only text that IsNumeric already accepted.
                For SharedLoopI = 1 To TraverseCount
                    TraverseNames(SharedLoopI - 1) = StationTextBoxes(SharedLoopI - 1).Text
                    TraverseAngles(SharedLoopI - 1) = CDbl(AngleTextBoxes(SharedLoopI - 1).Text)
                    TraverseDistances(SharedLoopI - 1) = CDbl(DistanceTextBoxes(SharedLoopI - 1).Text)
                Next
                ' Compares every pair of rows (i-1, j) with j at least i, so each name is checked
                ' against all later names and any repeat is an error. The row focused depends on
                ' the pair. A repeat of any name other than the last station's focuses the later
                ' row. A repeat of the last station's name focuses the last row when the first
                ' station has that name too, and the earlier row otherwise. For names A, B, A, C,
                ' the pair of rows 0 and 2 focuses row 2.
                For SharedLoopI = 1 To TraverseCount - 1
                    For SharedLoopJ = SharedLoopI To TraverseCount - 1
                        If TraverseNames(SharedLoopI - 1) = TraverseNames(SharedLoopJ) Then
                            If TraverseNames(SharedLoopJ) <> TraverseNames(TraverseCount - 1) Then
                                _duplicateNameError = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 837405601), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix(SharedLoopJ / 4))
                                StationTextBoxes(SharedLoopJ).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            ElseIf TraverseNames(SharedLoopI - 1) = TraverseNames(0) Then
                                _duplicateNameError = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 684741001), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix((TraverseCount - 1) / 4))
                                StationTextBoxes(TraverseCount - 1).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            Else
                                _duplicateNameError = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 360004855), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix((SharedLoopI - 1) / 4))
                                StationTextBoxes(SharedLoopI - 1).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            End If
                        End If
                    Next
                Next

                If _duplicateNameError <> 2 Then
                    ' SurveyCalculator.DegreesMinutesToDecimal converts the two header azimuths
                    ' and each row angle. Everything after treats the results as decimal degrees,
                    ' scaling by 3600 for seconds and by PiValue / 180 for the trigonometry.
                    OpenStartAzimuthDeg = SurveyCalculator.DegreesMinutesToDecimal(OpenStartAzimuth)
                    OpenEndAzimuthDeg = SurveyCalculator.DegreesMinutesToDecimal(OpenEndAzimuth)
                    For SharedLoopI = 1 To TraverseCount
                        TraverseAnglesDec(SharedLoopI - 1) = SurveyCalculator.DegreesMinutesToDecimal(TraverseAngles(SharedLoopI - 1))
                    Next
                    AngleSum = 0
                    For SharedLoopI = 1 To TraverseCount
                        AngleSum += TraverseAnglesDec(SharedLoopI - 1)
                    Next
                    ' The predicted closing azimuth is the start azimuth plus 180 per row plus the
                    ' angle sum. Do ... Loop Until subtracts 360 once before testing, then keeps
                    ' going until the value is below 360. A start of 45 with three angles of 90,
                    ' 270 and 180 gives 45 + 540 + 540 = 1125, reduced to 765, 405 and then 45.
                    ComputedEndAzimuth = OpenStartAzimuthDeg + TraverseCount * 180 + AngleSum
                    Do
                        ComputedEndAzimuth -= 360
                    Loop Until ComputedEndAzimuth < 360
                    ' The misclosure is the given closing azimuth minus the predicted one, in
                    ' decimal degrees; it is the total that gets added across the angles below.
                    TotalAngleCorrection = OpenEndAzimuthDeg - ComputedEndAzimuth

                    If TotalAngleCorrection <> 0 Then
                        ' When the misclosure in whole seconds divides evenly by the row count,
                        ' each angle gets TotalAngleCorrection / TraverseCount without rounding.
                        ' Otherwise each angle first gets the quotient in seconds, truncated
                        ' toward zero. A misclosure of exactly 10 seconds over 3 rows starts every
                        ' row at 3 seconds, and -10 starts every row at -3.
                        If RoundToNearestWhole(TotalAngleCorrection * 3600) Mod TraverseCount = 0 Then
                            For SharedLoopI = 1 To TraverseCount
                                OpenAngleCorrections(SharedLoopI - 1) = TotalAngleCorrection / TraverseCount
                                TraverseCorrectedAngles(SharedLoopI - 1) = TraverseAnglesDec(SharedLoopI - 1) + OpenAngleCorrections(SharedLoopI - 1)
                            Next
                        Else
                            For SharedLoopI = 1 To TraverseCount
                                OpenAngleCorrections(SharedLoopI - 1) = Fix(RoundToNearestWhole(TotalAngleCorrection * 3600) / TraverseCount) / 3600
                            Next
                            ' The remainder adds one second each, with the misclosure's sign, to
                            ' the earliest rows. VB Mod keeps the dividend's sign, so -10 Mod 3 is
                            ' -1 and Abs makes that one row. Finals are 4, 3 and 3 seconds for
                            ' +10, or -4, -3 and -3 for -10.
                            For SharedLoopI = 1 To CInt(Math.Abs(RoundToNearestWhole(TotalAngleCorrection * 3600) Mod TraverseCount))
                                If TotalAngleCorrection < 0 Then
                                    OpenAngleCorrections(SharedLoopI - 1) = OpenAngleCorrections(SharedLoopI - 1) - 1 / 3600
                                Else
                                    OpenAngleCorrections(SharedLoopI - 1) = OpenAngleCorrections(SharedLoopI - 1) + 1 / 3600
                                End If
                            Next
                            For SharedLoopI = 1 To TraverseCount
                                TraverseCorrectedAngles(SharedLoopI - 1) = TraverseAnglesDec(SharedLoopI - 1) + OpenAngleCorrections(SharedLoopI - 1)
                            Next
                        End If
                    Else
                        ' With no misclosure, the corrections are zero and the corrected angles
                        ' equal the converted ones.
                        For SharedLoopI = 1 To TraverseCount
                            OpenAngleCorrections(SharedLoopI - 1) = 0
                            TraverseCorrectedAngles(SharedLoopI - 1) = TraverseAnglesDec(SharedLoopI - 1) + OpenAngleCorrections(SharedLoopI - 1)
                        Next
                    End If

                    ' Row 0's azimuth comes from the start azimuth; each later row adds its
                    ' corrected angle and 180 to the previous azimuth. A start of 45 with a
                    ' corrected angle of 90 gives 315.
                    TraverseAzimuths(0) = OpenStartAzimuthDeg + TraverseCorrectedAngles(0) + 180
                    For SharedLoopI = 1 To TraverseCount - 1
                        TraverseAzimuths(SharedLoopI) = TraverseAzimuths(SharedLoopI - 1) + TraverseCorrectedAngles(SharedLoopI) + 180
                    Next
                    ' Azimuths of 360 or more are reduced in steps of 360 until they fall below
                    ' 360; values already under 360, including any negative ones, are left as they
                    ' are.
                    For SharedLoopI = 1 To TraverseCount
                        If TraverseAzimuths(SharedLoopI - 1) - 360 >= 0 Then
                            Do
                                TraverseAzimuths(SharedLoopI - 1) = TraverseAzimuths(SharedLoopI - 1) - 360
                            Loop Until TraverseAzimuths(SharedLoopI - 1) - 360 < 0
                        End If
                    Next

                    ' TotalDistance sums the measured distances of rows 1 onward. It is not
                    ' scaled, and it is used both for the distance-proportional correction and for
                    ' the accuracy ratio.
                    TotalDistance = 0
                    For SharedLoopI = 1 To TraverseCount - 1
                        TotalDistance += TraverseDistances(SharedLoopI)
                    Next
                    ' When AdjustmentMode matches this resource string, measured distances are
                    ' scaled by 6358211.105 / (6358211.105 + MeanHeight) times K. With MeanHeight
                    ' 0 and K 1 the factor is 1, and a positive MeanHeight makes it smaller. Any
                    ' other mode keeps the distances as measured.
                    If SurveyCalculator.AdjustmentMode = xb9d8bb5e6df032aa.ResourceStrings.GetString("", 522170769) Then
                        HeightFactor = 6358211.105 / (6358211.105 + MeanHeight)
                        CombinedScaleFactor = HeightFactor * ScaleFactorK
                    Else
                        CombinedScaleFactor = 1
                    End If
                    For SharedLoopI = 1 To TraverseCount - 1
                        TraverseGridDistances(SharedLoopI) = TraverseDistances(SharedLoopI) * CombinedScaleFactor
                    Next
                    ' Leg i runs from row i-1 to row i and uses row i-1's azimuth. A grid distance
                    ' of 100 at azimuth 90 gives a northing difference near 0 and an easting
                    ' difference of 100.
                    For SharedLoopI = 1 To TraverseCount - 1
                        TraverseDeltaN(SharedLoopI) = TraverseGridDistances(SharedLoopI) * Math.Cos(TraverseAzimuths(SharedLoopI - 1) * PiValue / 180)
                        TraverseDeltaE(SharedLoopI) = TraverseGridDistances(SharedLoopI) * Math.Sin(TraverseAzimuths(SharedLoopI - 1) * PiValue / 180)
                    Next

                    PlusDeltaN = 0
                    MinusDeltaN = 0
                    PlusDeltaE = 0
                    MinusDeltaE = 0
                    AbsPlusDeltaN = 0
                    AbsMinusDeltaN = 0
                    AbsPlusDeltaE = 0
                    AbsMinusDeltaE = 0
                    ' Differences are split by sign, with zero counted as positive. The signed
                    ' sums add up to the computed totals, and the absolute sums feed the second
                    ' adjustment method.
                    For SharedLoopI = 1 To TraverseCount - 1
                        If TraverseDeltaN(SharedLoopI) < 0 Then
                            MinusDeltaN += TraverseDeltaN(SharedLoopI)
                            AbsMinusDeltaN += Math.Abs(TraverseDeltaN(SharedLoopI))
                        Else
                            PlusDeltaN += TraverseDeltaN(SharedLoopI)
                            AbsPlusDeltaN += Math.Abs(TraverseDeltaN(SharedLoopI))
                        End If
                        If TraverseDeltaE(SharedLoopI) < 0 Then
                            MinusDeltaE += TraverseDeltaE(SharedLoopI)
                            AbsMinusDeltaE += Math.Abs(TraverseDeltaE(SharedLoopI))
                        Else
                            PlusDeltaE += TraverseDeltaE(SharedLoopI)
                            AbsPlusDeltaE += Math.Abs(TraverseDeltaE(SharedLoopI))
                        End If
                    Next
                    SumDeltaN = PlusDeltaN + MinusDeltaN
                    SumDeltaE = PlusDeltaE + MinusDeltaE
                    ' The coordinate misclosure is the given span between the two known stations
                    ' minus the span the legs produce.
                    SpanN = OpenEndN - OpenStartN
                    SpanE = OpenEndE - OpenStartE
                    TotalCorrectionN = SpanN - SumDeltaN
                    TotalCorrectionE = SpanE - SumDeltaE

                    ' With this AdjustmentMode, each leg's correction is its share of
                    ' TotalDistance; otherwise it is its share of the summed absolute differences
                    ' on that axis. Either way the corrections add up to the full misclosure: 0.03
                    ' spread over legs of 100 and 200 gives 0.01 and 0.02.
                    If SurveyCalculator.AdjustmentMode = xb9d8bb5e6df032aa.ResourceStrings.GetString("", 796164497) Then
                        For SharedLoopI = 1 To TraverseCount - 1
                            DeltaNCorrections(SharedLoopI) = TraverseDistances(SharedLoopI) * TotalCorrectionN / TotalDistance
                            DeltaECorrections(SharedLoopI) = TraverseDistances(SharedLoopI) * TotalCorrectionE / TotalDistance
                        Next
                        For SharedLoopI = 1 To TraverseCount - 1
                            AdjustedDeltaN(SharedLoopI) = TraverseDeltaN(SharedLoopI) + DeltaNCorrections(SharedLoopI)
                            AdjustedDeltaE(SharedLoopI) = TraverseDeltaE(SharedLoopI) + DeltaECorrections(SharedLoopI)
                        Next
                    Else
                        For SharedLoopI = 1 To TraverseCount - 1
                            DeltaNCorrections(SharedLoopI) = Math.Abs(TraverseDeltaN(SharedLoopI)) * TotalCorrectionN / (AbsMinusDeltaN + AbsPlusDeltaN)
                            DeltaECorrections(SharedLoopI) = Math.Abs(TraverseDeltaE(SharedLoopI)) * TotalCorrectionE / (AbsMinusDeltaE + AbsPlusDeltaE)
                        Next
                        For SharedLoopI = 1 To TraverseCount - 1
                            AdjustedDeltaN(SharedLoopI) = TraverseDeltaN(SharedLoopI) + DeltaNCorrections(SharedLoopI)
                            AdjustedDeltaE(SharedLoopI) = TraverseDeltaE(SharedLoopI) + DeltaECorrections(SharedLoopI)
                        Next
                    End If

                    ' Coordinates accumulate from the start station. Because the corrections add
                    ' up to the misclosure, the last row lands on the given closing coordinates up
                    ' to rounding.
                    TraverseNorth(0) = OpenStartN
                    TraverseEast(0) = OpenStartE
                    For SharedLoopI = 1 To TraverseCount - 1
                        TraverseNorth(SharedLoopI) = TraverseNorth(SharedLoopI - 1) + AdjustedDeltaN(SharedLoopI)
                        TraverseEast(SharedLoopI) = TraverseEast(SharedLoopI - 1) + AdjustedDeltaE(SharedLoopI)
                    Next

                    ' The accuracy report runs only when the last station name equals the closing
                    ' station name in DataName3. Otherwise the computed arrays stay filled, but
                    ' TraverseKind and the menu check are not updated, and the user is asked for a
                    ' new closing name.
                    If StationTextBoxes(TraverseCount - 1).Text = DataName3.Text Then
                        ' The angle tolerance is 45 seconds times the square root of the row
                        ' count, so 4 rows allow 90 seconds. AccuracyRatio is TotalDistance
                        ' divided by the linear misclosure after TruncateToTenMillionths, cut to a
                        ' whole number: 600 over 0.1 gives 6000.
                        AngleToleranceSec = 45 * Math.Sqrt(TraverseCount)
                        AngleCorrectionSec = RoundToNearestWhole(TotalAngleCorrection * 3600)
                        AccuracyRatio = Fix(TotalDistance / TruncateToTenMillionths(Math.Sqrt(TotalCorrectionN ^ 2 + TotalCorrectionE ^ 2)))
                        ' The first message passes only when the ratio is at least 3000 and the
                        ' rounded angular misclosure is within tolerance. The second fires on an
                        ' angle failure and also shows the signed excess beyond tolerance. The
                        ' third covers an angle within tolerance but a ratio below 3000. All three
                        ' show the angular error as the negated correction.
                        If AccuracyRatio >= 3000 And Math.Abs(AngleCorrectionSec) <= AngleToleranceSec Then
                            MessageBox.Show("ACCURACY = 1: " & AccuracyRatio &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * TotalAngleCorrection) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(AngleToleranceSec / 3600) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง  " & vbCrLf &
                                Format(SumDeltaN, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ " & vbCrLf &
                                Format(SumDeltaE, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ " & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(TotalCorrectionN ^ 2 + TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                                "ผ่านเกณฑ์", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        ElseIf Math.Abs(AngleCorrectionSec) > AngleToleranceSec Then
                            MessageBox.Show("ACCURACY = 1: " & AccuracyRatio &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * TotalAngleCorrection) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(AngleToleranceSec / 3600) &
                                vbCrLf & "เกินเกณฑ์" & vbCrLf &
                                SurveyCalculator.FormatDmsString(Math.Sign(-1 * TotalAngleCorrection) * (Math.Abs(-1 * TotalAngleCorrection) - AngleToleranceSec / 3600)) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf &
                                Format(SumDeltaN, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf &
                                Format(SumDeltaE, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(TotalCorrectionN ^ 2 + TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Else
                            MessageBox.Show("ACCURACY = 1: " & AccuracyRatio &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * TotalAngleCorrection) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(AngleToleranceSec / 3600) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf &
                                Format(SumDeltaN, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf &
                                Format(SumDeltaE, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(TotalCorrectionN ^ 2 + TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        End If
                        ' These lines run after any of the three messages, so the results are
                        ' recorded with TraverseKind 2 and the main form's open traverse menu item
                        ' is checked even when the accuracy check fails.
                        TraverseKind = 2
                        SurveyCalculator.ClearFlag = 0
                        My.Forms.MainForm.OpenTraverseJobMenuItem.Checked = True
                    Else
                        MessageBox.Show("กรุณาป้อนชื่อหมุดเข้าบรรจบใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1517816811), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        StationTextBoxes(TraverseCount - 1).Focus()
                    End If
                End If
            End If
        End If
    End Sub
End Class
