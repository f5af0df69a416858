Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub HandleActionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim index As Integer

        ButtonBack.Enabled = False

        ' เปลี่ยนหมายเลขแปลงแยก
        If SurveyCalculator.CurrentCommand = "changenoplang" Then
            If IsNumeric(TextBoxParcelNo.Text) Then
                SurveyCalculator.SeparateNumbers(SurveyCalculator.SelectedSeparate) = CInt(TextBoxParcelNo.Text)
                Me.Refresh()
                Label23.Text = "เลือกแปลงแยกต่อไป"
                Label3.Text = ""
                PictureBoxMap.Visible = True
                SurveyCalculator.DrawMode = 2
                PanelInput.Visible = False
                TextBoxParcelNo.Text = ""
                TextBoxSheet.Text = ""
                TextBoxExtra.Visible = False
                LabelExtra.Visible = False
                LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                LabelSheet.Font = SurveyCalculator.TahomaRegularFont
                SurveyCalculator.ParcelNumberChanged = 1
            ElseIf TextBoxParcelNo.Text = "" Then
                MessageBox.Show("กรุณาป้อนหมายเลขแปลงแยก", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            End If
        End If

        ' รหัสปลดล็อกโปรแกรม
        If SurveyCalculator.CurrentCommand = "" Then
            If TextBoxPassword.Text = SurveyCalculator.LicenseCode Then
                SurveyCalculator.EnteredLicenseCode = TextBoxPassword.Text
                RegisterProgram()
                SurveyCalculator.CurrentCommand = ""
                PanelInput.Visible = False
                TextBoxPassword.Text = ""
                TextBoxPassword.Visible = False
                LabelPassword.Visible = False
                LabelPasswordHint.Visible = False
                ButtonCancel.Text = "ยกเลิก"
                TextBoxPassword.SendToBack()
                Label23.Text = ""
                Label3.Text = ""
                fileMenu.Enabled = True
                editMenu.Enabled = True
                viewMenu.Enabled = True
                toolsMenu.Enabled = True
                calculateMenu.Enabled = True
                printMenu.Enabled = True
                MessageBox.Show("", "", _
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk, _
                    MessageBoxDefaultButton.Button1)
                Dispose()
            ElseIf SurveyCalculator.DefaultPenState < 5 Then
                MessageBox.Show("", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxPassword.Focus()
                TextBoxPassword.Text = ""
                SurveyCalculator.DefaultPenState = CShort(SurveyCalculator.DefaultPenState + 1)
            Else
                Dispose()
            End If
        End If

        ' เริ่มงานใหม่
        If SurveyCalculator.FileCommand = "" Then
            If TextBoxParcelNo.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อไฟล์ใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            Else
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.CurrentFileName = "\My Documents\" & TextBoxParcelNo.Text & ""
                Else
                    SurveyCalculator.CurrentFileName = "\My Documents\" & TextBoxParcelNo.Text & ""
                End If
                parcelMenu.Checked = False
                separateMenu.Checked = False
                remainMenu.Checked = False
                SurveyCalculator.ViewScale = 1
                RoundingModule.StepX = 1
                RoundingModule.StepY = 1
                SurveyCalculator.IsModified = 0
                SurveyCalculator.SelectionActive = False
                SurveyCalculator.PanOffsetX = 0
                SurveyCalculator.PanOffsetY = 0
                SurveyCalculator.PanStartX = 0
                SurveyCalculator.PanStartY = 0
                SurveyCalculator.CurrentCommand = ""
                SurveyCalculator.ToolMode = 1
                SurveyCalculator.InterCount = 1
                SurveyCalculator.Re90Count = 1
                SurveyCalculator.ZoomFactor = 1.0
                SurveyCalculator.GridVisible = False
                SurveyCalculator.AngDistCount = 1
                SurveyCalculator.AzDistCount = 1
                SurveyCalculator.DistDistCount = 1
                SurveyCalculator.OnePointCount = 1
                SurveyCalculator.TwoPointCount = 1
                SurveyCalculator.LineCount = 1
                SurveyCalculator.PolygonIndex = 1
                SurveyCalculator.MarkerCount = 1
                SurveyCalculator.IsDrawing = False
                SurveyCalculator.PenWidth = 1
                SurveyCalculator.PenStyle = 1
                SurveyCalculator.FontScale = 1
                SurveyCalculator.LabelMode = 1
                SurveyCalculator.DistanceMode = 1
                SurveyCalculator.AreaMode = 1
                PanelPenColor.BackColor = Color.Orange
                SurveyCalculator.SeparatePointCounts = New Integer(60) {}
                SurveyCalculator.SeparatePointE = New Double(60, 60) {}
                SurveyCalculator.SeparatePointN = New Double(60, 60) {}
                SurveyCalculator.SeparateLabelE = New Double(60) {}
                SurveyCalculator.SeparateLabelN = New Double(60) {}
                SurveyCalculator.SeparateNumbers = New Integer(60) {}
                SurveyCalculator.SeparateFlags = New Integer(60) {}
                SurveyCalculator.RemainPointE = New Double(60, 60) {}
                SurveyCalculator.RemainPointN = New Double(60, 60) {}
                SurveyCalculator.RemainLabelE = New Double(60) {}
                SurveyCalculator.RemainLabelN = New Double(60) {}
                SurveyCalculator.RemainPointCounts = New Integer(60) {}
                SurveyCalculator.BoundaryPointE = New Double(60, 60) {}
                SurveyCalculator.BoundaryPointN = New Double(60, 60) {}
                SurveyCalculator.BoundaryLabelE = New Double(60) {}
                SurveyCalculator.BoundaryLabelN = New Double(60) {}
                SurveyCalculator.SeparateIndex = 1
                SurveyCalculator.SeparateStart = 1
                SurveyCalculator.RemainIndex = 1
                SurveyCalculator.RemainFlags = New Integer(60) {}
                SurveyCalculator.PointFlags = New Integer(60) {}
                SurveyCalculator.LineFlags = New Integer(60) {}
                For index = 0 To 59
                    SurveyCalculator.RemainFlags(index) = 1
                Next
                For index = 0 To 59
                    SurveyCalculator.PointFlags(index) = 1
                Next
                For index = 0 To 59
                    SurveyCalculator.LineFlags(index) = 1
                Next
                SurveyCalculator.CenterStringFormat.Alignment = StringAlignment.Center
                SurveyCalculator.CenterStringFormat.LineAlignment = StringAlignment.Center
                SurveyCalculator.CenterStringFormat.FormatFlags = StringFormatFlags.NoClip
                SurveyCalculator.LeftStringFormat.LineAlignment = StringAlignment.Center
                SurveyCalculator.LeftStringFormat.Alignment = StringAlignment.Center
                SurveyCalculator.LeftStringFormat.FormatFlags = StringFormatFlags.NoClip
                ButtonBack.Enabled = False
                gridMenu.Checked = False
                snapMenu.Checked = False
                showPointsMenu.Checked = False
                showNamesMenu.Checked = False
                showDistancesMenu.Checked = False
                showAreasMenu.Checked = False
                For RoundingModule.IntSlotF = 0 To 59
                    SurveyCalculator.RowWidth(RoundingModule.IntSlotF) = 10
                    SurveyCalculator.RowHeight(RoundingModule.IntSlotF) = 10
                Next
                For RoundingModule.IntSlotF = 0 To 59
                    For RoundingModule.IntSlotE = 0 To 59
                        SurveyCalculator.GridUpper(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 11
                        SurveyCalculator.GridLower(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 9
                        SurveyCalculator.GridWidth(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 10
                        SurveyCalculator.GridHeight(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 10
                    Next
                Next
                SurveyCalculator.ExtentMinE = -9999.999
                SurveyCalculator.ExtentMinN = -9999.999
                SurveyCalculator.ExtentMaxE = -9999.999
                SurveyCalculator.ExtentMaxN = -9999.999
                SurveyCalculator.ExtentMidE = -9999.999
                SurveyCalculator.ExtentMidN = -9999.999
                PanelInput.Visible = False
                ButtonCancel.Visible = True
                LabelSheet.Visible = True
                TextBoxSheet.Visible = False
                TextBoxSheet.Text = ""
                LabelTitle.Text = ""
                LabelParcelNo.Text = ""
                LabelSheet.Text = ""
                TextBoxParcelNo.Text = ""
                LabelExtra.Visible = False
                LabelExtra.Text = ""
                TextBoxExtra.Visible = False
                ButtonAccept.Visible = False
                ButtonOK.Visible = True
                ButtonOption.Visible = False
                ResetGrid()
                saveMenu.Enabled = True
                SurveyCalculator.FileCommand = ""
                Me.Refresh()
                Label23.Text = "เริ่มงานใหม่ "
                Label3.Text = SurveyCalculator.CurrentFileName
            End If
        End If

        ' แปลงแยก
        If SurveyCalculator.CurrentCommand = "seperate" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) And IsNumeric(TextBoxExtra.Text) Or _
                IsNumeric(TextBoxExtra.Text) And TextBoxParcelNo.Text = "" And TextBoxSheet.Text = "" Then
                SurveyCalculator.SeparateNumbers(SurveyCalculator.SeparateIndex) = CInt(TextBoxExtra.Text)
                If TextBoxParcelNo.Text = "" Then
                    SurveyCalculator.SeparateParcelNos(SurveyCalculator.SeparateIndex) = 0
                Else
                    SurveyCalculator.SeparateParcelNos(SurveyCalculator.SeparateIndex) = CLng(TextBoxParcelNo.Text)
                End If
                If TextBoxSheet.Text = "" Then
                    SurveyCalculator.SeparateSheetNos(SurveyCalculator.SeparateIndex) = 0
                Else
                    SurveyCalculator.SeparateSheetNos(SurveyCalculator.SeparateIndex) = CLng(TextBoxSheet.Text)
                End If
                If SurveyCalculator.SeparateParcelNos(SurveyCalculator.SeparateIndex) = 0 And _
                    SurveyCalculator.SeparateSheetNos(SurveyCalculator.SeparateIndex) = 0 Then
                    Label23.Text = "แปลงที่ " & SurveyCalculator.SeparateNumbers(SurveyCalculator.SeparateIndex)
                Else
                    Label23.Text = "แปลงที่ " & SurveyCalculator.SeparateNumbers(SurveyCalculator.SeparateIndex) & _
                        " เลขที่ดิน " & SurveyCalculator.SeparateParcelNos(SurveyCalculator.SeparateIndex) & _
                        " หน้าสำรวจ  " & SurveyCalculator.SeparateSheetNos(SurveyCalculator.SeparateIndex)
                End If
                Label3.Text = "เนื้อที่ = " & SurveyCalculator.FormatLandArea(SurveyCalculator.SeparateAreas(SurveyCalculator.SeparateIndex))
                SurveyCalculator.SeparateClosed = 1
                SurveyCalculator.SeparateNumbers(SurveyCalculator.SeparateIndex + 1) = SurveyCalculator.SeparateNumbers(SurveyCalculator.SeparateIndex) + 1
                SurveyCalculator.SeparateIndex = SurveyCalculator.SeparateIndex + 1
                SurveyCalculator.SeparatePointCounts(SurveyCalculator.SeparateIndex) = 1
                SurveyCalculator.SeparateSumA = 0
                SurveyCalculator.SeparateAreas(SurveyCalculator.SeparateIndex) = 0
                SurveyCalculator.SeparateSumE = 0
                SurveyCalculator.SeparateSumN = 0
                SurveyCalculator.IsDrawing = False
                PanelInput.Visible = False
                ButtonCancel.Visible = True
                LabelSheet.Visible = True
                TextBoxSheet.Visible = False
                TextBoxSheet.Text = ""
                LabelTitle.Text = ""
                LabelParcelNo.Text = ""
                LabelSheet.Text = ""
                TextBoxParcelNo.Text = ""
                TextBoxExtra.Text = ""
                LabelExtra.Visible = False
                LabelExtra.Text = ""
                TextBoxExtra.Visible = False
                ButtonAccept.Visible = False
                ButtonOK.Visible = True
                ButtonOption.Visible = False
                separateMenu.Checked = True
            Else
                If Not IsNumeric(TextBoxExtra.Text) Then
                    MessageBox.Show("กรุณาป้อนแปลงแยกที่ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxExtra.Focus()
                End If
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    If TextBoxParcelNo.Text <> "" Then
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    ElseIf IsNumeric(TextBoxSheet.Text) Then
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    If TextBoxSheet.Text = "" Then
                        If IsNumeric(TextBoxParcelNo.Text) Then
                            MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            TextBoxSheet.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxSheet.Focus()
                    End If
                End If
            End If
        End If

        ' แปลงคง
        If SurveyCalculator.CurrentCommand = "remain" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) Or _
                TextBoxParcelNo.Text = "" And TextBoxSheet.Text = "" Then
                If TextBoxParcelNo.Text = "" Then
                    SurveyCalculator.RemainParcelNos(SurveyCalculator.RemainIndex) = 0
                Else
                    SurveyCalculator.RemainParcelNos(SurveyCalculator.RemainIndex) = CLng(TextBoxParcelNo.Text)
                End If
                If TextBoxSheet.Text = "" Then
                    SurveyCalculator.RemainSheetNos(SurveyCalculator.RemainIndex) = 0
                Else
                    SurveyCalculator.RemainSheetNos(SurveyCalculator.RemainIndex) = CLng(TextBoxSheet.Text)
                End If
                If SurveyCalculator.RemainParcelNos(SurveyCalculator.RemainIndex) = 0 And _
                    SurveyCalculator.RemainSheetNos(SurveyCalculator.RemainIndex) = 0 Then
                    Label23.Text = "แปลงคง"
                Else
                    Label23.Text = "แปลงคง เลขที่ดิน " & SurveyCalculator.RemainParcelNos(SurveyCalculator.RemainIndex) & _
                        " หน้าสำรวจ  " & SurveyCalculator.RemainSheetNos(SurveyCalculator.RemainIndex)
                End If
                Label3.Text = "เนื้อที่=" & SurveyCalculator.FormatLandArea(SurveyCalculator.RemainAreas(SurveyCalculator.RemainIndex))
                SurveyCalculator.CurrentCommand = ""
                SurveyCalculator.RemainIndex = SurveyCalculator.RemainIndex + 1
                SurveyCalculator.SeparateClosed = 0
                SurveyCalculator.IsDrawing = False
                SurveyCalculator.IsModified = 1
                PictureBoxMap.Visible = False
                PanelToolbar.Visible = False
                EnableEditControls()
                PanelInput.Visible = False
                ButtonCancel.Visible = True
                LabelSheet.Visible = True
                TextBoxSheet.Visible = False
                TextBoxSheet.Text = ""
                LabelTitle.Text = ""
                LabelParcelNo.Text = ""
                LabelSheet.Text = ""
                TextBoxParcelNo.Text = ""
                LabelExtra.Visible = False
                LabelExtra.Text = ""
                TextBoxExtra.Visible = False
                ButtonAccept.Visible = False
                ButtonOK.Visible = True
                ButtonOption.Visible = False
                remainMenu.Checked = True
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    If TextBoxParcelNo.Text = "" Then
                        If IsNumeric(TextBoxSheet.Text) Then
                            MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            TextBoxParcelNo.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    If TextBoxSheet.Text = "" Then
                        If IsNumeric(TextBoxParcelNo.Text) Then
                            MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            TextBoxSheet.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxSheet.Focus()
                    End If
                End If
            End If
        End If

        ' หมุดจุดตัด
        If SurveyCalculator.CurrentCommand = "inter" Then
            If TextBoxParcelNo.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            ElseIf Not SurveyCalculator.ExistsLabelInGrid(59, SurveyCalculator.InterCount, TextBoxParcelNo.Text) Or _
                SurveyCalculator.AllowDuplicateNames = 1 Then
                RoundingModule.LabelGridB(SurveyCalculator.InterCount, 59) = TextBoxParcelNo.Text
                PanelInput.Visible = False
                TextBoxParcelNo.Text = ""
                SurveyCalculator.InterCount = SurveyCalculator.InterCount + 1
                SurveyCalculator.IsModified = 1
                PictureBoxMap.Visible = False
                EnableEditControls()
                Me.Refresh()
                SurveyCalculator.CurrentCommand = ""
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            End If
            Label23.Text = ""
            Label3.Text = ""
        End If

        If SurveyCalculator.CurrentCommand = "" Or SurveyCalculator.CurrentCommand = "re90" Then
            If TextBoxParcelNo.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            ElseIf Not SurveyCalculator.ExistsLabelInGrid(58, SurveyCalculator.Re90Count, TextBoxParcelNo.Text) Or _
                SurveyCalculator.AllowDuplicateNames = 1 Then
                RoundingModule.LabelGridB(SurveyCalculator.Re90Count, 58) = TextBoxParcelNo.Text
                PanelInput.Visible = False
                TextBoxParcelNo.Text = ""
                SurveyCalculator.Re90Count = SurveyCalculator.Re90Count + 1
                SurveyCalculator.IsModified = 1
                PictureBoxMap.Visible = False
                EnableEditControls()
                Me.Refresh()
                SurveyCalculator.CurrentCommand = ""
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            End If
            Label23.Text = ""
            Label3.Text = ""
        End If

        ' มุมราบ + ระยะทาง
        If SurveyCalculator.CurrentCommand = "angdist" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) And Not TextBoxExtra.Text = "" Then
                If Not SurveyCalculator.ExistsLabelInGrid(57, SurveyCalculator.AngDistCount, TextBoxExtra.Text) Or _
                    SurveyCalculator.AllowDuplicateNames = 1 Then
                    RoundingModule.LabelGridB(SurveyCalculator.AngDistCount, 57) = TextBoxExtra.Text
                    SurveyCalculator.InputAngle = CDbl(TextBoxParcelNo.Text)
                    SurveyCalculator.AngleDecimal = SurveyCalculator.DegreesMinutesToDecimal(SurveyCalculator.InputAngle)
                    SurveyCalculator.AngDistance = CDbl(TextBoxSheet.Text)
                    SurveyCalculator.AngBearing = 57.29577951308238 * SurveyCalculator.CalculateBearing(SurveyCalculator.BackE1, _
                        SurveyCalculator.BackN1, SurveyCalculator.BackE2, SurveyCalculator.BackN2)
                    SurveyCalculator.AngBearing += SurveyCalculator.AngleDecimal
                    RoundingModule.MatrixJ(SurveyCalculator.AngDistCount, 57) = SurveyCalculator.BackE1 + SurveyCalculator.AngDistance * _
                        RoundingModule.UnitValue * Math.Sin(SurveyCalculator.AngBearing * 3.14159265358979 / 180)
                    RoundingModule.MatrixK(SurveyCalculator.AngDistCount, 57) = SurveyCalculator.BackN1 + SurveyCalculator.AngDistance * _
                        RoundingModule.UnitValue * Math.Cos(SurveyCalculator.AngBearing * 3.14159265358979 / 180)
                    SurveyCalculator.AngDistCount = SurveyCalculator.AngDistCount + 1
                    SurveyCalculator.AngDistDone = 1
                    PanelInput.Visible = False
                    TextBoxParcelNo.Text = ""
                    TextBoxSheet.Text = ""
                    TextBoxExtra.Text = ""
                    LabelExtra.Text = ""
                    ButtonFinish.Visible = True
                    Me.Refresh()
                Else
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxExtra.Focus()
                End If
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนมุมราบ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนระยะทาง เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxSheet.Focus()
                End If
                If TextBoxExtra.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxExtra.Focus()
                End If
            End If
        End If

        ' ภาคทิศ + ระยะทาง
        If SurveyCalculator.CurrentCommand = "azdist" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) And Not TextBoxExtra.Text = "" Then
                If Not SurveyCalculator.ExistsLabelInGrid(56, SurveyCalculator.AzDistCount, TextBoxExtra.Text) Or _
                    SurveyCalculator.AllowDuplicateNames = 1 Then
                    RoundingModule.LabelGridB(SurveyCalculator.AzDistCount, 56) = TextBoxExtra.Text
                    SurveyCalculator.InputAngle = CDbl(TextBoxParcelNo.Text)
                    SurveyCalculator.AzimuthDeg = SurveyCalculator.DegreesMinutesToDecimal(SurveyCalculator.InputAngle)
                    SurveyCalculator.InputDistance = CDbl(TextBoxSheet.Text)
                    RoundingModule.MatrixJ(SurveyCalculator.AzDistCount, 56) = SurveyCalculator.StationE + SurveyCalculator.InputDistance * _
                        RoundingModule.UnitValue * Math.Sin(SurveyCalculator.AzimuthDeg * 3.14159265358979 / 180)
                    RoundingModule.MatrixK(SurveyCalculator.AzDistCount, 56) = SurveyCalculator.StationN + SurveyCalculator.InputDistance * _
                        RoundingModule.UnitValue * Math.Cos(SurveyCalculator.AzimuthDeg * 3.14159265358979 / 180)
                    SurveyCalculator.AzDistDone = 1
                    SurveyCalculator.AzDistCount = SurveyCalculator.AzDistCount + 1
                    PanelInput.Visible = False
                    TextBoxParcelNo.Text = ""
                    TextBoxSheet.Text = ""
                    TextBoxExtra.Text = ""
                    LabelExtra.Text = ""
                    ButtonFinish.Visible = True
                    Me.Refresh()
                Else
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxExtra.Focus()
                End If
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าภาคทิศ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนมุมราบ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxSheet.Focus()
                End If
                If TextBoxExtra.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxExtra.Focus()
                End If
            End If
        End If

        ' ระยะทาง + ระยะทาง
        If SurveyCalculator.CurrentCommand = "distdist" Then
            If IsNumeric(TextBoxParcelNo.Text) Then
                If SurveyCalculator.DistStep = 2 Then
                    SurveyCalculator.DistA = CDbl(TextBoxParcelNo.Text)
                    Label23.Text = "เลือกหมุด (ด้านขวา)"
                    Label3.Text = ""
                    SurveyCalculator.DistStep = 3
                    PanelInput.Visible = False
                    PictureBoxMap.Visible = False
                    EnableEditControls()
                    TextBoxParcelNo.Text = ""
                End If
                If SurveyCalculator.DistStep = 4 Then
                    SurveyCalculator.DistB = CDbl(TextBoxParcelNo.Text)
                    SurveyCalculator.DistBase = Math.Sqrt((SurveyCalculator.BaseE2 - SurveyCalculator.BaseE1) ^ 2 + _
                        (SurveyCalculator.BaseN2 - SurveyCalculator.BaseN1) ^ 2) / RoundingModule.UnitValue
                    SurveyCalculator.CosAngle = (SurveyCalculator.DistA ^ 2 - SurveyCalculator.DistB ^ 2 + SurveyCalculator.DistBase ^ 2) / _
                        (2 * SurveyCalculator.DistA * SurveyCalculator.DistBase)
                    If SurveyCalculator.CosAngle > 1 Or SurveyCalculator.CosAngle < -1 Then
                        MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        PanelInput.Visible = False
                        TextBoxParcelNo.Text = ""
                        TextBoxSheet.Text = ""
                        TextBoxSheet.Visible = True
                        LabelSheet.Visible = True
                        TextBoxParcelNo.Width = 98
                        TextBoxSheet.Width = 98
                        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                        Me.AutoScaleMode = AutoScaleMode.Dpi
                        LabelUnitB.Visible = False
                        LabelUnitA.Visible = False
                        SurveyCalculator.DistStep = 1
                        SurveyCalculator.CurrentCommand = ""
                    Else
                        If SurveyCalculator.CosAngle > 0 Then
                            SurveyCalculator.AngleDeg = Math.Atan(Math.Sqrt(1 - SurveyCalculator.CosAngle ^ 2) / SurveyCalculator.CosAngle) * 180 / 3.14159265358979
                        ElseIf SurveyCalculator.CosAngle = 0 Then
                            SurveyCalculator.AngleDeg = 90
                        Else
                            SurveyCalculator.AngleDeg = (3.14159265358979 - Math.Atan(Math.Sqrt(1 - SurveyCalculator.CosAngle ^ 2) / _
                                Math.Abs(SurveyCalculator.CosAngle))) * 180 / 3.14159265358979
                        End If
                        SurveyCalculator.BearingDeg = 57.29577951308238 * SurveyCalculator.CalculateBearing(SurveyCalculator.BaseE1, _
                            SurveyCalculator.BaseN1, SurveyCalculator.BaseE2, SurveyCalculator.BaseN2)
                        SurveyCalculator.BearingDeg += SurveyCalculator.AngleDeg
                        RoundingModule.MatrixJ(SurveyCalculator.DistDistCount, 55) = SurveyCalculator.BaseE1 + SurveyCalculator.DistA * _
                            RoundingModule.UnitValue * Math.Sin(SurveyCalculator.BearingDeg * 3.14159265358979 / 180)
                        RoundingModule.MatrixK(SurveyCalculator.DistDistCount, 55) = SurveyCalculator.BaseN1 + SurveyCalculator.DistA * _
                            RoundingModule.UnitValue * Math.Cos(SurveyCalculator.BearingDeg * 3.14159265358979 / 180)
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxParcelNo.Width = 98
                        LabelUnitA.Visible = False
                        TextBoxSheet.Width = 98
                        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                        Me.AutoScaleMode = AutoScaleMode.Dpi
                        LabelUnitB.Visible = False
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        TextBoxParcelNo.Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนระยะทาง เป็นตัวเลขเท่านั้น", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            End If
        End If

        ' แก้ไขมุมและระยะหมุดหลักเขต
        If SurveyCalculator.CurrentCommand = "editde" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) Then
                RoundingModule.MatrixO(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = CDbl(TextBoxParcelNo.Text)
                RoundingModule.MatrixP(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = CDbl(TextBoxSheet.Text)
                SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                    SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.VectorG(SurveyCalculator.EditColumn)) + _
                    SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.MatrixO(SurveyCalculator.EditRow, SurveyCalculator.EditColumn))
                If SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) >= 180 Then
                    If SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) > 180 And _
                        SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) < 540 Then
                        SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                            SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) - 180
                    ElseIf SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) > 540 Then
                        SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                            SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) - 540
                    End If
                Else
                    SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                        SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) + 180
                End If
                RoundingModule.MatrixK(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = RoundingModule.VectorF(SurveyCalculator.EditColumn) + _
                    RoundingModule.UnitValue * RoundingModule.MatrixP(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * _
                    Math.Cos(SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * 3.14159265358979 / 180)
                RoundingModule.MatrixJ(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = RoundingModule.VectorE(SurveyCalculator.EditColumn) + _
                    RoundingModule.UnitValue * RoundingModule.MatrixP(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * _
                    Math.Sin(SurveyCalculator.EditAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * 3.14159265358979 / 180)
                Me.Refresh()
                Label23.Text = "เลือกหมุดหลักเขตที่ต้องการต่อไป "
                Label3.Text = ""
                PictureBoxMap.Visible = True
                SurveyCalculator.DrawMode = 2
                PanelInput.Visible = False
                TextBoxParcelNo.Text = ""
                TextBoxSheet.Text = ""
                TextBoxExtra.Visible = False
                LabelExtra.Visible = False
                LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                LabelSheet.Font = SurveyCalculator.TahomaRegularFont
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนค่ามุม", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าระยะราบ", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxSheet.Focus()
                End If
            End If
        End If

        ' แบ่งแปลงตามเนื้อที่ แนวขนานเส้นเดียว
        If SurveyCalculator.CurrentCommand = "1p" Then
            If IsNumeric(TextBoxParcelNo.Text) Then
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.TargetArea = SurveyCalculator.ConvertFromSingleCode(CSng(TextBoxParcelNo.Text)) * RoundingModule.UnitValue ^ 2
                Else
                    SurveyCalculator.TargetArea = SurveyCalculator.ConvertFromCompactCode(CDbl(TextBoxParcelNo.Text))
                End If
                SurveyCalculator.TargetArea -= SurveyCalculator.AreaOffset
                SurveyCalculator.LineSlope = (SurveyCalculator.LineE2 - SurveyCalculator.LineE1) / (SurveyCalculator.LineN2 - SurveyCalculator.LineN1)
                SurveyCalculator.LineIntercept = -SurveyCalculator.LineSlope * SurveyCalculator.LineN1 + SurveyCalculator.LineE1
                SurveyCalculator.AreaTerm = 2 * SurveyCalculator.TargetArea - SurveyCalculator.LineIntercept * SurveyCalculator.PolygonN(1) + _
                    SurveyCalculator.LineIntercept * SurveyCalculator.PolygonN(SurveyCalculator.PolygonCount)
                If SurveyCalculator.LineE1 = SurveyCalculator.LineE2 Then
                    SurveyCalculator.RootA = (2 * SurveyCalculator.TargetArea - SurveyCalculator.LineE1 * SurveyCalculator.PolygonN(1) + _
                        SurveyCalculator.PolygonN(SurveyCalculator.PolygonCount) * SurveyCalculator.LineE1) / _
                        (SurveyCalculator.PolygonE(SurveyCalculator.PolygonCount) - SurveyCalculator.PolygonE(1))
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MatrixK(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MatrixJ(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.LineE1
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        TextBoxParcelNo.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                ElseIf SurveyCalculator.LineN1 = SurveyCalculator.LineN2 Then
                    SurveyCalculator.RootA = (2 * SurveyCalculator.TargetArea - SurveyCalculator.PolygonE(SurveyCalculator.PolygonCount) * SurveyCalculator.LineN1 + _
                        SurveyCalculator.PolygonE(1) * SurveyCalculator.LineN1) / _
                        (SurveyCalculator.PolygonN(1) - SurveyCalculator.PolygonN(SurveyCalculator.PolygonCount))
                    If SurveyCalculator.RootA > SurveyCalculator.LineE1 And SurveyCalculator.RootA < SurveyCalculator.LineE2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineE2 And SurveyCalculator.RootA < SurveyCalculator.LineE1 Then
                        RoundingModule.MatrixJ(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MatrixK(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.LineN1
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        TextBoxParcelNo.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                Else
                    SurveyCalculator.RootA = SurveyCalculator.AreaTerm / (SurveyCalculator.PolygonE(SurveyCalculator.PolygonCount) + _
                        SurveyCalculator.LineSlope * SurveyCalculator.PolygonN(1) - _
                        SurveyCalculator.LineSlope * SurveyCalculator.PolygonN(SurveyCalculator.PolygonCount) - SurveyCalculator.PolygonE(1))
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MatrixK(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MatrixJ(SurveyCalculator.OnePointCount, 54) = SurveyCalculator.LineSlope * _
                            RoundingModule.MatrixK(SurveyCalculator.OnePointCount, 54) + SurveyCalculator.LineIntercept
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        TextBoxParcelNo.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนเนื้อที่ เป็นตัวเลขเท่านั้น", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                TextBoxParcelNo.Focus()
            End If
        End If

        ' แบ่งแปลงตามเนื้อที่ และภาคทิศ
        If SurveyCalculator.CurrentCommand = "2p" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) Then
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.SplitArea = SurveyCalculator.ConvertFromSingleCode(CSng(TextBoxSheet.Text)) * RoundingModule.UnitValue ^ 2
                Else
                    SurveyCalculator.SplitArea = SurveyCalculator.ConvertFromCompactCode(CDbl(TextBoxSheet.Text))
                End If
                SurveyCalculator.SplitAzimuth = SurveyCalculator.DegreesMinutesToDecimal(CDbl(TextBoxParcelNo.Text))
                SurveyCalculator.SplitArea -= SurveyCalculator.SplitAreaOffset
                SurveyCalculator.LineSlope = (SurveyCalculator.LineE1 - SurveyCalculator.LineE2) / (SurveyCalculator.LineN1 - SurveyCalculator.LineN2)
                SurveyCalculator.Line2Slope = (SurveyCalculator.Line2E1 - SurveyCalculator.Line2E2) / (SurveyCalculator.Line2N1 - SurveyCalculator.Line2N2)
                SurveyCalculator.LineConstant = -SurveyCalculator.LineSlope * SurveyCalculator.LineN1 + SurveyCalculator.LineE1
                SurveyCalculator.Line2Constant = -SurveyCalculator.Line2Slope * SurveyCalculator.Line2N1 + SurveyCalculator.Line2E1
                SurveyCalculator.CoefP = (SurveyCalculator.LineSlope - Math.Tan(SurveyCalculator.SplitAzimuth * 3.14159265358979 / 180)) / _
                    (SurveyCalculator.Line2Slope - Math.Tan(SurveyCalculator.SplitAzimuth * 3.14159265358979 / 180))
                SurveyCalculator.CoefQ = (SurveyCalculator.LineConstant - SurveyCalculator.Line2Constant) / _
                    (SurveyCalculator.Line2Slope - Math.Tan(SurveyCalculator.SplitAzimuth * 3.14159265358979 / 180))
                SurveyCalculator.CoefR = SurveyCalculator.Line2Slope * SurveyCalculator.CoefP
                SurveyCalculator.CoefS = SurveyCalculator.Line2Slope * SurveyCalculator.CoefQ + SurveyCalculator.Line2Constant
                SurveyCalculator.QuadA = SurveyCalculator.CoefR - SurveyCalculator.CoefP * SurveyCalculator.LineSlope
                SurveyCalculator.QuadB = SurveyCalculator.PolygonE(SurveyCalculator.PolygonCountB) * SurveyCalculator.CoefP + SurveyCalculator.CoefS + _
                    SurveyCalculator.LineSlope * SurveyCalculator.PolygonN(1) - _
                    SurveyCalculator.PolygonN(SurveyCalculator.PolygonCountB) * SurveyCalculator.CoefR - _
                    SurveyCalculator.CoefQ * SurveyCalculator.LineSlope - SurveyCalculator.CoefP * SurveyCalculator.LineConstant - _
                    SurveyCalculator.PolygonE(1)
                SurveyCalculator.QuadC = SurveyCalculator.CoefQ * SurveyCalculator.PolygonE(SurveyCalculator.PolygonCountB) + _
                    SurveyCalculator.LineConstant * SurveyCalculator.PolygonN(1) - _
                    SurveyCalculator.CoefS * SurveyCalculator.PolygonN(SurveyCalculator.PolygonCountB) - _
                    SurveyCalculator.CoefQ * SurveyCalculator.LineConstant - 2 * SurveyCalculator.SplitArea
                SurveyCalculator.Discriminant = SurveyCalculator.QuadB ^ 2 - 4 * SurveyCalculator.QuadA * SurveyCalculator.QuadC
                If SurveyCalculator.Discriminant <= 0 Then
                    If SurveyCalculator.Discriminant = 0 Then
                        SurveyCalculator.RootA = -SurveyCalculator.QuadB / (2 * SurveyCalculator.QuadA)
                        If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                            SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                            RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.RootA
                            RoundingModule.MatrixJ(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.LineSlope * _
                                RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) + SurveyCalculator.LineConstant
                            LabelTitle.Text = "กรุณาป้อนข้อมูล"
                            LabelParcelNo.Text = "ชื่อหมุด"
                            LabelSheet.Text = ""
                            TextBoxSheet.Visible = False
                            TextBoxParcelNo.Text = ""
                            LabelExtra.Text = ""
                            TextBoxExtra.Visible = False
                            ButtonCancel.Visible = True
                            ButtonOK.Visible = False
                            ButtonAccept.Visible = True
                            TextBoxParcelNo.Focus()
                            LabelInfoA.Visible = False
                            LabelInfoB.Visible = False
                        Else
                            MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            TextBoxParcelNo.Focus()
                        End If
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                Else
                    SurveyCalculator.RootA = (-SurveyCalculator.QuadB - Math.Sqrt(SurveyCalculator.Discriminant)) / (2 * SurveyCalculator.QuadA)
                    SurveyCalculator.RootB = (-SurveyCalculator.QuadB + Math.Sqrt(SurveyCalculator.Discriminant)) / (2 * SurveyCalculator.QuadA)
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.RootA
                        RoundingModule.MatrixJ(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.LineSlope * _
                            RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) + SurveyCalculator.LineConstant
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        ButtonOption.Visible = False
                        TextBoxParcelNo.Focus()
                        LabelInfoA.Visible = False
                        LabelInfoB.Visible = False
                    ElseIf SurveyCalculator.RootB > SurveyCalculator.LineN1 And SurveyCalculator.RootB < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootB > SurveyCalculator.LineN2 And SurveyCalculator.RootB < SurveyCalculator.LineN1 Then
                        RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.RootB
                        RoundingModule.MatrixJ(SurveyCalculator.TwoPointCount, 53) = SurveyCalculator.LineSlope * _
                            RoundingModule.MatrixK(SurveyCalculator.TwoPointCount, 53) + SurveyCalculator.LineConstant
                        LabelTitle.Text = "กรุณาป้อนข้อมูล"
                        LabelParcelNo.Text = "ชื่อหมุด"
                        LabelSheet.Text = ""
                        TextBoxSheet.Visible = False
                        TextBoxParcelNo.Text = ""
                        LabelExtra.Text = ""
                        TextBoxExtra.Visible = False
                        ButtonCancel.Visible = True
                        ButtonOK.Visible = False
                        ButtonAccept.Visible = True
                        TextBoxParcelNo.Focus()
                        LabelInfoA.Visible = False
                        LabelInfoB.Visible = False
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                End If
            Else
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนเนื้อที่ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนภาคทิศ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxSheet.Focus()
                End If
            End If
        End If

        ' ค่า k และความสูงเฉลี่ย
        If SurveyCalculator.CurrentCommand = "pen" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) Then
                RoundingModule.TextKeyB = CStr(Val(TextBoxParcelNo.Text))
                RoundingModule.TextKeyA = CStr(Val(TextBoxSheet.Text))
                RoundingModule.ScalarE = Val(TextBoxParcelNo.Text)
                RoundingModule.ScalarI = Val(TextBoxSheet.Text)
                RoundingModule.ScalarA = 6358211.105 / (6358211.105 + RoundingModule.ScalarI)
                RoundingModule.UnitValue = RoundingModule.ScalarA * RoundingModule.ScalarE
                PanelInput.Visible = False
                TextBoxExtra.Visible = False
                LabelExtra.Visible = False
                TextBoxParcelNo.Text = ""
                TextBoxSheet.Text = ""
                TextBoxExtra.Text = ""
                ButtonCancel.Visible = True
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนค่า k เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxSheet.Focus()
                End If
            End If
        End If

        ' เปลี่ยนชื่อหมุด
        If SurveyCalculator.CurrentCommand = "rename" Then
            Select Case SurveyCalculator.RenameTarget
                Case 1
                    If TextBoxParcelNo.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดหลักเขต", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    ElseIf Not SurveyCalculator.ExistsLabelInGrid(SurveyCalculator.SelectedGridColumn, SurveyCalculator.SelectedGridColumn, _
                        TextBoxParcelNo.Text) Or SurveyCalculator.AllowDuplicateNames = 1 Then
                        RoundingModule.LabelGridB(SurveyCalculator.SelectedGridRow, SurveyCalculator.SelectedGridColumn) = TextBoxParcelNo.Text
                        Me.Refresh()
                        Label23.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        Label3.Text = ""
                        PictureBoxMap.Visible = True
                        SurveyCalculator.DrawMode = 2
                        PanelInput.Visible = False
                        TextBoxParcelNo.Text = ""
                        TextBoxSheet.Text = ""
                        TextBoxExtra.Visible = False
                        LabelExtra.Visible = False
                        LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                        LabelSheet.Font = SurveyCalculator.TahomaRegularFont
                        SurveyCalculator.LabelRenamed = 1
                    Else
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    End If
                Case 2
                    If TextBoxParcelNo.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดวงรอบ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    ElseIf ContainsName(TextBoxParcelNo.Text) Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    Else
                        RoundingModule.LabelArray(SurveyCalculator.SelectedLabelIndex) = TextBoxParcelNo.Text
                        Me.Refresh()
                        Label23.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        Label3.Text = ""
                        PictureBoxMap.Visible = True
                        SurveyCalculator.DrawMode = 2
                        PanelInput.Visible = False
                        TextBoxParcelNo.Text = ""
                        TextBoxSheet.Text = ""
                        TextBoxExtra.Visible = False
                        LabelExtra.Visible = False
                        LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                        LabelSheet.Font = SurveyCalculator.TahomaRegularFont
                        SurveyCalculator.LabelRenamed = 1
                    End If
                Case 4
                    If TextBoxParcelNo.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดโด่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    ElseIf ContainsNameInGrid(TextBoxParcelNo.Text) Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        TextBoxParcelNo.Focus()
                    Else
                        RoundingModule.LabelGridA(SurveyCalculator.SelectedInnerRow, SurveyCalculator.SelectedInnerColumn) = TextBoxParcelNo.Text
                        Me.Refresh()
                        Label23.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        Label3.Text = ""
                        PictureBoxMap.Visible = True
                        SurveyCalculator.DrawMode = 2
                        PanelInput.Visible = False
                        TextBoxParcelNo.Text = ""
                        TextBoxSheet.Text = ""
                        TextBoxExtra.Visible = False
                        LabelExtra.Visible = False
                        LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                        LabelSheet.Font = SurveyCalculator.TahomaRegularFont
                        SurveyCalculator.LabelRenamed = 1
                    End If
            End Select
        End If

        ' เปลี่ยนเลขที่ดินและหน้าสำรวจของแปลง
        If SurveyCalculator.CurrentCommand = "renameplang" Then
            If IsNumeric(TextBoxParcelNo.Text) And IsNumeric(TextBoxSheet.Text) Then
                If SurveyCalculator.SelectedParcelType = 2 Then
                    SurveyCalculator.SeparateParcelNos(SurveyCalculator.SelectedParcel) = CLng(Val(TextBoxParcelNo.Text))
                    SurveyCalculator.SeparateSheetNos(SurveyCalculator.SelectedParcel) = CLng(Val(TextBoxSheet.Text))
                ElseIf SurveyCalculator.SelectedParcelType = 3 Then
                    SurveyCalculator.RemainParcelNos(SurveyCalculator.SelectedParcel) = CLng(Val(TextBoxParcelNo.Text))
                    SurveyCalculator.RemainSheetNos(SurveyCalculator.SelectedParcel) = CLng(Val(TextBoxSheet.Text))
                End If
                Me.Refresh()
                Label23.Text = "เลือกแปลงที่ดิน ต่อไป"
                Label3.Text = ""
                PictureBoxMap.Visible = True
                SurveyCalculator.DrawMode = 2
                PanelInput.Visible = False
                TextBoxParcelNo.Text = ""
                TextBoxSheet.Text = ""
                TextBoxExtra.Visible = False
                LabelExtra.Visible = False
                LabelParcelNo.Font = SurveyCalculator.TahomaRegularFont
                LabelSheet.Font = SurveyCalculator.TahomaRegularFont
                SurveyCalculator.ParcelRenamed = 1
            Else
                If Not IsNumeric(TextBoxParcelNo.Text) Then
                    MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
                If Not IsNumeric(TextBoxSheet.Text) Then
                    MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    TextBoxParcelNo.Focus()
                End If
            End If
        End If
    End Sub

End Class
