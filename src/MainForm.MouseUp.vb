' Moves each interactive drafting command on the survey form forward when the pen is lifted, using
' the step counters, counts and selection fields held on SurveyCalculator. A first block re-tests
' the pointer against traverse points, boundary marker labels, side shots and parcels. It disposes
' the selection graphics and decides whether to repaint. Then one block per CurrentCommand value
' moves that command's step, fills the result labels, asks for confirmation or opens the input
' panel for the buttons to consume. The even step values these blocks react to are set outside
' this handler, and the blocks run in order in the same event. ToolMode zoom is finished
' independently of whichever main command is active.
Option Explicit On

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Runs on pen-up. It moves the active step on, based on CurrentCommand (the main mode) and
    ''' ToolMode (an overlay such as zoom). Most modes act only on even step values and move them
    ''' to the next odd one; steps not listed are left unchanged.
    ''' </summary>
    Private Sub MainForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' The whole hit-test block is skipped for move, rename, xy and the move2p tool, so
        ' SelectionGraphics is not disposed here for them. VB's And does not short-circuit, so all
        ' four string comparisons are always evaluated.
        If SurveyCalculator.CurrentCommand <> "move" And SurveyCalculator.CurrentCommand <> "rename" And SurveyCalculator.CurrentCommand <> "xy" And SurveyCalculator.ToolMode <> "move2p" Then

            ' Traverse points are re-tested only with no command or in the ask commands. On a hit,
            ' the index and name fields passed in are filled for later blocks to read.
            If SurveyCalculator.CurrentCommand = "" Or SurveyCalculator.CurrentCommand = "ask" Or SurveyCalculator.CurrentCommand = "askdistaz" Or SurveyCalculator.CurrentCommand = "rename" Then
                If HitTestTraversePoint(e.X, e.Y, SurveyCalculator.TraversePointIndex, SurveyCalculator.TraversePointName, True) Then
                    ' Every hit disposes SelectionGraphics, whatever the repaint decision that
                    ' follows.
                    SurveyCalculator.SelectionGraphics.Dispose()
                    ' Three-way repaint rule. Commands outside total, seperate, remain, ask and
                    ' askdistaz repaint at once. The three parcel-building commands repaint only
                    ' when PointHit is False, so an accepted corner stays drawn. The ask commands
                    ' never repaint here and leave that to their own blocks further down.
                    If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" And SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            ' Marker labels are tested in every command except xy and the three parcel-editing
            ' commands. In total, seperate and remain, HitTestMarkerLabel therefore runs twice on
            ' the same pen-up: once here and once in that command's own block.
            If SurveyCalculator.CurrentCommand <> "xy" And SurveyCalculator.CurrentCommand <> "renameplang" And SurveyCalculator.CurrentCommand <> "delplang" And SurveyCalculator.CurrentCommand <> "changenoplang" Then
                If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    ' Same three-way repaint rule as in the traverse-point block above.
                    If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" And SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            If SurveyCalculator.CurrentCommand = "" Or SurveyCalculator.CurrentCommand = "ask" Or SurveyCalculator.CurrentCommand = "askdistaz" Or SurveyCalculator.CurrentCommand = "rename" Then
                ' Side shots use the same command list and repaint rule as traverse points, and
                ' write the hit into StationGroup, StationIndex and StationName.
                If HitTestSideShot(e.X, e.Y, SurveyCalculator.StationGroup, SurveyCalculator.StationIndex, SurveyCalculator.StationName, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" And SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.CurrentCommand <> "ask" And SurveyCalculator.CurrentCommand <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            ' Parcels are tested only with no command or in delplang, changenoplang and
            ' renameplang. A hit always repaints, with no PointHit condition. ParcelIndex and
            ' ParcelKind set here are read by the delplang and changenoplang blocks below.
            If SurveyCalculator.CurrentCommand = "" Or SurveyCalculator.CurrentCommand = "delplang" Or SurveyCalculator.CurrentCommand = "changenoplang" Or SurveyCalculator.CurrentCommand = "renameplang" Then
                If HitTestParcel(e.X, e.Y, SurveyCalculator.ParcelIndex, SurveyCalculator.ParcelKind, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    Me.Refresh()
                End If
            End If

        End If

        ' askdistaz measures distance and azimuth between picked points. Case 3 reports the pair
        ' just picked and chains the next measurement. Case 2 resets the labels to the
        ' second-point prompt.
        If SurveyCalculator.CurrentCommand = "askdistaz" Then
            Select Case SurveyCalculator.AskStep
                Case 3
                    Me.Refresh()
                    ' Select Case reads AskStep once. Setting it to 2 here does not run Case
                    ' 2 in the same event; Case 2 runs on the next pen-up.
                    SurveyCalculator.AskStep = 2
                    ' The From and To names come from the picks made before this pen-up. They are
                    ' shown before AskFromName is overwritten below.
                    label1.Text = "หมุด " & SurveyCalculator.AskFromName & "  ->  " & SurveyCalculator.AskToName
                    ' The raw distance is shown when lblScale reads "x 1". Otherwise ScaleUnit is
                    ' compared with a resource string to choose dividing by 40 (four decimals) or
                    ' multiplying by 40 (three decimals). For example, AskDistance 100 shows as
                    ' 2.5000 or 4000.000. The azimuth is stored in radians: PiValue/2 becomes 90
                    ' degrees before FormatDegreesMinutes.
                    If lblScale.Text = "x 1" Then
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AskDistance, SurveyCalculator.DisplayText) & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
                    ElseIf SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("appa", 1527648131) Then
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AskDistance / 40, "0.0000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
                    Else
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AskDistance * 40, "0.000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / PiValue)
                    End If
                    ' The second point becomes the first point of the next leg, so successive
                    ' picks measure a chain: A to B, then B to C, and so on.
                    SurveyCalculator.AskFromName = SurveyCalculator.AskToName
                    ' The hint is shown only after a result, to prompt for the next second point.
                    HintLabel.Visible = True
                    HintLabel.Text = " เลือกหมุดที่สองต่อไป"
                ' Case 2 does not change AskStep. It only repaints and clears the previous result
                ' text.
                Case 2
                    Me.Refresh()
                    label1.Text = "เลือกหมุดสอง"
                    label2.Text = " "
                    HintLabel.Visible = False
            End Select
        End If

        ' delplang Case 2 asks for confirmation with a message box chosen by ParcelKind, where 1,
        ' 2 and 3 are the total, separate and remain parcel kinds.
        If SurveyCalculator.CurrentCommand = "delplang" Then
            Select Case SurveyCalculator.DeleteParcelStep
                Case 2
                    Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
                    Dim answer As DialogResult
                    Select Case SurveyCalculator.ParcelKind
                        Case 1
                            answer = MessageBox.Show("ลบแปลงรวม", "ยืนยันการลบรูปแปลงรวม", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                        Case 2
                            ' The separate-parcel prompt shows SeparateNumber at ParcelIndex, the
                            ' number the user assigned, not the array slot.
                            answer = MessageBox.Show("ลบแปลงแยกที่ " & CStr(SurveyCalculator.SeparateNumber(SurveyCalculator.ParcelIndex)), "ยืนยันการลบรูปแปลงแยก", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                        Case 3
                            answer = MessageBox.Show("ลบแปลงคง", "ยืนยันการลบรูปแปลงคง", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                    End Select
                    ' MessageBoxDefaultButton.Button2 makes No the default. If ParcelKind
                    ' is not 1, 2 or 3, no dialog is shown and answer keeps its default value,
                    ' which is not No. The next Select then matches nothing, so only the step
                    ' reset and the repaint happen.
                    If answer = DialogResult.No Then
                        ' On No, the step returns to 1 and the handler exits at once, so none of
                        ' the later command blocks run for this pen-up.
                        SurveyCalculator.DeleteParcelStep = 1
                        Me.Refresh()
                        Exit Sub
                    End If
                    ' Deletion only clears the kind's active flag at ParcelIndex. Vertex data and
                    ' counts stay in place, and the slots of other parcels do not shift.
                    Select Case SurveyCalculator.ParcelKind
                        Case 3
                            SurveyCalculator.RemainActive(SurveyCalculator.ParcelIndex) = 0
                        Case 2
                            SurveyCalculator.SeparateActive(SurveyCalculator.ParcelIndex) = 0
                        Case 1
                            SurveyCalculator.TotalActive(SurveyCalculator.ParcelIndex) = 0
                    End Select
                    ' Returning the step to 1 lets the next pick choose another parcel to delete
                    ' without leaving the command.
                    SurveyCalculator.DeleteParcelStep = 1
                    Me.Refresh()
            End Select
        End If

        ' total builds a total-parcel outline from successive boundary-marker hits. ParcelStep
        ' drives the order: step 2 takes the first corner, step 3 takes further corners, and step
        ' 4 closes the outline.
        If SurveyCalculator.CurrentCommand = "total" Then
            If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                ' ShowMarkers is set on any boundary hit, even one that PointHit does not accept
                ' as a corner.
                SurveyCalculator.ShowMarkers = 1
                ' Only corners accepted by PointHit count. A hit that PointHit rejects leaves the
                ' step and counts unchanged.
                Select Case SurveyCalculator.ParcelStep
                    Case 2
                        If SurveyCalculator.PointHit Then
                            ' The vertex count grows only in steps 2 and 3: one for the first
                            ' corner and one per later corner. A step-2 corner followed by three
                            ' step-3 corners gives 4, and the step-4 tap adds none.
                            SurveyCalculator.TotalVertexCount(SurveyCalculator.TotalParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.ParcelStep = 3
                            ' The first corner disposes the selection graphics without a repaint,
                            ' and the step moves to 3.
                            SurveyCalculator.SelectionGraphics.Dispose()
                            ' PointHit is cleared after each accepted corner, so the next pen-up
                            ' needs a fresh hit to count.
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            ' In step 3 the repaint comes before the count, so it shows the
                            ' outline as it stood before this corner was counted.
                            Me.Refresh()
                            SurveyCalculator.TotalVertexCount(SurveyCalculator.TotalParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.ShowMarkers = 1
                            Me.Refresh()
                            ' The modal message box blocks until OK. The labels below change only
                            ' after it closes.
                            MessageBox.Show("ได้รูปครบแล้ว", "คำนวณเนื้อที่แปลงรวม", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                            label1.Text = "แปลงรวม"
                            ' TotalArea at the current TotalParcelCount is read before the count
                            ' moves on, so the area shown belongs to the parcel just closed.
                            label2.Text = "เนื้อที่รวม =" & SurveyCalculator.FormatLandArea(SurveyCalculator.TotalArea(SurveyCalculator.TotalParcelCount))
                            ' Finishing clears CurrentCommand and ParcelStep and moves TotalParcelCount to the
                            ' next slot, so the next total parcel does not overwrite this one.
                            SurveyCalculator.CurrentCommand = ""
                            SurveyCalculator.TotalParcelCount += 1
                            SurveyCalculator.ParcelStep = 0
                            SurveyCalculator.PointHit = False
                            ' Hiding the total panel and label and calling EnableEditControls
                            ' returns the form to its idle state.
                            pnlTotal.Visible = False
                            lblTotal.Visible = False
                            EnableEditControls()
                        End If
                End Select
            End If
        End If

        ' seperate follows the same corner steps as total, but uses the SeparateVertexCount and
        ' SeparateParcelCount fields.
        If SurveyCalculator.CurrentCommand = "seperate" Then
            If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                SurveyCalculator.ShowMarkers = 1
                Select Case SurveyCalculator.ParcelStep
                    Case 2
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.SeparateVertexCount(SurveyCalculator.SeparateParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.ParcelStep = 3
                            SurveyCalculator.SelectionGraphics.Dispose()
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            Me.Refresh()
                            SurveyCalculator.SeparateVertexCount(SurveyCalculator.SeparateParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.ShowMarkers = 1
                            Me.Refresh()
                            ' Unlike the total case, closing a separate parcel leaves CurrentCommand,
                            ' SeparateParcelCount and ParcelStep unchanged. It only records the id and
                            ' opens the input panel, prefilled with the parcel's current number.
                            SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount) = SurveyCalculator.SeparateParcelCount
                            ' The input panel is set up with three fields: land number, survey
                            ' page and parcel number, with focus on the parcel number.
                            pnlInput.Visible = True
                            ActionButton.Visible = False
                            lblField2.Visible = True
                            InputTextBox.Visible = True
                            txtField2.Visible = True
                            TitleLabel.Text = "แปลงแยก"
                            lblField3.Text = "แปลงแยกที่"
                            lblField1.Text = "เลขที่ดิน"
                            lblField3.Visible = True
                            lblField2.Text = "หน้าสำรวจ"
                            SecondInputTextBox.Visible = True
                            ActionButton.Visible = True
                            AddPointButton.Visible = False
                            btnCancel.Visible = True
                            btnNext.Visible = False
                            SecondInputTextBox.Text = CStr(SurveyCalculator.SeparateNumber(SurveyCalculator.SeparateParcelCount))
                            SecondInputTextBox.Focus()
                            SurveyCalculator.PointHit = False
                        End If
                End Select
            End If
        End If

        ' remain repeats the corner steps for the remaining parcel, using RemainVertexCount at
        ' RemainParcelCount.
        If SurveyCalculator.CurrentCommand = "remain" Then
            If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                SurveyCalculator.ShowMarkers = 1
                Select Case SurveyCalculator.ParcelStep
                    Case 2
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.RemainVertexCount(SurveyCalculator.RemainParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.ParcelStep = 3
                            SurveyCalculator.SelectionGraphics.Dispose()
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            Me.Refresh()
                            SurveyCalculator.RemainVertexCount(SurveyCalculator.RemainParcelCount) += 1
                            label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            label2.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.ShowMarkers = 1
                            Me.Refresh()
                            ' Unlike seperate, the closing step hides the parcel-number field and
                            ' its box and focuses the land-number box. The counts and step stay as
                            ' they are.
                            pnlInput.Visible = True
                            ActionButton.Visible = False
                            lblField2.Visible = True
                            txtField2.Visible = True
                            TitleLabel.Text = "แปลงคง"
                            lblField1.Text = "เลขที่ดิน"
                            lblField2.Text = "หน้าสำรวจ"
                            lblField3.Visible = False
                            lblField3.Text = ""
                            SecondInputTextBox.Visible = False
                            ActionButton.Visible = True
                            AddPointButton.Visible = False
                            btnCancel.Visible = True
                            btnNext.Visible = False
                            InputTextBox.Focus()
                            SurveyCalculator.PointHit = False
                        End If
                End Select
            End If
        End If

        ' pen opens the boundary-marker name panel.
        If SurveyCalculator.CurrentCommand = "pen" Then
            ' The panel is set up only when it is hidden. Later pen-ups while it is open do not
            ' reset its labels or move focus.
            If Not pnlInput.Visible Then
                pnlInput.Visible = True
                TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                lblField1.Text = "ชื่อหมุด"
                lblField2.Visible = False
                txtField2.Visible = False
                btnCancel.Visible = False
                AddPointButton.Visible = True
                btnNext.Visible = False
                InputTextBox.Focus()
            End If
        End If

        ' Zoom is tracked in ToolMode, so it can finish on top of any main mode. The hint label
        ' is shown again only for the ask modes, which use it.
        If SurveyCalculator.ToolMode = "zoom" Then
            ' Only step 2 finishes a zoom. Other ZoomStep values pass through unchanged.
            Select Case SurveyCalculator.ZoomStep
                Case 2
                    ' ZoomDone stays True after this handler returns, while ZoomStep goes back to
                    ' 0.
                    SurveyCalculator.ZoomDone = True
                    SurveyCalculator.ZoomStep = 0
                    ' The zoom prompt is cleared and hidden.
                    ZoomLabel.Text = ""
                    ZoomLabel.Visible = False
                    If SurveyCalculator.CurrentCommand = "ask" Or SurveyCalculator.CurrentCommand = "askdistaz" Then
                        HintLabel.Visible = True
                    End If
                    Me.Refresh()
                    ' ZoomActive and ToolMode are cleared after the repaint, so that repaint
                    ' still runs with the zoom state set.
                    SurveyCalculator.ZoomActive = False
                    SurveyCalculator.ToolMode = ""
            End Select
        End If

        ' findsta: step 2 moves to step 3 with the foresight prompt. Step 4 opens the find-station
        ' panel, and odd steps pass through.
        If SurveyCalculator.CurrentCommand = "findsta" Then
            Select Case SurveyCalculator.FindStep
                Case 2
                    label1.Text = "เลือกหมุดธงหน้า (ด้านขวา)"
                    label2.Text = ""
                    SurveyCalculator.FindStep = 3
                Case 4
                    label1.Text = ""
                    label2.Text = ""
                    findStationPanel.Visible = True
                    ' Both scale labels show "x40" when ScaleUnit equals a resource string, and
                    ' "/40" otherwise. This only labels the entry; no value is converted here.
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("cjdh", 1221751589) Then
                        lblScaleFind2.Text = "x40"
                        lblScaleFind1.Text = "x40"
                    Else
                        lblScaleFind2.Text = "/40"
                        lblScaleFind1.Text = "/40"
                    End If
                    ' Focus goes to the first distance box so the user can type at once.
                    findDist1TextBox.Focus()
            End Select
        End If

        ' inter takes four picks: steps 2, 4 and 6 move to the next odd step with a prompt for the
        ' next line end. Step 8 opens the name panel without changing InterStep.
        If SurveyCalculator.CurrentCommand = "inter" Then
            Select Case SurveyCalculator.InterStep
                Case 2
                    label1.Text = "เลือกหมุดปลายของเส้นที่หนึ่ง"
                    label2.Text = ""
                    SurveyCalculator.InterStep = 3
                Case 4
                    label1.Text = "เลือกหมุดแรกของเส้นที่สอง"
                    label2.Text = ""
                    SurveyCalculator.InterStep = 5
                Case 6
                    label1.Text = "เลือกหมุดปลายของเส้นที่สอง"
                    label2.Text = ""
                    SurveyCalculator.InterStep = 7
                Case 8
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
            End Select
        End If

        ' CurrentCommand is compared with a resource string rather than a literal. The PerpStep
        ' sequence has the same shape as inter: three prompts, then the name panel at step 8.
        If SurveyCalculator.CurrentCommand = xb9d8bb5e6df032aa.ResourceStrings.GetString("bigifhni", 184583752) Then
            Select Case SurveyCalculator.PerpStep
                Case 2
                    label1.Text = "เลือกหมุดธงหลัง"
                    label2.Text = ""
                    SurveyCalculator.PerpStep = 3
                Case 4
                    label1.Text = "เลือกหมุดเริ่มต้น เส้นonline"
                    label2.Text = ""
                    SurveyCalculator.PerpStep = 5
                Case 6
                    label1.Text = "เลือกหมุดปลาย เส้นonline"
                    label2.Text = ""
                    SurveyCalculator.PerpStep = 7
                Case 8
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
            End Select
        End If

        ' re90 has one pick fewer than inter: steps 2 and 4 prompt, and step 6 opens the name
        ' panel.
        If SurveyCalculator.CurrentCommand = "re90" Then
            Select Case SurveyCalculator.Right90Step
                Case 2
                    label1.Text = "เลือกหมุดเริ่มต้น เส้นonline"
                    label2.Text = ""
                    SurveyCalculator.Right90Step = 3
                Case 4
                    label1.Text = "เลือกหมุดปลายเส้น เส้นonline"
                    label2.Text = ""
                    SurveyCalculator.Right90Step = 5
                Case 6
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
            End Select
        End If

        ' angdist: step 2 asks for the backsight, and step 4 opens a three-field panel for angle,
        ' distance and point name.
        If SurveyCalculator.CurrentCommand = "angdist" Then
            Select Case SurveyCalculator.AngStep
                Case 2
                    label1.Text = "เลือกหมุดธงหลัง"
                    label2.Text = ""
                    SurveyCalculator.AngStep = 3
                Case 4
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "มุมราบ"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะราบ"
                    ' txtField2 is narrowed to 73 and the form's auto-scale settings are reset to
                    ' 96 dpi each time this runs. azdist and distdist do the same.
                    txtField2.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField2.Visible = True
                    ' The scale label next to the distance box shows "x40" or "/40" depending on
                    ' ScaleUnit matching a resource string.
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("gcld", 1880898233) Then
                        lblScaleField2.Text = "x40"
                    Else
                        lblScaleField2.Text = "/40"
                    End If
                    txtField2.Visible = True
                    lblField3.Visible = True
                    lblField3.Text = "ชื่อหมุด"
                    SecondInputTextBox.Visible = True
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    ' Focus goes to the point-name box first. Unlike azdist, the three boxes are
                    ' not cleared here, so earlier text can remain.
                    SecondInputTextBox.Focus()
            End Select
        End If

        ' azdist opens its panel straight away at step 2, with fields for azimuth, distance and
        ' point name.
        If SurveyCalculator.CurrentCommand = "azdist" Then
            Select Case SurveyCalculator.AzStep
                Case 2
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ภาคทิศ"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะราบ"
                    txtField2.Visible = True
                    txtField2.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField2.Visible = True
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("bppc", 429207428) Then
                        lblScaleField2.Text = "x40"
                    Else
                        lblScaleField2.Text = "/40"
                    End If
                    lblField3.Visible = True
                    lblField3.Text = "ชื่อหมุด"
                    SecondInputTextBox.Visible = True
                    ' All three boxes are cleared, so entries from a previous use of the panel do
                    ' not carry over.
                    txtField2.Text = ""
                    InputTextBox.Text = ""
                    SecondInputTextBox.Text = ""
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    SecondInputTextBox.Focus()
            End Select
        End If

        ' distdist shows a one-field distance panel at both step 2 and step 4, and neither changes
        ' DistStep.
        If SurveyCalculator.CurrentCommand = "distdist" Then
            Select Case SurveyCalculator.DistStep
                Case 2
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ระยะราบ"
                    ' Only Case 2 narrows InputTextBox and sets the scale label. Case 4 leaves
                    ' both as they are.
                    InputTextBox.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField1.Visible = True
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("hjne", 1678658858) Then
                        lblScaleField1.Text = "x40"
                    Else
                        lblScaleField1.Text = "/40"
                    End If
                    ' The second and third fields are hidden and cleared, so text left from other
                    ' commands does not show.
                    lblField2.Visible = False
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    SecondInputTextBox.Visible = False
                    txtField2.Text = ""
                    InputTextBox.Text = ""
                    SecondInputTextBox.Text = ""
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
                ' Case 4 repeats the panel setup and clears the boxes for the second distance.
                Case 4
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ระยะราบ"
                    lblField2.Visible = False
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    SecondInputTextBox.Visible = False
                    txtField2.Text = ""
                    InputTextBox.Text = ""
                    SecondInputTextBox.Text = ""
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
            End Select
        End If

        ' The old angle and distance come from TieAngles and TieDistances at the edited cell. The name is
        ' only shown in lblField3, and its text box stays hidden, so the name cannot be changed
        ' here.
        If SurveyCalculator.CurrentCommand = "editde" Then
            ' editde Case 3 opens the tie-edit panel. The tiny font makes room for the old values
            ' inside the labels.
            Select Case SurveyCalculator.EditStep
                Case 3
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูลใหม่"
                    lblField1.Font = SurveyCalculator.TahomaRegularTiny
                    lblField2.Font = SurveyCalculator.TahomaRegularTiny
                    ' CStr uses default number formatting, so the old angle and distance appear as
                    ' stored, without the scaled or rounded formats used elsewhere.
                    lblField1.Text = "มุม(เดิม" & CStr(RoundingModule.TieAngles(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)) & ")"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะ(เดิม" & CStr(RoundingModule.TieDistances(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)) & ")"
                    txtField2.Visible = True
                    lblField3.Visible = True
                    ' The boxes are cleared before the old values are shown, so the user types new
                    ' values rather than editing the old ones.
                    txtField2.Text = ""
                    InputTextBox.Text = ""
                    SecondInputTextBox.Text = ""
                    lblField3.Text = RoundingModule.MarkerNames(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)
                    SecondInputTextBox.Visible = False
                    ActionButton.Visible = True
                    AddPointButton.Visible = False
                    InputTextBox.Focus()
                    SurveyCalculator.EditStep = 2 ' as rename: the next tap (MouseDown Case 2) picks the next tie
            End Select
        End If

        ' ask measures an angle at a station. Steps 2 and 4 move on with prompts, showing one more
        ' step marker each time. Step 6 shows the result.
        If SurveyCalculator.CurrentCommand = "ask" Then
            Select Case SurveyCalculator.AngleStep
                Case 2
                    ' The step is advanced before Refresh, so the repaint already sees the new
                    ' step.
                    SurveyCalculator.AngleStep = 3
                    label1.Text = "เลือกหมุดธงหลัง "
                    label2.Text = ""
                    picAskStep1.Visible = True
                    Me.Refresh()
                Case 4
                    SurveyCalculator.AngleStep = 5
                    label1.Text = "เลือกหมุดธงหน้า "
                    label2.Text = ""
                    picAskStep2.Visible = True
                    Me.Refresh()
                Case 6
                    ' The third step marker is shown before the repaint so it appears with the
                    ' result.
                    picAskStep3.Visible = True
                    Me.Refresh()
                    ' The three names are shown in pick order, joined by dashes.
                    label1.Text = "หมุด " & SurveyCalculator.AngleName0 & "-" & SurveyCalculator.AngleName1 & "-" & SurveyCalculator.AngleName2
                    ' Same scaling as askdistaz: raw when lblScale reads "x 1", otherwise divided
                    ' or multiplied by 40. AngleValue is converted from radians, so PiValue
                    ' becomes 180 degrees.
                    If lblScale.Text = "x 1" Then
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AngleDistance, SurveyCalculator.DisplayText) & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
                    ElseIf SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("ocio", 1576462273) Then
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AngleDistance / 40, "0.0000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
                    Else
                        label2.Text = "ระยะ " & Format(SurveyCalculator.AngleDistance * 40, "0.000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AngleValue * 180 / PiValue)
                    End If
                    HintLabel.Visible = True
                    HintLabel.Text = " เลือกหมุดธงหน้าต่อไป"
                    ' Going back to step 5 keeps the station and backsight. The next forward pick
                    ' then yields another angle from the same two points.
                    SurveyCalculator.AngleStep = 5
            End Select
        End If

        ' In 1p mode step 2 stays at 2 in this handler. Each boundary hit adds one to
        ' OnePointSlot, so the user can keep adding counterclockwise points until another handler
        ' moves the step on.
        If SurveyCalculator.CurrentCommand = "1p" Then
            ' 1p: step 4 asks for the end point of the line and hides the step marker. Step 6
            ' opens the area panel.
            Select Case SurveyCalculator.OnePointStep
                Case 2
                    ' A hit on a boundary label is required before the slot count grows. A miss
                    ' leaves everything unchanged.
                    If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                        label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา"
                        label2.Text = ""
                        SurveyCalculator.OnePointSlot += 1
                        Me.Refresh()
                        picStepMarker.Visible = True
                    End If
                Case 4
                    label1.Text = "เลือกหมุดปลาย บนเส้นonline"
                    label2.Text = ""
                    SurveyCalculator.OnePointStep = 5
                    picStepMarker.Visible = False
                Case 6
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    ' The regular font is set again on both labels, since editde and others switch
                    ' them to the tiny font.
                    lblField1.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Font = SurveyCalculator.TahomaRegularFont
                    ' Only the area field is shown. lblField2 stays visible but empty, and its box
                    ' is hidden.
                    lblField1.Text = "  เนื้อที่"
                    lblField2.Visible = True
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    SecondInputTextBox.Visible = False
                    ActionButton.Visible = True
                    AddPointButton.Visible = False
                    btnCancel.Visible = True
                    InputTextBox.Focus()
            End Select
        End If

        ' 2p: step 2 collects points, steps 4, 6 and 8 prompt for the ends of the two lines, and
        ' step 10 opens the azimuth and area panel.
        If SurveyCalculator.CurrentCommand = "2p" Then
            Select Case SurveyCalculator.TwoPointStep
                Case 2
                    If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                        label1.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา "
                        label2.Text = ""
                        SurveyCalculator.TwoPointSlot += 1
                        Me.Refresh()
                        picStepMarker.Visible = True
                    End If
                Case 4
                    label1.Text = "เลือกหมุดปลาย บนเส้นonline1"
                    label2.Text = ""
                    SurveyCalculator.TwoPointStep = 5
                Case 6
                    label1.Text = "เลือกหมุดแรก บนเส้นonline2"
                    label2.Text = ""
                    SurveyCalculator.TwoPointStep = 7
                ' Step 8 does not clear label2, unlike the other prompt steps here.
                Case 8
                    label1.Text = "เลือกหมุดปลาย บนเส้นonline2"
                    SurveyCalculator.TwoPointStep = 9
                Case 10
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Text = "  เนื้อที่"
                    lblField2.Visible = True
                    ' The azimuth label reads perpendicular when PerpendicularMode is 1, parallel
                    ' when exactly two slots are filled, and plain otherwise.
                    If SurveyCalculator.PerpendicularMode = 1 Then
                        lblField1.Text = "ภาคทิศ(ตั้งฉาก)"
                    ElseIf SurveyCalculator.TwoPointSlot = 2 Then
                        lblField1.Text = "ภาคทิศ(ขนาน)"
                    Else
                        lblField1.Text = "  ภาคทิศ"
                    End If
                    txtField2.Visible = True
                    InputTextBox.Visible = True
                    ' With no perpendicular mode and two slots, the box is prefilled with the
                    ' bearing from slot 1 to slot 2, and focus moves to the area box. Otherwise
                    ' the azimuth is left blank for the user to type.
                    If SurveyCalculator.PerpendicularMode = 0 Then
                        If SurveyCalculator.TwoPointSlot = 2 Then
                            InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.SlotE(1), SurveyCalculator.SlotN(1), SurveyCalculator.SlotE(2), SurveyCalculator.SlotN(2)) * 180 / PiValue)
                            txtField2.Focus()
                        Else
                            InputTextBox.Text = ""
                            InputTextBox.Focus()
                        End If
                    Else
                        txtField2.Focus()
                        If SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue + 90 >= 360 Then
                            InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue - 270)
                        Else
                            InputTextBox.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.LineE3, SurveyCalculator.LineN3, SurveyCalculator.LineE4, SurveyCalculator.LineN4) * 180 / PiValue + 90)
                        End If
                    End If
                    lblField3.Visible = False
                    lblField3.Text = ""
                    SecondInputTextBox.Visible = False
                    ActionButton.Visible = True
                    AddPointButton.Visible = False
                    btnCancel.Visible = True
                    btnNext.Visible = False
                    ' Perpendicular mode also shows the third label as a note, and shows r1 and
                    ' r2.
                    If SurveyCalculator.PerpendicularMode = 1 Then
                        lblField3.Font = SurveyCalculator.TahomaRegularFont
                        lblField3.Visible = True
                        lblField3.Text = "ตั้งฉาก Online"
                        r1.Visible = True
                        r2.Visible = True
                    End If
            End Select
        End If

        ' online: step 2 prompts for the end point, with wording set by OnlineMode, and moves to
        ' step 3. Step 4 hands over to WalkForm.
        If SurveyCalculator.CurrentCommand = "online" Then
            Select Case SurveyCalculator.OnlineStep
                Case 2
                    If SurveyCalculator.OnlineMode = "interval" Then
                        label1.Text = "เลือกหมุดปลาย online ระยะช่วง"
                        label2.Text = ""
                    Else
                        label1.Text = "เลือกหมุดปลาย online ระยะเดิน"
                        label2.Text = ""
                    End If
                    SurveyCalculator.OnlineStep = 3
                Case 4
                    ' ShowMarkers is set before this form is hidden, and the edit controls are
                    ' re-enabled for when it returns.
                    SurveyCalculator.ShowMarkers = 1
                    If SurveyCalculator.OnlineMode = "interval" Then
                        My.Forms.WalkForm.Visible = True
                    Else
                        My.Forms.WalkForm.Visible = True
                    End If
                    EnableEditControls()
                    ' This form is hidden and WalkForm is left visible in its place. The Refresh
                    ' after hiding does not change that.
                    Me.Visible = False
                    Me.Refresh()
            End Select
        End If

        ' delete removes the selected boundary marker but keeps its coordinates and cell in
        ' parallel Deleted arrays at DeletedCount.
        If SurveyCalculator.CurrentCommand = "delete" Then
            Select Case SurveyCalculator.DeleteStep
                Case 2
                    ' CInt converts SelectedRow and SelectedColumn, rounding to the nearest
                    ' integer if they hold fractions. The same rounded cell is used for every read
                    ' and write below.
                    SurveyCalculator.DeletedEast(SurveyCalculator.DeletedCount) = RoundingModule.MarkerEast(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn))
                    SurveyCalculator.DeletedNorth(SurveyCalculator.DeletedCount) = RoundingModule.MarkerNorth(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn))
                    ' The coordinates are copied into DeletedEast and DeletedNorth before being
                    ' overwritten, so the saved values are the real ones and not the -9999.99999
                    ' marker. Swapping these steps would store the marker.
                    RoundingModule.MarkerEast(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn)) = -9999.99999
                    RoundingModule.MarkerNorth(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn)) = -9999.99999
                    ' Row and column are stored at the same DeletedCount index as the coordinates,
                    ' so the four arrays stay aligned. DeletedCount then moves to the next free
                    ' slot.
                    SurveyCalculator.DeletedRows(SurveyCalculator.DeletedCount) = CInt(SurveyCalculator.SelectedRow)
                    SurveyCalculator.DeletedColumns(SurveyCalculator.DeletedCount) = CInt(SurveyCalculator.SelectedColumn)
                    SurveyCalculator.DeletedCount += 1
                    Me.Refresh()
                    ' Returning to step 1 lets the user delete another marker without leaving the
                    ' command.
                    SurveyCalculator.DeleteStep = 1
            End Select
        End If

        ' move: step 2 names the picked marker and asks for its new place. Step 4 runs after the
        ' move and returns to step 1 with a prompt for the next marker.
        If SurveyCalculator.CurrentCommand = "move" Then
            Select Case SurveyCalculator.MoveStep
                Case 2
                    label1.Text = "เลือกตำแหน่งใหม่ของหมุด  " & SurveyCalculator.MoveLabel
                    label2.Text = ""
                    SurveyCalculator.MoveStep = 3
                Case 4
                    SurveyCalculator.MoveStep = 1
                    Me.Refresh()
                    label1.Text = "เลือกชื่อหมุดที่ต้องการย้าย "
                    label2.Text = ""
            End Select
        End If

        ' changenoplang shows the current SeparateNumber at ParcelIndex, which was set by the
        ' parcel hit test at the top of this handler, and opens a one-field panel for the new
        ' number.
        If SurveyCalculator.CurrentCommand = "changenoplang" Then
            Select Case SurveyCalculator.ChangeParcelStep
                Case 2
                    Me.Refresh()
                    pnlInput.Visible = True
                    TitleLabel.Text = "กรุณาป้อนหมายเลขแปลงแยกใหม่"
                    lblField1.Text = "แปลงที่"
                    lblField2.Visible = True
                    lblField2.Font = SurveyCalculator.TahomaRegularTiny
                    lblField2.Text = "(เดิม  " & CStr(SurveyCalculator.SeparateNumber(SurveyCalculator.ParcelIndex)) & ")"
                    txtField2.Visible = False
                    lblField3.Visible = False
                    SecondInputTextBox.Visible = False
                    ActionButton.Visible = True
                    btnCancel.Visible = True
                    AddPointButton.Visible = False
                    btnNext.Visible = False
                    InputTextBox.Focus()
                    ' Step 1 is set after the panel opens, so the next pick can choose another
                    ' parcel while the panel waits for input.
                    SurveyCalculator.ChangeParcelStep = 1
            End Select
        End If

        ' rename tries marker labels first, then traverse points, then side shots. Because of
        ' ElseIf, a point that matches more than one is renamed as the first kind matched.
        If SurveyCalculator.CurrentCommand = "rename" Then
            Select Case SurveyCalculator.RenameStep
                Case 2
                    If HitTestMarkerLabel(e.X, e.Y, SurveyCalculator.PointGroup, SurveyCalculator.PointIndex, SurveyCalculator.PointName, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        TitleLabel.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        lblField2.Font = SurveyCalculator.TahomaRegularTiny
                        ' The old name is read with MoveGroup and MoveIndex, not with the
                        ' PointGroup/PointIndex values filled in by the call above.
                        lblField2.Text = "(เดิม  " & RoundingModule.MarkerNames(SurveyCalculator.MoveGroup, SurveyCalculator.MoveIndex) & ")"
                        txtField2.Visible = False
                        ActionButton.Visible = True
                        btnCancel.Visible = True
                        lblField3.Visible = False
                        SecondInputTextBox.Visible = False
                        AddPointButton.Visible = False
                        btnNext.Visible = False
                        InputTextBox.Focus()
                        ' RenameTarget records which kind was hit: 1 for a marker, 2 for a
                        ' traverse point, 4 for a side shot.
                        SurveyCalculator.RenameTarget = 1
                    ElseIf HitTestTraversePoint(e.X, e.Y, SurveyCalculator.TraversePointIndex, SurveyCalculator.TraversePointName, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        TitleLabel.Text = "กรุณาป้อนชื่อหมุดวงรอบ"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        ' The old traverse name is read from TraverseNames at PickKind, not at the
                        ' TraversePointIndex just filled by the hit test.
                        lblField2.Text = "(เดิม  " & RoundingModule.TraverseNames(SurveyCalculator.PickKind) & ")"
                        txtField2.Visible = False
                        ActionButton.Visible = True
                        lblField3.Visible = False
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        AddPointButton.Visible = False
                        btnNext.Visible = False
                        InputTextBox.Focus()
                        SurveyCalculator.RenameTarget = 2
                    ElseIf HitTestSideShot(e.X, e.Y, SurveyCalculator.StationGroup, SurveyCalculator.StationIndex, SurveyCalculator.StationName, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        TitleLabel.Text = "กรุณาป้อนชื่อหมุดโด่"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        ' The old side-shot name is read at MoveStationGroup and MoveStationIndex,
                        ' not at the StationGroup and StationIndex just filled.
                        lblField2.Text = "(เดิม  " & RoundingModule.SideShotNames(SurveyCalculator.MoveStationGroup, SurveyCalculator.MoveStationIndex) & ")"
                        txtField2.Visible = False
                        ActionButton.Visible = True
                        lblField3.Visible = False
                        SecondInputTextBox.Visible = False
                        btnCancel.Visible = True
                        AddPointButton.Visible = False
                        btnNext.Visible = False
                        InputTextBox.Focus()
                        SurveyCalculator.RenameTarget = 4
                    End If
                    SurveyCalculator.RenameStep = 1 ' as changenoplang: the next tap (MouseDown Case 1) picks the next point
            End Select
        End If

        ' renameplang re-tests the parcel under the pointer in its own block, since the earlier
        ' parcel test does not run for this command.
        If SurveyCalculator.CurrentCommand = "renameplang" Then
            Select Case SurveyCalculator.RenameParcelStep
                Case 2
                    If HitTestParcel(e.X, e.Y, SurveyCalculator.ParcelIndex, SurveyCalculator.ParcelKind, True) Then
                        ' Total parcels (kind 1) only repaint. Other kinds open the land-number
                        ' and survey-page panel, and RenameParcelStep is not changed here.
                        If SurveyCalculator.ParcelKind = 1 Then
                            Me.Refresh()
                        Else
                            Me.Refresh()
                            pnlInput.Visible = True
                            TitleLabel.Text = "กรุณาป้อนข้อมูล"
                            lblField1.Text = "เลขที่ดิน"
                            lblField2.Visible = True
                            txtField2.Visible = True
                            lblField2.Text = "หน้าสำรวจ"
                            ActionButton.Visible = True
                            lblField3.Visible = False
                            SecondInputTextBox.Visible = False
                            btnCancel.Visible = True
                            AddPointButton.Visible = False
                            btnNext.Visible = False
                            InputTextBox.Focus()
                        End If
                    End If
            End Select
        End If
    End Sub

End Class
