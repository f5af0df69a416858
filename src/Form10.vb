Imports Microsoft.VisualBasic
Partial Public Class OpenTraverseForm
    Inherits System.Windows.Forms.Form

    Private Sub OnCalculateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncompute.Click
        Beep()
        SelectedIndex = 0
        BLK3 = 0
        PointCount = 0
        Do
            SelectedIndex = SelectedIndex + 1
            If SelectedIndex = 61 And TB11(59).Text <> "" Then Exit Do
        Loop While TB11(SelectedIndex - 1).Text <> ""
        Do
            BLK3 = BLK3 + 1
            If BLK3 = 61 And AngleTextBoxes(59).Text <> "" Then Exit Do
        Loop While AngleTextBoxes(BLK3 - 1).Text <> ""
        Do
            PointCount = PointCount + 1
            If PointCount = 61 And DistanceTextBoxes(59).Text <> "" Then Exit Do
        Loop While DistanceTextBoxes(PointCount - 1).Text <> ""

        If SelectedIndex < BLK3 Then
            If BLK3 >= PointCount Then
                IntSlotG = BLK3 - 1
            Else
                IntSlotG = PointCount - 1
            End If
        ElseIf SelectedIndex < PointCount Then
            IntSlotG = PointCount - 1
        Else
            IntSlotG = SelectedIndex - 1
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If
        If IntSlotG <= 2 Then
            MessageBox.Show("กรุณาป้อนค่าตั้งแต่ 3 หมุดขึ้นไป", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1163491753), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        _savedStateB = 0
        _savedStateA = 0
        _savedStateC = 0
        TextKeyB = DataK.Text
        TextKeyA = DataHAv.Text
        NameC = DataName1.Text
        NameB = DataName2.Text
        NameD = DataName3.Text
        NameA = DataName4.Text
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If

        If DataName1.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1581175435), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName1.Focus()
        End If
        If DataName2.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 844715634), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName2.Focus()
        End If
        If DataName3.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดแรกเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 2057998221), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName3.Focus()
        End If
        If DataName4.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 531442984), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName4.Focus()
        End If
        If ElevNOut.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 622686804), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ElevNOut.Focus()
        ElseIf Not IsNumeric(ElevNOut.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1124278534), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ElevNOut.Focus()
        End If
        If DataNOut.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศเหนือของหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1700085687), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNOut.Focus()
        ElseIf Not IsNumeric(DataNOut.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1429134379), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNOut.Focus()
        End If
        If DataEOut.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศตะวันออกของหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1208137392), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEOut.Focus()
        ElseIf Not IsNumeric(DataEOut.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1769615596), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEOut.Focus()
        End If
        If ElevNIn.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1947478524), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ElevNIn.Focus()
        ElseIf Not IsNumeric(ElevNIn.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 951459086), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ElevNIn.Focus()
        End If
        If DataK.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่า K", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 977502125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataK.Focus()
        ElseIf Not IsNumeric(DataK.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 142564321), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataK.Focus()
        End If
        If DataHAv.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1149416279), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataHAv.Focus()
        ElseIf Not IsNumeric(DataHAv.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1762085686), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataHAv.Focus()
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If
        If DataNIn.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศเหนือของหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1419452829), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNIn.Focus()
        ElseIf Not IsNumeric(DataNIn.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1490639320), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataNIn.Focus()
        End If
        If DataEIn.Text = "" Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดทิศตะวันออกของหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1345930730), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEIn.Focus()
        ElseIf Not IsNumeric(DataEIn.Text) Then
            _savedStateB = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 23395075), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataEIn.Focus()
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.ExpectedCode Then
            Me.Visible = False
        End If

        If _savedStateB <> 1 Then
            ScalarX = CDbl(ElevNOut.Text)
            ScalarAb = CDbl(ElevNIn.Text)
            ScalarE = CDbl(DataK.Text)
            ScalarI = CDbl(DataHAv.Text)
            ScalarAa = CDbl(DataNOut.Text)
            ScalarZ = CDbl(DataEOut.Text)
            ScalarY = CDbl(DataNIn.Text)
            ScalarAc = CDbl(DataEIn.Text)

            ReDim LabelArray(IntSlotG)
            ReDim SeriesN(IntSlotG)
            ReDim SeriesE(IntSlotG)
            ReDim SeriesO(IntSlotG)
            ReDim SeriesP(IntSlotG)
            ReDim SeriesC(IntSlotG)
            ReDim SeriesB(IntSlotG)
            ReDim SeriesD(IntSlotG)
            ReDim SeriesF(IntSlotG)
            ReDim SeriesG(IntSlotG)
            ReDim SeriesH(IntSlotG)
            ReDim SeriesI(IntSlotG)
            ReDim SeriesM(IntSlotG)
            ReDim SeriesJ(IntSlotG)
            ReDim SeriesK(IntSlotG)
            ReDim SeriesL(IntSlotG)

            For IntSlotF = 1 To IntSlotG
                If TB11(IntSlotF - 1).Text = "" Then
                    _savedStateC = 1
                    MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & IntSlotF, xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1380318059), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
                If AngleTextBoxes(IntSlotF - 1).Text <> "" Then
                    If Not IsNumeric(AngleTextBoxes(IntSlotF - 1).Text) Then
                        _savedStateC = 1
                        MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 30794842), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        VScrollBar1.Value = CInt(Fix((IntSlotF - 1) / 4))
                        AngleTextBoxes(IntSlotF - 1).Focus()
                        If Not InputPanel1.Enabled Then
                            InputPanel1.Enabled = True
                        End If
                    End If
                Else
                    _savedStateC = 1
                    MessageBox.Show("กรุณาป้อนค่ามุมราบ ลำดับที่ " & IntSlotF, xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1416436863), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If
            Next
            For IntSlotF = 1 To IntSlotG
                If DistanceTextBoxes(IntSlotF - 1).Text = "" Then
                    _savedStateC = 1
                    MessageBox.Show("กรุณาป้อนระยะทาง ลำดับที่ " & IntSlotF, xb9d8bb5e6df032aa.ResourceStrings.GetText("", 192789061), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                ElseIf Not IsNumeric(DistanceTextBoxes(IntSlotF - 1).Text) Then
                    _savedStateC = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1952121052), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((IntSlotF - 1) / 4))
                    DistanceTextBoxes(IntSlotF - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
            Next

            If _savedStateC <> 1 Then
                For IntSlotF = 1 To IntSlotG
                    LabelArray(IntSlotF - 1) = TB11(IntSlotF - 1).Text
                    SeriesN(IntSlotF - 1) = CDbl(AngleTextBoxes(IntSlotF - 1).Text)
                    SeriesE(IntSlotF - 1) = CDbl(DistanceTextBoxes(IntSlotF - 1).Text)
                Next
                For IntSlotF = 1 To IntSlotG - 1
                    For IntSlotE = IntSlotF To IntSlotG - 1
                        If LabelArray(IntSlotF - 1) = LabelArray(IntSlotE) Then
                            If LabelArray(IntSlotE) <> LabelArray(IntSlotG - 1) Then
                                _savedStateA = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 837405601), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix(IntSlotE / 4))
                                TB11(IntSlotE).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            ElseIf LabelArray(IntSlotF - 1) = LabelArray(0) Then
                                _savedStateA = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 684741001), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix((IntSlotG - 1) / 4))
                                TB11(IntSlotG - 1).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            Else
                                _savedStateA = 2
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อหมุดใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 360004855), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                VScrollBar1.Value = CInt(Fix((IntSlotF - 1) / 4))
                                TB11(IntSlotF - 1).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            End If
                        End If
                    Next
                Next

                If _savedStateA <> 2 Then
                    ScalarW = SurveyCalculator.DegreesMinutesToDecimal(ScalarX)
                    ScalarAi = SurveyCalculator.DegreesMinutesToDecimal(ScalarAb)
                    For IntSlotF = 1 To IntSlotG
                        SeriesO(IntSlotF - 1) = SurveyCalculator.DegreesMinutesToDecimal(SeriesN(IntSlotF - 1))
                    Next
                    ScalarD = 0
                    For IntSlotF = 1 To IntSlotG
                        ScalarD += SeriesO(IntSlotF - 1)
                    Next
                    ScalarV = ScalarW + IntSlotG * 180 + ScalarD
                    Do
                        ScalarV -= 360
                    Loop Until ScalarV < 360
                    ScalarAh = ScalarAi - ScalarV

                    If ScalarAh <> 0 Then
                        If RoundToNearestWhole(ScalarAh * 3600) Mod IntSlotG = 0 Then
                            For IntSlotF = 1 To IntSlotG
                                SeriesP(IntSlotF - 1) = ScalarAh / IntSlotG
                                SeriesC(IntSlotF - 1) = SeriesO(IntSlotF - 1) + SeriesP(IntSlotF - 1)
                            Next
                        Else
                            For IntSlotF = 1 To IntSlotG
                                SeriesP(IntSlotF - 1) = Fix(RoundToNearestWhole(ScalarAh * 3600) / IntSlotG) / 3600
                            Next
                            For IntSlotF = 1 To CInt(Math.Abs(RoundToNearestWhole(ScalarAh * 3600) Mod IntSlotG))
                                If ScalarAh < 0 Then
                                    SeriesP(IntSlotF - 1) = SeriesP(IntSlotF - 1) - 1 / 3600
                                Else
                                    SeriesP(IntSlotF - 1) = SeriesP(IntSlotF - 1) + 1 / 3600
                                End If
                            Next
                            For IntSlotF = 1 To IntSlotG
                                SeriesC(IntSlotF - 1) = SeriesO(IntSlotF - 1) + SeriesP(IntSlotF - 1)
                            Next
                        End If
                    Else
                        For IntSlotF = 1 To IntSlotG
                            SeriesP(IntSlotF - 1) = 0
                            SeriesC(IntSlotF - 1) = SeriesO(IntSlotF - 1) + SeriesP(IntSlotF - 1)
                        Next
                    End If

                    SeriesB(0) = ScalarW + SeriesC(0) + 180
                    For IntSlotF = 1 To IntSlotG - 1
                        SeriesB(IntSlotF) = SeriesB(IntSlotF - 1) + SeriesC(IntSlotF) + 180
                    Next
                    For IntSlotF = 1 To IntSlotG
                        If SeriesB(IntSlotF - 1) - 360 >= 0 Then
                            Do
                                SeriesB(IntSlotF - 1) = SeriesB(IntSlotF - 1) - 360
                            Loop Until SeriesB(IntSlotF - 1) - 360 < 0
                        End If
                    Next

                    ScalarS = 0
                    For IntSlotF = 1 To IntSlotG - 1
                        ScalarS += SeriesE(IntSlotF)
                    Next
                    If SurveyCalculator.AdjustmentMode = xb9d8bb5e6df032aa.ResourceStrings.GetText("", 522170769) Then
                        ScalarA = 6358211.105 / (6358211.105 + ScalarI)
                        UnitValue = ScalarA * ScalarE
                    Else
                        UnitValue = 1
                    End If
                    For IntSlotF = 1 To IntSlotG - 1
                        SeriesD(IntSlotF) = SeriesE(IntSlotF) * UnitValue
                    Next
                    For IntSlotF = 1 To IntSlotG - 1
                        SeriesF(IntSlotF) = SeriesD(IntSlotF) * Math.Cos(SeriesB(IntSlotF - 1) * 3.14159265358979 / 180)
                        SeriesG(IntSlotF) = SeriesD(IntSlotF) * Math.Sin(SeriesB(IntSlotF - 1) * 3.14159265358979 / 180)
                    Next

                    ScalarJ = 0
                    ScalarO = 0
                    ScalarN = 0
                    ScalarQ = 0
                    ScalarAm = 0
                    ScalarAl = 0
                    ScalarAo = 0
                    ScalarAn = 0
                    For IntSlotF = 1 To IntSlotG - 1
                        If SeriesF(IntSlotF) < 0 Then
                            ScalarO += SeriesF(IntSlotF)
                            ScalarAl += Math.Abs(SeriesF(IntSlotF))
                        Else
                            ScalarJ += SeriesF(IntSlotF)
                            ScalarAm += Math.Abs(SeriesF(IntSlotF))
                        End If
                        If SeriesG(IntSlotF) < 0 Then
                            ScalarQ += SeriesG(IntSlotF)
                            ScalarAn += Math.Abs(SeriesG(IntSlotF))
                        Else
                            ScalarN += SeriesG(IntSlotF)
                            ScalarAo += Math.Abs(SeriesG(IntSlotF))
                        End If
                    Next
                    ScalarP = ScalarJ + ScalarO
                    ScalarT = ScalarN + ScalarQ
                    ScalarAk = ScalarY - ScalarAa
                    ScalarAj = ScalarAc - ScalarZ
                    ScalarR = ScalarAk - ScalarP
                    ScalarM = ScalarAj - ScalarT

                    If SurveyCalculator.AdjustmentMode = xb9d8bb5e6df032aa.ResourceStrings.GetText("", 796164497) Then
                        For IntSlotF = 1 To IntSlotG - 1
                            SeriesH(IntSlotF) = SeriesE(IntSlotF) * ScalarR / ScalarS
                            SeriesI(IntSlotF) = SeriesE(IntSlotF) * ScalarM / ScalarS
                        Next
                        For IntSlotF = 1 To IntSlotG - 1
                            SeriesM(IntSlotF) = SeriesF(IntSlotF) + SeriesH(IntSlotF)
                            SeriesJ(IntSlotF) = SeriesG(IntSlotF) + SeriesI(IntSlotF)
                        Next
                    Else
                        For IntSlotF = 1 To IntSlotG - 1
                            SeriesH(IntSlotF) = Math.Abs(SeriesF(IntSlotF)) * ScalarR / (ScalarAl + ScalarAm)
                            SeriesI(IntSlotF) = Math.Abs(SeriesG(IntSlotF)) * ScalarM / (ScalarAn + ScalarAo)
                        Next
                        For IntSlotF = 1 To IntSlotG - 1
                            SeriesM(IntSlotF) = SeriesF(IntSlotF) + SeriesH(IntSlotF)
                            SeriesJ(IntSlotF) = SeriesG(IntSlotF) + SeriesI(IntSlotF)
                        Next
                    End If

                    SeriesK(0) = ScalarAa
                    SeriesL(0) = ScalarZ
                    For IntSlotF = 1 To IntSlotG - 1
                        SeriesK(IntSlotF) = SeriesK(IntSlotF - 1) + SeriesM(IntSlotF)
                        SeriesL(IntSlotF) = SeriesL(IntSlotF - 1) + SeriesJ(IntSlotF)
                    Next

                    If TB11(IntSlotG - 1).Text = DataName3.Text Then
                        ScalarK = 45 * Math.Sqrt(IntSlotG)
                        ScalarL = RoundToNearestWhole(ScalarAh * 3600)
                        ScalarU = Fix(ScalarS / TruncateToTenMillionths(Math.Sqrt(ScalarR ^ 2 + ScalarM ^ 2)))
                        If ScalarU >= 3000 And Math.Abs(ScalarL) <= ScalarK Then
                            MessageBox.Show("ACCURACY = 1: " & ScalarU &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * ScalarAh) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(ScalarK / 3600) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง  " & vbCrLf &
                                Format(ScalarP, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ " & vbCrLf &
                                Format(ScalarT, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ " & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(ScalarR ^ 2 + ScalarM ^ 2)), SurveyCalculator.DisplayText),
                                "ผ่านเกณฑ์", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        ElseIf Math.Abs(ScalarL) > ScalarK Then
                            MessageBox.Show("ACCURACY = 1: " & ScalarU &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * ScalarAh) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(ScalarK / 3600) &
                                vbCrLf & "เกินเกณฑ์" & vbCrLf &
                                SurveyCalculator.FormatDmsString(Math.Sign(-1 * ScalarAh) * (Math.Abs(-1 * ScalarAh) - ScalarK / 3600)) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf &
                                Format(ScalarP, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf &
                                Format(ScalarT, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(ScalarR ^ 2 + ScalarM ^ 2)), SurveyCalculator.DisplayText),
                                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Else
                            MessageBox.Show("ACCURACY = 1: " & ScalarU &
                                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf &
                                SurveyCalculator.FormatDmsString(-1 * ScalarAh) &
                                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf &
                                SurveyCalculator.FormatDmsString(ScalarK / 3600) &
                                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf &
                                Format(ScalarP, SurveyCalculator.DisplayText) &
                                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf &
                                Format(ScalarT, SurveyCalculator.DisplayText) &
                                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf &
                                Format(TruncateToTenMillionths(Math.Sqrt(ScalarR ^ 2 + ScalarM ^ 2)), SurveyCalculator.DisplayText),
                                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        End If
                        IntSlotP = 2
                        SurveyCalculator.ClearFlag = 0
                        My.Forms.MainForm.ResultOption.Checked = True
                    Else
                        MessageBox.Show("กรุณาป้อนชื่อหมุดเข้าบรรจบใหม่", xb9d8bb5e6df032aa.ResourceStrings.GetText("", 1517816811), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        TB11(IntSlotG - 1).Focus()
                    End If
                End If
            End If
        End If
    End Sub
End Class
