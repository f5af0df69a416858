Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the input panel's confirm button for many commands by testing
    ''' SurveyCalculator.CurrentCommand, and FileCommand for a new job, in a fixed series of
    ''' independent If blocks. Each block checks the panel's text boxes and, on bad input, warns and
    ''' moves focus. Otherwise it writes names, numbers or computed coordinates into the shared
    ''' arrays of SurveyCalculator and RoundingModule and resets the panel. Computed points scale
    ''' typed ground distances and areas by RoundingModule.CombinedScaleFactor. Some commands finish
    ''' by clearing CurrentCommand, some stay open with DrawMode 2, and some hand name entry to
    ''' AddPointButton; a block that clears the command lets later blocks testing for an empty
    ''' command run in the same click.
    ''' </summary>
    Private Sub HandleActionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton.Click
        Dim index As Integer

        ' Runs on every click, before any command is dispatched; the new-job reset below sets it
        ' False again, and no other block here touches it.
        ButtonBack.Enabled = False

        ' เปลี่ยนหมายเลขแปลงแยก
        If SurveyCalculator.CurrentCommand = "changenoplang" Then
            ' A numeric entry replaces the number of the separate parcel at ParcelIndex, and an
            ' empty entry warns. Any other text, such as letters, passes neither test, so the
            ' click changes nothing and the panel stays open.
            If IsNumeric(InputTextBox.Text) Then
                ' CInt rounds a fractional entry to the nearest whole number, with halves going to
                ' the even neighbour, so "7.5" stores 8 and "6.5" stores 6. A value beyond the
                ' Integer range raises OverflowException at this conversion.
                SurveyCalculator.SeparateNumber(SurveyCalculator.ParcelIndex) = CInt(InputTextBox.Text)
                Me.Refresh()
                label1.Text = "เลือกแปลงแยกต่อไป"
                label2.Text = ""
                btnCancelCommand.Visible = True
                ' DrawMode 2 keeps the command open, so the next canvas pick chooses another
                ' parcel instead of ending it. ParcelNumberChanged records that at least one
                ' number was edited during the command.
                SurveyCalculator.DrawMode = 2
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                SecondInputTextBox.Visible = False
                lblField3.Visible = False
                lblField1.Font = SurveyCalculator.TahomaRegularFont
                lblField2.Font = SurveyCalculator.TahomaRegularFont
                SurveyCalculator.ParcelNumberChanged = 1
            ElseIf InputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนหมายเลขแปลงแยก", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If

        ' รหัสปลดล็อกโปรแกรม
        If SurveyCalculator.CurrentCommand = "" Then
            ' Runs whenever CurrentCommand is empty. An entry equal to serialNumber is stored in
            ' ez and written through setregistry. The panel's password controls are then hidden,
            ' the six main menus are enabled, a message is shown and the form is disposed.
            If TextBoxPassword.Text = SurveyCalculator.serialNumber Then
                SurveyCalculator.ez = TextBoxPassword.Text
                setregistry()
                SurveyCalculator.CurrentCommand = ""
                pnlInput.Visible = False
                TextBoxPassword.Text = ""
                TextBoxPassword.Visible = False
                LabelPassword.Visible = False
                LabelPasswordHint.Visible = False
                btnCancel.Text = "ยกเลิก"
                TextBoxPassword.SendToBack()
                label1.Text = ""
                label2.Text = ""
                fileMenu.Enabled = True
                EditMenuItem.Enabled = True
                ViewMenuItem.Enabled = True
                ToolsMenuItem.Enabled = True
                calculateMenu.Enabled = True
                PrintMenuItem.Enabled = True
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
            If InputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อไฟล์ใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            Else
                ' Both branches build placename the same way, from the user's Documents folder and
                ' the typed name. The full path is shown in label2 once the reset below has
                ' finished.
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.placename = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & InputTextBox.Text & ""
                Else
                    SurveyCalculator.placename = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & InputTextBox.Text & ""
                End If
                ' Everything from here to ClearJobData returns the per-job state to its starting
                ' values. The counters are used directly as array indexes by the commands below
                ' and start at 1, so those commands leave index 0 of their rows unused.
                menuTotal.Checked = False
                mnBuatPlangSeparate.Checked = False
                mnBuatPlangRamim.Checked = False
                ' HitTestTraversePoint multiplies its hit box by PixelScale and its screen
                ' position by ZoomFactor, so resetting both to 1 restores default hit testing as
                ' well as the default drawing scale.
                PixelScale = 1
                RoundingModule.SideShotLastStation = 1
                RoundingModule.TieLastSetup = 1
                SurveyCalculator.IsModified = 0
                SurveyCalculator.PanPending = False
                SurveyCalculator.PanStartX = 0
                SurveyCalculator.PanStartY = 0
                SurveyCalculator.PanEndX = 0
                SurveyCalculator.PanEndY = 0
                ' Clearing CurrentCommand here means the later block that tests for an empty
                ' command is also reached in this same click.
                SurveyCalculator.CurrentCommand = ""
                SurveyCalculator.ToolMode = 1
                SurveyCalculator.PlacedPointCount = 1
                SurveyCalculator.PerpPointCount = 1
                SurveyCalculator.ZoomFactor = 1.0
                SurveyCalculator.GridVisible = False
                SurveyCalculator.AngDistPointCount = 1
                SurveyCalculator.AzDistPointCount = 1
                SurveyCalculator.DistDistPointCount = 1
                SurveyCalculator.SplitOnePointCount = 1
                SurveyCalculator.SplitTwoPointCount = 1
                SurveyCalculator.TotalParcelCount = 1
                SurveyCalculator.PolygonIndex = 1
                SurveyCalculator.MarkerCount = 1
                SurveyCalculator.IsDrawing = False
                SurveyCalculator.ShowTraverseLines = 1
                SurveyCalculator.ShowTraverseNames = 1
                SurveyCalculator.ShowTieLines = 1
                SurveyCalculator.check_detail_minute_tenthsecond = 1
                SurveyCalculator.check_tenthsecond = 1
                SurveyCalculator.check_detail_second_tenthsecond = 1
                PanelPenColor.BackColor = Color.Orange
                ' New Integer(60) {} allocates 61 elements, indexes 0 to 60, and New Double(60,
                ' 60) {} a 61 by 61 grid. Replacing the arrays drops every separate, remain and
                ' total parcel of the previous job, and any parcel counter used to index them must
                ' stay at or below 60.
                SurveyCalculator.SeparateVertexCount = New Integer(60) {}
                SurveyCalculator.SeparateVertexE = New Double(60, 60) {}
                SurveyCalculator.SeparateVertexN = New Double(60, 60) {}
                SurveyCalculator.SeparateLabelE = New Double(60) {}
                SurveyCalculator.SeparateLabelN = New Double(60) {}
                SurveyCalculator.SeparateNumber = New Integer(60) {}
                SurveyCalculator.SeparateFlags = New Integer(60) {}
                SurveyCalculator.RemainVertexE = New Double(60, 60) {}
                SurveyCalculator.RemainVertexN = New Double(60, 60) {}
                SurveyCalculator.RemainLabelE = New Double(60) {}
                SurveyCalculator.RemainLabelN = New Double(60) {}
                SurveyCalculator.RemainVertexCount = New Integer(60) {}
                SurveyCalculator.TotalVertexE = New Double(60, 60) {}
                SurveyCalculator.TotalVertexN = New Double(60, 60) {}
                SurveyCalculator.TotalLabelE = New Double(60) {}
                SurveyCalculator.TotalLabelN = New Double(60) {}
                SurveyCalculator.SeparateParcelCount = 1
                SurveyCalculator.SeparateStart = 1
                SurveyCalculator.RemainParcelCount = 1
                SurveyCalculator.RemainActive = New Integer(60) {}
                SurveyCalculator.SeparateActive = New Integer(60) {}
                SurveyCalculator.TotalActive = New Integer(60) {}
                ' Only indexes 0 to 59 are set to 1. Index 60 of each Active array keeps the 0 it
                ' received from the fresh allocation.
                For index = 0 To 59
                    SurveyCalculator.RemainActive(index) = 1
                Next
                For index = 0 To 59
                    SurveyCalculator.SeparateActive(index) = 1
                Next
                For index = 0 To 59
                    SurveyCalculator.TotalActive(index) = 1
                Next
                ' NoClip lets text drawn with these formats extend past its layout rectangle
                ' instead of being cut off at the edge.
                SurveyCalculator.CenterStringFormat.Alignment = StringAlignment.Center
                SurveyCalculator.CenterStringFormat.LineAlignment = StringAlignment.Center
                SurveyCalculator.CenterStringFormat.FormatFlags = StringFormatFlags.NoClip
                SurveyCalculator.LeftStringFormat.LineAlignment = StringAlignment.Center
                SurveyCalculator.LeftStringFormat.Alignment = StringAlignment.Near
                SurveyCalculator.LeftStringFormat.FormatFlags = StringFormatFlags.NoClip
                ButtonBack.Enabled = False
                GridMenuItem.Checked = False
                snapMenu.Checked = False
                showPointsMenu.Checked = False
                showNamesMenu.Checked = False
                showDistancesMenu.Checked = False
                showAreasMenu.Checked = False
                ' SharedLoopI and SharedLoopJ are module fields, not locals. When these loops
                ' finish they are left at 60, and any other code that reads them afterwards sees
                ' that value.
                For RoundingModule.SharedLoopI = 0 To 59
                    ' Default label offsets are 10 by 10 for traverse and side-shot labels and 11
                    ' by 9 for marker labels, set over rows and columns 0 to 59.
                    SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI) = 10
                    SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI) = 10
                Next
                For RoundingModule.SharedLoopI = 0 To 59
                    For RoundingModule.SharedLoopJ = 0 To 59
                        SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 11
                        SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 9
                        SurveyCalculator.SideShotLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 10
                        SurveyCalculator.SideShotLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 10
                    Next
                Next
                ' All six angle-construction coordinates are set to the same value, so no earlier
                ' reference point carries over into the new job.
                SurveyCalculator.AngleE0 = -9999.999
                SurveyCalculator.AngleN0 = -9999.999
                SurveyCalculator.AngleE1 = -9999.999
                SurveyCalculator.AngleN1 = -9999.999
                SurveyCalculator.AngleE2 = -9999.999
                SurveyCalculator.AngleN2 = -9999.999
                pnlInput.Visible = False
                btnCancel.Visible = True
                lblField2.Visible = True
                txtField2.Visible = False
                txtField2.Text = ""
                TitleLabel.Text = ""
                lblField1.Text = ""
                lblField2.Text = ""
                InputTextBox.Text = ""
                lblField3.Visible = False
                lblField3.Text = ""
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                btnNext.Visible = False
                ' ClearJobData is called only after the counters and arrays above are reset, so it
                ' runs against the fresh state rather than the old job's.
                ClearJobData()
                SaveMenuItem.Enabled = True
                SurveyCalculator.FileCommand = ""
                ' Repaints the canvas before the status labels report the new job and its path.
                Me.Refresh()
                label1.Text = "เริ่มงานใหม่ "
                label2.Text = SurveyCalculator.placename
            End If
        End If

        ' แปลงแยก
        If SurveyCalculator.CurrentCommand = "seperate" Then
            ' And binds tighter than Or, so this reads as: all three fields numeric, Or a numeric
            ' parcel number with both land number and survey page empty. A land number with an
            ' empty page, or a page without a land number, is rejected.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) And IsNumeric(SecondInputTextBox.Text) Or _
                IsNumeric(SecondInputTextBox.Text) And InputTextBox.Text = "" And txtField2.Text = "" Then
                ' Everything for the parcel just drawn is written at SeparateParcelCount. An empty
                ' land number or page is stored as 0.
                SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount) = CInt(SecondInputTextBox.Text)
                If InputTextBox.Text = "" Then
                    SurveyCalculator.SeparateLandNo(SurveyCalculator.SeparateParcelCount) = 0
                Else
                    SurveyCalculator.SeparateLandNo(SurveyCalculator.SeparateParcelCount) = CLng(InputTextBox.Text)
                End If
                If txtField2.Text = "" Then
                    SurveyCalculator.SeparateSurveyPage(SurveyCalculator.SeparateParcelCount) = 0
                Else
                    SurveyCalculator.SeparateSurveyPage(SurveyCalculator.SeparateParcelCount) = CLng(txtField2.Text)
                End If
                ' Both values 0 count as "not given", so only the parcel number is shown; a typed
                ' 0 looks the same as an empty field. For example, parcel 3 with land number 45
                ' and page 12 shows all three in label1.
                If SurveyCalculator.SeparateLandNo(SurveyCalculator.SeparateParcelCount) = 0 And _
                    SurveyCalculator.SeparateSurveyPage(SurveyCalculator.SeparateParcelCount) = 0 Then
                    label1.Text = "แปลงที่ " & SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount)
                Else
                    label1.Text = "แปลงที่ " & SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount) & _
                        " เลขที่ดิน " & SurveyCalculator.SeparateLandNo(SurveyCalculator.SeparateParcelCount) & _
                        " หน้าสำรวจ  " & SurveyCalculator.SeparateSurveyPage(SurveyCalculator.SeparateParcelCount)
                End If
                ' FormatLandArea formats the area already stored for this parcel; this handler
                ' does not compute it.
                label2.Text = "เนื้อที่ = " & SurveyCalculator.FormatLandArea(SurveyCalculator.SeparateArea(SurveyCalculator.SeparateParcelCount))
                SurveyCalculator.ParcelStep = 1
                ' The next parcel's number is pre-filled before the counter moves. With
                ' SeparateParcelCount 3 and an entered number 7, SeparateNumber(4) becomes 8 and
                ' the count becomes 4. After a new job SeparateNumber has upper bound 60, so this
                ' write needs SeparateParcelCount below 60.
                SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount + 1) = SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount) + 1
                SurveyCalculator.SeparateParcelCount = SurveyCalculator.SeparateParcelCount + 1
                ' The new slot starts with vertex count 1 and zero area and coordinate sums.
                ' CurrentCommand stays "seperate", so further parcels can be drawn without
                ' choosing the command again.
                SurveyCalculator.SeparateVertexCount(SurveyCalculator.SeparateParcelCount) = 1
                SurveyCalculator.SeparateDoubleArea = 0
                SurveyCalculator.SeparateArea(SurveyCalculator.SeparateParcelCount) = 0
                SurveyCalculator.SeparateSumE = 0
                SurveyCalculator.SeparateSumN = 0
                SurveyCalculator.IsDrawing = False
                pnlInput.Visible = False
                btnCancel.Visible = True
                lblField2.Visible = True
                txtField2.Visible = False
                txtField2.Text = ""
                TitleLabel.Text = ""
                lblField1.Text = ""
                lblField2.Text = ""
                InputTextBox.Text = ""
                SecondInputTextBox.Text = ""
                lblField3.Visible = False
                lblField3.Text = ""
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                btnNext.Visible = False
                mnBuatPlangSeparate.Checked = True
            Else
                ' Each failing check below shows its own warning and moves focus. One click can
                ' therefore raise several message boxes, and focus ends on the last field that
                ' failed.
                If Not IsNumeric(SecondInputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนแปลงแยกที่ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    SecondInputTextBox.Focus()
                End If
                ' A non-numeric land number warns when it is not empty. It also warns when it is
                ' empty but the page is numeric, because a page alone is not accepted.
                If Not IsNumeric(InputTextBox.Text) Then
                    If InputTextBox.Text <> "" Then
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    ElseIf IsNumeric(txtField2.Text) Then
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                End If
                ' An empty page warns only when a land number was given, since two empty fields
                ' are the accepted case.
                If Not IsNumeric(txtField2.Text) Then
                    If txtField2.Text = "" Then
                        If IsNumeric(InputTextBox.Text) Then
                            MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            txtField2.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        txtField2.Focus()
                    End If
                End If
            End If
        End If

        ' แปลงคง
        If SurveyCalculator.CurrentCommand = "remain" Then
            ' Same precedence as above: both fields numeric, Or both empty. The remaining parcel
            ' has only land number and survey page, and no parcel-number field.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) Or _
                InputTextBox.Text = "" And txtField2.Text = "" Then
                If InputTextBox.Text = "" Then
                    SurveyCalculator.RemainLandNo(SurveyCalculator.RemainParcelCount) = 0
                Else
                    SurveyCalculator.RemainLandNo(SurveyCalculator.RemainParcelCount) = CLng(InputTextBox.Text)
                End If
                If txtField2.Text = "" Then
                    SurveyCalculator.RemainSurveyPage(SurveyCalculator.RemainParcelCount) = 0
                Else
                    SurveyCalculator.RemainSurveyPage(SurveyCalculator.RemainParcelCount) = CLng(txtField2.Text)
                End If
                ' As with separate parcels, land number and page both 0 show only the word for a
                ' remaining parcel; otherwise both values follow it.
                If SurveyCalculator.RemainLandNo(SurveyCalculator.RemainParcelCount) = 0 And _
                    SurveyCalculator.RemainSurveyPage(SurveyCalculator.RemainParcelCount) = 0 Then
                    label1.Text = "แปลงคง"
                Else
                    label1.Text = "แปลงคง เลขที่ดิน " & SurveyCalculator.RemainLandNo(SurveyCalculator.RemainParcelCount) & _
                        " หน้าสำรวจ  " & SurveyCalculator.RemainSurveyPage(SurveyCalculator.RemainParcelCount)
                End If
                label2.Text = "เนื้อที่=" & SurveyCalculator.FormatLandArea(SurveyCalculator.RemainArea(SurveyCalculator.RemainParcelCount))
                ' Unlike "seperate", this command finishes after one parcel: CurrentCommand is
                ' cleared, RemainParcelCount advances, ParcelStep returns to 0 and IsModified
                ' marks the job as changed. Because the command is now empty, the later block for
                ' an empty command is reached in this same click.
                SurveyCalculator.CurrentCommand = ""
                SurveyCalculator.RemainParcelCount = SurveyCalculator.RemainParcelCount + 1
                SurveyCalculator.ParcelStep = 0
                SurveyCalculator.IsDrawing = False
                SurveyCalculator.IsModified = 1
                btnCancelCommand.Visible = False
                btnRestartParcel.Visible = False
                EnableEditControls()
                pnlInput.Visible = False
                btnCancel.Visible = True
                lblField2.Visible = True
                txtField2.Visible = False
                txtField2.Text = ""
                TitleLabel.Text = ""
                lblField1.Text = ""
                lblField2.Text = ""
                InputTextBox.Text = ""
                lblField3.Visible = False
                lblField3.Text = ""
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                btnNext.Visible = False
                mnBuatPlangRamim.Checked = True
            Else
                ' Warnings mirror the separate-parcel rules: a non-empty non-numeric land number
                ' warns, and so does an empty one when the page is numeric.
                If Not IsNumeric(InputTextBox.Text) Then
                    If InputTextBox.Text = "" Then
                        If IsNumeric(txtField2.Text) Then
                            MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            InputTextBox.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                End If
                If Not IsNumeric(txtField2.Text) Then
                    If txtField2.Text = "" Then
                        If IsNumeric(InputTextBox.Text) Then
                            MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            txtField2.Focus()
                        End If
                    Else
                        MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        txtField2.Focus()
                    End If
                End If
            End If
        End If

        ' หมุดจุดตัด
        If SurveyCalculator.CurrentCommand = "inter" Then
            ' Intersection-point naming: an empty name warns; otherwise the name must not already
            ' exist unless AllowDuplicateNames is 1.
            If InputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf Not SurveyCalculator.MarkerNameExists(59, SurveyCalculator.PlacedPointCount, InputTextBox.Text) Or _
                SurveyCalculator.AllowDuplicateNames = 1 Then
                ' Intersection points use column 59 of MarkerNames, MarkerEast and MarkerNorth,
                ' one row per point. The construction commands below use columns 58 down to 53 in
                ' the same way, each with its own row counter.
                RoundingModule.MarkerNames(SurveyCalculator.PlacedPointCount, 59) = InputTextBox.Text
                pnlInput.Visible = False
                InputTextBox.Text = ""
                ' The counter advances only after the name is stored, so it always points at the
                ' next free row in column 59.
                SurveyCalculator.PlacedPointCount = SurveyCalculator.PlacedPointCount + 1
                SurveyCalculator.IsModified = 1
                btnCancelCommand.Visible = False
                EnableEditControls()
                Me.Refresh()
                SurveyCalculator.CurrentCommand = ""
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
            ' The status labels are cleared whichever branch ran, including after a warning.
            label1.Text = ""
            label2.Text = ""
        End If

        ' Serves the perpendicular-point command "re90" and an empty command. An earlier block in
        ' this click that cleared CurrentCommand also leads here, with whatever InputTextBox holds
        ' by then.
        If SurveyCalculator.CurrentCommand = "" Or SurveyCalculator.CurrentCommand = "re90" Then
            If InputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf Not SurveyCalculator.MarkerNameExists(58, SurveyCalculator.PerpPointCount, InputTextBox.Text) Or _
                SurveyCalculator.AllowDuplicateNames = 1 Then
                ' Perpendicular points use column 58, one row per point, with PerpPointCount as
                ' the next free row.
                RoundingModule.MarkerNames(SurveyCalculator.PerpPointCount, 58) = InputTextBox.Text
                pnlInput.Visible = False
                InputTextBox.Text = ""
                SurveyCalculator.PerpPointCount = SurveyCalculator.PerpPointCount + 1
                SurveyCalculator.IsModified = 1
                btnCancelCommand.Visible = False
                EnableEditControls()
                Me.Refresh()
                SurveyCalculator.CurrentCommand = ""
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
            label1.Text = ""
            label2.Text = ""
        End If

        ' มุมราบ + ระยะทาง
        If SurveyCalculator.CurrentCommand = "angdist" Then
            ' Angle, distance and name are checked together. The duplicate-name test runs only
            ' after both numbers pass, and nothing is stored when the name is a duplicate.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) And Not SecondInputTextBox.Text = "" Then
                If Not SurveyCalculator.MarkerNameExists(57, SurveyCalculator.AngDistPointCount, SecondInputTextBox.Text) Or _
                    SurveyCalculator.AllowDuplicateNames = 1 Then
                    RoundingModule.MarkerNames(SurveyCalculator.AngDistPointCount, 57) = SecondInputTextBox.Text
                    SurveyCalculator.InputAngle = CDbl(InputTextBox.Text)
                    ' DegreesMinutesToDecimal turns the typed angle into decimal degrees, so it
                    ' can be added to a bearing in degrees.
                    SurveyCalculator.AngleDecimal = SurveyCalculator.DegreesMinutesToDecimal(SurveyCalculator.InputAngle)
                    SurveyCalculator.AngDistance = CDbl(txtField2.Text)
                    ' CalculateBearing's result is multiplied by 180/π, so it is in radians. The
                    ' bearing for the two reference points is converted to degrees, and the
                    ' entered angle is added to turn it clockwise.
                    SurveyCalculator.AngBearing = 57.29577951308238 * SurveyCalculator.CalculateBearing(SurveyCalculator.AngE1, _
                        SurveyCalculator.AngN1, SurveyCalculator.AngE2, SurveyCalculator.AngN2)
                    SurveyCalculator.AngBearing += SurveyCalculator.AngleDecimal
                    ' Bearings run clockwise from north, so Sin gives the east offset and Cos the
                    ' north offset. The typed distance is scaled by CombinedScaleFactor. For
                    ' example, bearing 30°, distance 100 and factor 1 put the point 50.000 east
                    ' and 86.603 north of (AngE1, AngN1). A bearing above 360 after the addition
                    ' needs no wrap for Sin and Cos.
                    RoundingModule.MarkerEast(SurveyCalculator.AngDistPointCount, 57) = SurveyCalculator.AngE1 + SurveyCalculator.AngDistance * _
                        RoundingModule.CombinedScaleFactor * Math.Sin(SurveyCalculator.AngBearing * PiValue / 180)
                    RoundingModule.MarkerNorth(SurveyCalculator.AngDistPointCount, 57) = SurveyCalculator.AngN1 + SurveyCalculator.AngDistance * _
                        RoundingModule.CombinedScaleFactor * Math.Cos(SurveyCalculator.AngBearing * PiValue / 180)
                    ' CurrentCommand stays "angdist", so more points can be set from the same
                    ' reference. AngDistDone records that at least one point exists in column 57.
                    SurveyCalculator.AngDistPointCount = SurveyCalculator.AngDistPointCount + 1
                    SurveyCalculator.AngDistDone = 1
                    pnlInput.Visible = False
                    InputTextBox.Text = ""
                    txtField2.Text = ""
                    SecondInputTextBox.Text = ""
                    lblField3.Text = ""
                    ButtonFinish.Visible = True
                    Me.Refresh()
                Else
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    SecondInputTextBox.Focus()
                End If
            Else
                ' These checks are independent, so every field that fails raises its own warning
                ' and focus ends on the last one.
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนมุมราบ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนระยะทาง เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    txtField2.Focus()
                End If
                If SecondInputTextBox.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    SecondInputTextBox.Focus()
                End If
            End If
        End If

        ' ภาคทิศ + ระยะทาง
        If SurveyCalculator.CurrentCommand = "azdist" Then
            ' Same pattern as "angdist", but the typed value is used directly as the azimuth from
            ' (AzE, AzN), with no reference line, and the points go into column 56.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) And Not SecondInputTextBox.Text = "" Then
                If Not SurveyCalculator.MarkerNameExists(56, SurveyCalculator.AzDistPointCount, SecondInputTextBox.Text) Or _
                    SurveyCalculator.AllowDuplicateNames = 1 Then
                    RoundingModule.MarkerNames(SurveyCalculator.AzDistPointCount, 56) = SecondInputTextBox.Text
                    SurveyCalculator.InputAngle = CDbl(InputTextBox.Text)
                    SurveyCalculator.AzimuthDeg = SurveyCalculator.DegreesMinutesToDecimal(SurveyCalculator.InputAngle)
                    SurveyCalculator.InputDistance = CDbl(txtField2.Text)
                    ' For example, azimuth 90°, distance 25 and factor 1 put the point 25 east of
                    ' (AzE, AzN) at the same north. Halfway, at azimuth 45°, each offset is
                    ' 25·0.7071 ≈ 17.678.
                    RoundingModule.MarkerEast(SurveyCalculator.AzDistPointCount, 56) = SurveyCalculator.AzE + SurveyCalculator.InputDistance * _
                        RoundingModule.CombinedScaleFactor * Math.Sin(SurveyCalculator.AzimuthDeg * PiValue / 180)
                    RoundingModule.MarkerNorth(SurveyCalculator.AzDistPointCount, 56) = SurveyCalculator.AzN + SurveyCalculator.InputDistance * _
                        RoundingModule.CombinedScaleFactor * Math.Cos(SurveyCalculator.AzimuthDeg * PiValue / 180)
                    ' As with "angdist", the command stays open for further points, and AzDistDone
                    ' records that one exists.
                    SurveyCalculator.AzDistDone = 1
                    SurveyCalculator.AzDistPointCount = SurveyCalculator.AzDistPointCount + 1
                    pnlInput.Visible = False
                    InputTextBox.Text = ""
                    txtField2.Text = ""
                    SecondInputTextBox.Text = ""
                    lblField3.Text = ""
                    ButtonFinish.Visible = True
                    Me.Refresh()
                Else
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    SecondInputTextBox.Focus()
                End If
            Else
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าภาคทิศ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนมุมราบ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    txtField2.Focus()
                End If
                If SecondInputTextBox.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุด", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    SecondInputTextBox.Focus()
                End If
            End If
        End If

        ' ระยะทาง + ระยะทาง
        If SurveyCalculator.CurrentCommand = "distdist" Then
            ' Two-stage entry. DistStep 2 takes the distance from the first picked point and
            ' DistStep 4 the distance from the second; in between the canvas pick runs. A numeric
            ' entry at any other step changes nothing here.
            If IsNumeric(InputTextBox.Text) Then
                If SurveyCalculator.DistStep = 2 Then
                    SurveyCalculator.DistA = CDbl(InputTextBox.Text)
                    label1.Text = "เลือกหมุด (ด้านขวา)"
                    label2.Text = ""
                    ' Step 3 returns control to the canvas to pick the right-hand point, so the
                    ' panel is hidden and the edit controls are enabled meanwhile.
                    SurveyCalculator.DistStep = 3
                    pnlInput.Visible = False
                    btnCancelCommand.Visible = False
                    EnableEditControls()
                    InputTextBox.Text = ""
                End If
                If SurveyCalculator.DistStep = 4 Then
                    SurveyCalculator.DistB = CDbl(InputTextBox.Text)
                    ' The grid distance between the two picked points is divided by
                    ' CombinedScaleFactor, which puts it in the same ground units as the typed
                    ' distances.
                    SurveyCalculator.DistBase = Math.Sqrt((SurveyCalculator.DistE2 - SurveyCalculator.DistE1) ^ 2 + _
                        (SurveyCalculator.DistN2 - SurveyCalculator.DistN1) ^ 2) / RoundingModule.CombinedScaleFactor
                    ' Law of cosines for the angle at the first point, between the base and side
                    ' DistA: cos = (a² − b² + c²)/(2ac). For example, a 3, b 4 and base 5 give (9
                    ' − 16 + 25)/30 = 0.6.
                    SurveyCalculator.CosAngle = (SurveyCalculator.DistA ^ 2 - SurveyCalculator.DistB ^ 2 + SurveyCalculator.DistBase ^ 2) / _
                        (2 * SurveyCalculator.DistA * SurveyCalculator.DistBase)
                    ' A cosine outside −1 to 1 means the three lengths cannot form a triangle; for
                    ' example, a 1, b 1 and base 5 give 25/10 = 2.5. The command is then
                    ' abandoned: the panel layout is reset, DistStep returns to 1 and
                    ' CurrentCommand is cleared.
                    If SurveyCalculator.CosAngle > 1 Or SurveyCalculator.CosAngle < -1 Then
                        MessageBox.Show(" ความยาวด้านไม่ถูกต้อง", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        pnlInput.Visible = False
                        InputTextBox.Text = ""
                        txtField2.Text = ""
                        txtField2.Visible = True
                        lblField2.Visible = True
                        InputTextBox.Width = 98
                        txtField2.Width = 98
                        ' Autoscaling is set again after the text-box widths are forced to 98, in
                        ' the same way as in the success branch.
                        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                        Me.AutoScaleMode = AutoScaleMode.Dpi
                        lblScaleField2.Visible = False
                        lblScaleField1.Visible = False
                        SurveyCalculator.DistStep = 1
                        SurveyCalculator.CurrentCommand = ""
                    Else
                        ' The three cases compute the arccosine in degrees through Atan. A
                        ' positive cosine gives 0–90°, zero gives exactly 90° without dividing by
                        ' zero, and a negative cosine gives π minus the angle for its absolute
                        ' value. With cos 0.6, Atan(0.8/0.6) gives 53.13°.
                        If SurveyCalculator.CosAngle > 0 Then
                            SurveyCalculator.AngleDeg = Math.Atan(Math.Sqrt(1 - SurveyCalculator.CosAngle ^ 2) / SurveyCalculator.CosAngle) * 180 / PiValue
                        ElseIf SurveyCalculator.CosAngle = 0 Then
                            SurveyCalculator.AngleDeg = 90
                        Else
                            SurveyCalculator.AngleDeg = (PiValue - Math.Atan(Math.Sqrt(1 - SurveyCalculator.CosAngle ^ 2) / _
                                Math.Abs(SurveyCalculator.CosAngle))) * 180 / PiValue
                        End If
                        ' The bearing for (DistE1, DistN1) to (DistE2, DistN2) is turned clockwise
                        ' by that angle. The new point is DistA, scaled to grid units, along that
                        ' bearing from the first point, and it is stored in column 55.
                        SurveyCalculator.BearingDeg = 57.29577951308238 * SurveyCalculator.CalculateBearing(SurveyCalculator.DistE1, _
                            SurveyCalculator.DistN1, SurveyCalculator.DistE2, SurveyCalculator.DistN2)
                        SurveyCalculator.BearingDeg += SurveyCalculator.AngleDeg
                        RoundingModule.MarkerEast(SurveyCalculator.DistDistPointCount, 55) = SurveyCalculator.DistE1 + SurveyCalculator.DistA * _
                            RoundingModule.CombinedScaleFactor * Math.Sin(SurveyCalculator.BearingDeg * PiValue / 180)
                        RoundingModule.MarkerNorth(SurveyCalculator.DistDistPointCount, 55) = SurveyCalculator.DistN1 + SurveyCalculator.DistA * _
                            RoundingModule.CombinedScaleFactor * Math.Cos(SurveyCalculator.BearingDeg * PiValue / 180)
                        ' The panel switches to a single name field with AddPointButton in place
                        ' of ActionButton, so the next confirmation does not come back into this
                        ' handler. DistDistPointCount is not advanced here.
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        InputTextBox.Width = 98
                        lblScaleField1.Visible = False
                        txtField2.Width = 98
                        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                        Me.AutoScaleMode = AutoScaleMode.Dpi
                        lblScaleField2.Visible = False
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        InputTextBox.Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนระยะทาง เป็นตัวเลขเท่านั้น", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If

        ' แก้ไขมุมและระยะหมุดหลักเขต
        If SurveyCalculator.CurrentCommand = "editde" Then
            ' Edits one tie measurement. Angle and distance are stored as typed at (EditRow,
            ' EditColumn), and the marker there is recomputed from them.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) Then
                RoundingModule.TieAngles(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = CDbl(InputTextBox.Text)
                RoundingModule.TieDistances(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = CDbl(txtField2.Text)
                ' The new azimuth is the tie station's back azimuth for EditColumn plus the
                ' entered angle, with both converted from degrees-minutes to decimal degrees.
                SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                    SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.TieBackAzimuths(SurveyCalculator.EditColumn)) + _
                    SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.TieAngles(SurveyCalculator.EditRow, SurveyCalculator.EditColumn))
                ' Every branch equals adding 180 and reducing modulo 360 for sums from 0 up to
                ' 720. For example, 100 + 250 = 350 gives 170, 50 + 60 = 110 gives 290, and 300 +
                ' 300 = 600 gives 60.
                If SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) >= 180 Then
                    If SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) >= 180 And _
                        SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) < 540 Then
                        SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                            SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) - 180
                    ElseIf SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) >= 540 Then
                        SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                            SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) - 540
                    End If
                Else
                    SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = _
                        SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) + 180
                End If
                ' The marker is rebuilt from the tie station of the same column, using Cos for
                ' north, Sin for east and the distance scaled by CombinedScaleFactor.
                RoundingModule.MarkerNorth(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = RoundingModule.TieStationNorth(SurveyCalculator.EditColumn) + _
                    RoundingModule.CombinedScaleFactor * RoundingModule.TieDistances(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * _
                    Math.Cos(SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * PiValue / 180)
                RoundingModule.MarkerEast(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) = RoundingModule.TieStationEast(SurveyCalculator.EditColumn) + _
                    RoundingModule.CombinedScaleFactor * RoundingModule.TieDistances(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * _
                    Math.Sin(SurveyCalculator.EditedTieAzimuths(SurveyCalculator.EditRow, SurveyCalculator.EditColumn) * PiValue / 180)
                Me.Refresh()
                label1.Text = "เลือกหมุดหลักเขตที่ต้องการต่อไป "
                label2.Text = ""
                btnCancelCommand.Visible = True
                ' DrawMode 2 leaves the edit command open, so the next boundary marker can be
                ' chosen.
                SurveyCalculator.DrawMode = 2
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                SecondInputTextBox.Visible = False
                lblField3.Visible = False
                lblField1.Font = SurveyCalculator.TahomaRegularFont
                lblField2.Font = SurveyCalculator.TahomaRegularFont
            Else
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนค่ามุม", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าระยะราบ", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    txtField2.Focus()
                End If
            End If
        End If

        ' แบ่งแปลงตามเนื้อที่ แนวขนานเส้นเดียว
        If SurveyCalculator.CurrentCommand = "1p" Then
            ' Area split with one new point on a given line. The typed area is converted, the
            ' point is solved so that it closes the required area with Slot(1) and
            ' Slot(OnePointSlot), and a name is then requested.
            If IsNumeric(InputTextBox.Text) Then
                ' The UnitMode test picks the area conversion. One branch converts to square
                ' metres and multiplies by CombinedScaleFactor squared, because area scales with
                ' the square of a linear factor: a factor of 0.9996 turns 1000 into about 999.2.
                ' The other branch converts to rai without scaling.
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.TargetArea = SurveyCalculator.RaiNganWaCodeToSquareMetres(CSng(InputTextBox.Text)) * RoundingModule.CombinedScaleFactor ^ 2
                Else
                    SurveyCalculator.TargetArea = SurveyCalculator.RaiNganWaCodeToRai(CDbl(InputTextBox.Text))
                End If
                ' AreaOffset is taken off before any branch solves, so all three solutions aim at
                ' the reduced target.
                SurveyCalculator.TargetArea -= SurveyCalculator.AreaOffset
                ' The point lies on the line through (LineE1, LineN1) and (LineE2, LineN2),
                ' written as E = LineSlope·N + LineIntercept, where the slope is east change per
                ' north change. When LineN1 equals LineN2 this Double division gives infinity
                ' rather than an exception, and that case has its own branch below.
                SurveyCalculator.LineSlope = (SurveyCalculator.LineE2 - SurveyCalculator.LineE1) / (SurveyCalculator.LineN2 - SurveyCalculator.LineN1)
                SurveyCalculator.LineIntercept = -SurveyCalculator.LineSlope * SurveyCalculator.LineN1 + SurveyCalculator.LineE1
                ' AreaTerm is twice the target area adjusted by the intercept terms of the
                ' shoelace sum over SlotN(1) and SlotN(OnePointSlot). The new point enters that
                ' sum linearly, so a single division yields N.
                SurveyCalculator.AreaTerm = 2 * SurveyCalculator.TargetArea - SurveyCalculator.LineIntercept * SurveyCalculator.SlotN(1) + _
                    SurveyCalculator.LineIntercept * SurveyCalculator.SlotN(SurveyCalculator.OnePointSlot)
                ' A line of constant east fixes E at LineE1 and solves N. For example, Slot(1) at
                ' E 0, N 0, Slot(OnePointSlot) at E 10, N 0, LineE1 5 and a target of 20 give (40
                ' − 0 + 0)/10 = 4: a triangle of base 10 and height 4. The general formula with
                ' slope 0 gives the same result.
                If SurveyCalculator.LineE1 = SurveyCalculator.LineE2 Then
                    SurveyCalculator.RootA = (2 * SurveyCalculator.TargetArea - SurveyCalculator.LineE1 * SurveyCalculator.SlotN(1) + _
                        SurveyCalculator.SlotN(SurveyCalculator.OnePointSlot) * SurveyCalculator.LineE1) / _
                        (SurveyCalculator.SlotE(SurveyCalculator.OnePointSlot) - SurveyCalculator.SlotE(1))
                    ' A root is accepted only strictly between the line's two end points, so a
                    ' root exactly on an end point is rejected as well.
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MarkerNorth(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MarkerEast(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.LineE1
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        InputTextBox.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                ElseIf SurveyCalculator.LineN1 = SurveyCalculator.LineN2 Then
                    SurveyCalculator.RootA = (2 * SurveyCalculator.TargetArea - SurveyCalculator.SlotE(SurveyCalculator.OnePointSlot) * SurveyCalculator.LineN1 + _
                        SurveyCalculator.SlotE(1) * SurveyCalculator.LineN1) / _
                        (SurveyCalculator.SlotN(1) - SurveyCalculator.SlotN(SurveyCalculator.OnePointSlot))
                    If SurveyCalculator.RootA > SurveyCalculator.LineE1 And SurveyCalculator.RootA < SurveyCalculator.LineE2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineE2 And SurveyCalculator.RootA < SurveyCalculator.LineE1 Then
                        RoundingModule.MarkerEast(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MarkerNorth(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.LineN1
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        InputTextBox.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                Else
                    ' General case: N is AreaTerm divided by the slope-weighted difference of the
                    ' two slot points, and E then follows from the line equation.
                    SurveyCalculator.RootA = SurveyCalculator.AreaTerm / (SurveyCalculator.SlotE(SurveyCalculator.OnePointSlot) + _
                        SurveyCalculator.LineSlope * SurveyCalculator.SlotN(1) - _
                        SurveyCalculator.LineSlope * SurveyCalculator.SlotN(SurveyCalculator.OnePointSlot) - SurveyCalculator.SlotE(1))
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MarkerNorth(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.RootA
                        RoundingModule.MarkerEast(SurveyCalculator.SplitOnePointCount, 54) = SurveyCalculator.LineSlope * _
                            RoundingModule.MarkerNorth(SurveyCalculator.SplitOnePointCount, 54) + SurveyCalculator.LineIntercept
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        InputTextBox.Focus()
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนเนื้อที่ เป็นตัวเลขเท่านั้น", "ERR", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If

        ' แบ่งแปลงตามเนื้อที่ และภาคทิศ
        If SurveyCalculator.CurrentCommand = "2p" Then
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) Then
                If SurveyCalculator.UnitMode = "" Then
                    SurveyCalculator.SplitArea = SurveyCalculator.RaiNganWaCodeToSquareMetres(CSng(txtField2.Text)) * RoundingModule.CombinedScaleFactor ^ 2
                Else
                    SurveyCalculator.SplitArea = SurveyCalculator.RaiNganWaCodeToRai(CDbl(txtField2.Text))
                End If
                ' The azimuth is converted from degrees-minutes to decimal degrees before its
                ' tangent is used below.
                SurveyCalculator.SplitAzimuth = SurveyCalculator.DegreesMinutesToDecimal(CDbl(InputTextBox.Text))
                SurveyCalculator.SplitArea -= SurveyCalculator.SplitAreaOffset
                SurveyCalculator.LineSlope = (SurveyCalculator.LineE1 - SurveyCalculator.LineE2) / (SurveyCalculator.LineN1 - SurveyCalculator.LineN2)
                SurveyCalculator.Line2Slope = (SurveyCalculator.LineE3 - SurveyCalculator.LineE4) / (SurveyCalculator.LineN3 - SurveyCalculator.LineN4)
                SurveyCalculator.LineConstant = -SurveyCalculator.LineSlope * SurveyCalculator.LineN1 + SurveyCalculator.LineE1
                SurveyCalculator.Line2Constant = -SurveyCalculator.Line2Slope * SurveyCalculator.LineN3 + SurveyCalculator.LineE3
                SurveyCalculator.CoefP = (SurveyCalculator.LineSlope - Math.Tan(SurveyCalculator.SplitAzimuth * PiValue / 180)) / _
                    (SurveyCalculator.Line2Slope - Math.Tan(SurveyCalculator.SplitAzimuth * PiValue / 180))
                SurveyCalculator.CoefQ = (SurveyCalculator.LineConstant - SurveyCalculator.Line2Constant) / _
                    (SurveyCalculator.Line2Slope - Math.Tan(SurveyCalculator.SplitAzimuth * PiValue / 180))
                SurveyCalculator.CoefR = SurveyCalculator.Line2Slope * SurveyCalculator.CoefP
                SurveyCalculator.CoefS = SurveyCalculator.Line2Slope * SurveyCalculator.CoefQ + SurveyCalculator.Line2Constant
                ' Putting both ends of the dividing line into the shoelace sum with Slot(1) and
                ' Slot(TwoPointSlot) makes twice the area quadratic in N: QuadA·N² + QuadB·N +
                ' QuadC = 0, with −2·SplitArea folded into QuadC.
                SurveyCalculator.QuadA = SurveyCalculator.CoefR - SurveyCalculator.CoefP * SurveyCalculator.LineSlope
                SurveyCalculator.QuadB = SurveyCalculator.SlotE(SurveyCalculator.TwoPointSlot) * SurveyCalculator.CoefP + SurveyCalculator.CoefS + _
                    SurveyCalculator.LineSlope * SurveyCalculator.SlotN(1) - _
                    SurveyCalculator.SlotN(SurveyCalculator.TwoPointSlot) * SurveyCalculator.CoefR - _
                    SurveyCalculator.CoefQ * SurveyCalculator.LineSlope - SurveyCalculator.CoefP * SurveyCalculator.LineConstant - _
                    SurveyCalculator.SlotE(1)
                SurveyCalculator.QuadC = SurveyCalculator.CoefQ * SurveyCalculator.SlotE(SurveyCalculator.TwoPointSlot) + _
                    SurveyCalculator.LineConstant * SurveyCalculator.SlotN(1) - _
                    SurveyCalculator.CoefS * SurveyCalculator.SlotN(SurveyCalculator.TwoPointSlot) - _
                    SurveyCalculator.CoefQ * SurveyCalculator.LineConstant - 2 * SurveyCalculator.SplitArea
                SurveyCalculator.Discriminant = SurveyCalculator.QuadB ^ 2 - 4 * SurveyCalculator.QuadA * SurveyCalculator.QuadC
                If SurveyCalculator.Discriminant <= 0 Then
                    If SurveyCalculator.Discriminant = 0 Then
                        SurveyCalculator.RootA = -SurveyCalculator.QuadB / (2 * SurveyCalculator.QuadA)
                        If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                            SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                            RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.RootA
                            RoundingModule.MarkerEast(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.LineSlope * _
                                RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) + SurveyCalculator.LineConstant
                            TitleLabel.Text = "กรุณาป้อนข้อมูล"
                            lblField1.Text = "ชื่อหมุด"
                            lblField2.Text = ""
                            txtField2.Visible = False
                            InputTextBox.Text = ""
                            lblField3.Text = ""
                            SecondInputTextBox.Visible = False
                            btnCancel.Visible = True
                            ActionButton.Visible = False
                            AddPointButton.Visible = True
                            InputTextBox.Focus()
                            ' The two info labels are hidden only when a point is placed; after a
                            ' warning they stay as they were.
                            InfoLabel.Visible = False
                            LabelInfoB.Visible = False
                        Else
                            MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
                            InputTextBox.Focus()
                        End If
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                Else
                    SurveyCalculator.RootA = (-SurveyCalculator.QuadB - Math.Sqrt(SurveyCalculator.Discriminant)) / (2 * SurveyCalculator.QuadA)
                    SurveyCalculator.RootB = (-SurveyCalculator.QuadB + Math.Sqrt(SurveyCalculator.Discriminant)) / (2 * SurveyCalculator.QuadA)
                    If SurveyCalculator.RootA > SurveyCalculator.LineN1 And SurveyCalculator.RootA < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootA > SurveyCalculator.LineN2 And SurveyCalculator.RootA < SurveyCalculator.LineN1 Then
                        RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.RootA
                        RoundingModule.MarkerEast(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.LineSlope * _
                            RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) + SurveyCalculator.LineConstant
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        btnNext.Visible = False
                        InputTextBox.Focus()
                        InfoLabel.Visible = False
                        LabelInfoB.Visible = False
                    ElseIf SurveyCalculator.RootB > SurveyCalculator.LineN1 And SurveyCalculator.RootB < SurveyCalculator.LineN2 Or _
                        SurveyCalculator.RootB > SurveyCalculator.LineN2 And SurveyCalculator.RootB < SurveyCalculator.LineN1 Then
                        RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.RootB
                        RoundingModule.MarkerEast(SurveyCalculator.SplitTwoPointCount, 53) = SurveyCalculator.LineSlope * _
                            RoundingModule.MarkerNorth(SurveyCalculator.SplitTwoPointCount, 53) + SurveyCalculator.LineConstant
                        TitleLabel.Text = "กรุณาป้อนข้อมูล"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Text = ""
                        txtField2.Visible = False
                        InputTextBox.Text = ""
                        lblField3.Text = ""
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        ActionButton.Visible = False
                        AddPointButton.Visible = True
                        InputTextBox.Focus()
                        InfoLabel.Visible = False
                        LabelInfoB.Visible = False
                    Else
                        MessageBox.Show("ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                End If
            Else
                ' Both checks run independently, so two bad fields give two warnings and focus
                ' ends on the azimuth field.
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนเนื้อที่ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    txtField2.Focus()
                End If
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนภาคทิศ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
            End If
        End If

        ' ค่า k และความสูงเฉลี่ย
        If SurveyCalculator.CurrentCommand = "pen" Then
            ' Sets the scale factor k and the mean height, from which CombinedScaleFactor is
            ' derived for the distance and area commands above.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) Then
                ' The text copies are normalised through Val, so "0.99960" is kept as "0.9996".
                RoundingModule.KFactorText = CStr(Val(InputTextBox.Text))
                RoundingModule.MeanHeightText = CStr(Val(txtField2.Text))
                RoundingModule.ScaleFactorK = Val(InputTextBox.Text)
                RoundingModule.MeanHeight = Val(txtField2.Text)
                ' HeightFactor is 6358211.105 / (6358211.105 + MeanHeight), which is exactly 1 at
                ' height 0 and just under 1 for positive heights. CombinedScaleFactor is that
                ' times k, so k 0.9996 at height 0 gives 0.9996. This block does not recompute
                ' coordinates already stored.
                RoundingModule.HeightFactor = 6358211.105 / (6358211.105 + RoundingModule.MeanHeight)
                RoundingModule.CombinedScaleFactor = RoundingModule.HeightFactor * RoundingModule.ScaleFactorK
                pnlInput.Visible = False
                SecondInputTextBox.Visible = False
                lblField3.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                SecondInputTextBox.Text = ""
                btnCancel.Visible = True
            Else
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนค่า k เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    txtField2.Focus()
                End If
            End If
        End If

        ' เปลี่ยนชื่อหมุด
        If SurveyCalculator.CurrentCommand = "rename" Then
            ' RenameTarget picks the table to edit: 1 for MarkerNames, 2 for TraverseNames, 4 for
            ' SideShotNames. Any other value makes this block do nothing.
            Select Case SurveyCalculator.RenameTarget
                Case 1
                    If InputTextBox.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดหลักเขต", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    ElseIf Not SurveyCalculator.MarkerNameExists(SurveyCalculator.MoveIndex, SurveyCalculator.MoveIndex, _
                        InputTextBox.Text) Or SurveyCalculator.AllowDuplicateNames = 1 Then
                        ' The name goes to row MoveGroup, column MoveIndex of MarkerNames.
                        RoundingModule.MarkerNames(SurveyCalculator.MoveGroup, SurveyCalculator.MoveIndex) = InputTextBox.Text
                        Me.Refresh()
                        label1.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        label2.Text = ""
                        btnCancelCommand.Visible = True
                        SurveyCalculator.DrawMode = 2
                        pnlInput.Visible = False
                        InputTextBox.Text = ""
                        txtField2.Text = ""
                        SecondInputTextBox.Visible = False
                        lblField3.Visible = False
                        lblField1.Font = SurveyCalculator.TahomaRegularFont
                        lblField2.Font = SurveyCalculator.TahomaRegularFont
                        ' LabelRenamed records that a rename happened, and DrawMode 2 keeps the
                        ' command open for the next pick.
                        SurveyCalculator.LabelRenamed = 1
                    Else
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    End If
                Case 2
                    If InputTextBox.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดวงรอบ", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    ElseIf ContainsTraverseName(InputTextBox.Text) Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    Else
                        ' Traverse names are indexed by PickKind alone. HitTestTraversePoint
                        ' returns hitLabel from this same TraverseNames array, so a rename shows
                        ' up in later hit tests.
                        RoundingModule.TraverseNames(SurveyCalculator.PickKind) = InputTextBox.Text
                        Me.Refresh()
                        label1.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        label2.Text = ""
                        btnCancelCommand.Visible = True
                        SurveyCalculator.DrawMode = 2
                        pnlInput.Visible = False
                        InputTextBox.Text = ""
                        txtField2.Text = ""
                        SecondInputTextBox.Visible = False
                        lblField3.Visible = False
                        lblField1.Font = SurveyCalculator.TahomaRegularFont
                        lblField2.Font = SurveyCalculator.TahomaRegularFont
                        SurveyCalculator.LabelRenamed = 1
                    End If
                Case 4
                    If InputTextBox.Text = "" Then
                        MessageBox.Show("กรุณาป้อนชื่อหมุดโด่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    ElseIf ContainsSideShotName(InputTextBox.Text) Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "ERR", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                            MessageBoxDefaultButton.Button1)
                        InputTextBox.Focus()
                    Else
                        ' Side-shot names are addressed by (MoveStationGroup, MoveStationIndex).
                        RoundingModule.SideShotNames(SurveyCalculator.MoveStationGroup, SurveyCalculator.MoveStationIndex) = InputTextBox.Text
                        Me.Refresh()
                        label1.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อต่อไป"
                        label2.Text = ""
                        btnCancelCommand.Visible = True
                        SurveyCalculator.DrawMode = 2
                        pnlInput.Visible = False
                        InputTextBox.Text = ""
                        txtField2.Text = ""
                        SecondInputTextBox.Visible = False
                        lblField3.Visible = False
                        lblField1.Font = SurveyCalculator.TahomaRegularFont
                        lblField2.Font = SurveyCalculator.TahomaRegularFont
                        SurveyCalculator.LabelRenamed = 1
                    End If
            End Select
        End If

        ' เปลี่ยนเลขที่ดินและหน้าสำรวจของแปลง
        If SurveyCalculator.CurrentCommand = "renameplang" Then
            ' Both fields must be numeric here, so the empty-pair allowance of the parcel commands
            ' does not apply. ParcelKind 2 writes the separate-parcel arrays and 3 the
            ' remain-parcel arrays at ParcelIndex. Any other kind stores nothing but still
            ' refreshes and sets ParcelRenamed.
            If IsNumeric(InputTextBox.Text) And IsNumeric(txtField2.Text) Then
                If SurveyCalculator.ParcelKind = 2 Then
                    ' Val followed by CLng rounds a fraction to the nearest whole number, with
                    ' halves going to the even neighbour, so "12.5" stores 12 and "13.5" stores
                    ' 14.
                    SurveyCalculator.SeparateLandNo(SurveyCalculator.ParcelIndex) = CLng(Val(InputTextBox.Text))
                    SurveyCalculator.SeparateSurveyPage(SurveyCalculator.ParcelIndex) = CLng(Val(txtField2.Text))
                ElseIf SurveyCalculator.ParcelKind = 3 Then
                    SurveyCalculator.RemainLandNo(SurveyCalculator.ParcelIndex) = CLng(Val(InputTextBox.Text))
                    SurveyCalculator.RemainSurveyPage(SurveyCalculator.ParcelIndex) = CLng(Val(txtField2.Text))
                End If
                Me.Refresh()
                label1.Text = "เลือกแปลงที่ดิน ต่อไป"
                label2.Text = ""
                btnCancelCommand.Visible = True
                SurveyCalculator.DrawMode = 2
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                SecondInputTextBox.Visible = False
                lblField3.Visible = False
                lblField1.Font = SurveyCalculator.TahomaRegularFont
                lblField2.Font = SurveyCalculator.TahomaRegularFont
                ' ParcelRenamed records that a parcel was renamed, and DrawMode 2 keeps parcel
                ' picking open for the next one.
                SurveyCalculator.ParcelRenamed = 1
            Else
                If Not IsNumeric(InputTextBox.Text) Then
                    MessageBox.Show("กรุณาป้อนเลขที่ดิน เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
                If Not IsNumeric(txtField2.Text) Then
                    MessageBox.Show("กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น", "ERR", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
                    InputTextBox.Focus()
                End If
            End If
        End If
    End Sub

End Class
