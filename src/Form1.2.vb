Option Explicit On

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Runs on pen-up. It moves the active step on, based on Freestyle (the main mode) and
    ''' Freestyle2 (an overlay such as zoom). Most modes act only on even step values and move them
    ''' to the next odd one; steps not listed are left unchanged.
    ''' </summary>
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' The generic hover-style hit tests are skipped while moving, renaming or setting xy, and
        ' while the move2p overlay is active. This keeps those modes from having their own picks
        ' cleared by the repaints below.
        If SurveyCalculator.Freestyle <> "move" And SurveyCalculator.Freestyle <> "rename" And SurveyCalculator.Freestyle <> "xy" And SurveyCalculator.Freestyle2 <> "move2p" Then

            If SurveyCalculator.Freestyle = "" Or SurveyCalculator.Freestyle = "ask" Or SurveyCalculator.Freestyle = "askdistaz" Or SurveyCalculator.Freestyle = "rename" Then
                If SelectTraversePoint(e.X, e.Y, SurveyCalculator.TraverseHitIndex, SurveyCalculator.TraverseHitFlag, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    ' In ask and askdistaz modes no repaint happens here, because their own blocks
                    ' below repaint after updating the labels. In total, seperate and remain modes
                    ' a repaint happens only on a miss (PointHit False), because the area blocks
                    ' repaint on a hit.
                    If SurveyCalculator.Freestyle <> "total" And SurveyCalculator.Freestyle <> "seperate" And SurveyCalculator.Freestyle <> "remain" And SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            ' The boundary hit test runs in most modes, including the area modes. Parcel-editing
            ' modes are excluded so that a tap on a corner does not repaint over the parcel
            ' selection.
            If SurveyCalculator.Freestyle <> "xy" And SurveyCalculator.Freestyle <> "renameplang" And SurveyCalculator.Freestyle <> "delplang" And SurveyCalculator.Freestyle <> "changenoplang" Then
                If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    If SurveyCalculator.Freestyle <> "total" And SurveyCalculator.Freestyle <> "seperate" And SurveyCalculator.Freestyle <> "remain" And SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            If SurveyCalculator.Freestyle = "" Or SurveyCalculator.Freestyle = "ask" Or SurveyCalculator.Freestyle = "askdistaz" Or SurveyCalculator.Freestyle = "rename" Then
                If SelectOffsetPoint(e.X, e.Y, SurveyCalculator.OffsetHitRow, SurveyCalculator.OffsetHitColumn, SurveyCalculator.OffsetHitFlag, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    If SurveyCalculator.Freestyle <> "total" And SurveyCalculator.Freestyle <> "seperate" And SurveyCalculator.Freestyle <> "remain" And SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        Me.Refresh()
                    ElseIf SurveyCalculator.Freestyle <> "ask" And SurveyCalculator.Freestyle <> "askdistaz" Then
                        If Not SurveyCalculator.PointHit Then
                            Me.Refresh()
                        End If
                    End If
                End If
            End If

            ' Parcel selection runs only when idle or in a parcel-editing mode, so a tap inside a
            ' parcel does not interfere with point-picking modes.
            If SurveyCalculator.Freestyle = "" Or SurveyCalculator.Freestyle = "delplang" Or SurveyCalculator.Freestyle = "changenoplang" Or SurveyCalculator.Freestyle = "renameplang" Then
                If SelectParcel(e.X, e.Y, SurveyCalculator.SelectedParcelIndex, SurveyCalculator.SelectedParcelKind, True) Then
                    SurveyCalculator.SelectionGraphics.Dispose()
                    Me.Refresh()
                End If
            End If

        End If

        If SurveyCalculator.Freestyle = "askdistaz" Then
            Select Case SurveyCalculator.AskDistAzStep
                Case 3
                    Me.Refresh()
                    ' Select Case reads AskDistAzStep once. Setting it to 2 here does not run Case
                    ' 2 in the same event; Case 2 runs on the next pen-up.
                    SurveyCalculator.AskDistAzStep = 2
                    lblPrompt.Text = "หมุด " & SurveyCalculator.AskDistAzFrom & "  ->  " & SurveyCalculator.AskDistAzTo
                    ' Distances are shown by scale. At "x 1" the raw value uses DisplayText. For
                    ' the decoded unit it is divided by 40 and shown to four decimals, and
                    ' otherwise it is multiplied by 40 and shown to three. For example, 100
                    ' becomes "2.5000" or "4000.000".
                    If lblScale.Text = "x 1" Then
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistAzDistance, SurveyCalculator.DisplayText) & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
                    ElseIf SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("appa", 1527648131) Then
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistAzDistance / 40, "0.0000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
                    Else
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistAzDistance * 40, "0.000") & "    ภาคทิศ " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskDistAzAzimuth * 180 / 3.14159265358979)
                    End If
                    ' The last target becomes the next origin, so each new pick measures the leg
                    ' from the previous point. That lets the user walk a chain of distances and
                    ' azimuths.
                    SurveyCalculator.AskDistAzFrom = SurveyCalculator.AskDistAzTo
                    lblHint.Visible = True
                    lblHint.Text = " เลือกหมุดที่สองต่อไป"
                Case 2
                    Me.Refresh()
                    lblPrompt.Text = "เลือกหมุดสอง"
                    lblStatus.Text = " "
                    lblHint.Visible = False
            End Select
        End If

        If SurveyCalculator.Freestyle = "delplang" Then
            Select Case SurveyCalculator.DeleteParcelStep
                Case 2
                    Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
                    Dim answer As DialogResult
                    Select Case SurveyCalculator.SelectedParcelKind
                        Case 1
                            answer = MessageBox.Show("ลบแปลงรวม", "ยืนยันการลบรูปแปลงรวม", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                        Case 2
                            answer = MessageBox.Show("ลบแปลงแยกที่ " & CStr(SurveyCalculator.SeparateParcelNumbers(SurveyCalculator.SelectedParcelIndex)), "ยืนยันการลบรูปแปลงแยก", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                        Case 3
                            answer = MessageBox.Show("ลบแปลงคง", "ยืนยันการลบรูปแปลงคง", buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                    End Select
                    ' MessageBoxDefaultButton.Button2 makes No the default. If SelectedParcelKind
                    ' is not 1, 2 or 3, no dialog is shown and answer keeps its default value,
                    ' which is not No. The next Select then matches nothing, so only the step
                    ' reset and the repaint happen.
                    If answer = DialogResult.No Then
                        SurveyCalculator.DeleteParcelStep = 1
                        Me.Refresh()
                        Exit Sub
                    End If
                    ' Deletion only clears the parcel's Active flag. The parcel's points and
                    ' numbers stay in their arrays, and its slot index is not reused.
                    Select Case SurveyCalculator.SelectedParcelKind
                        Case 3
                            SurveyCalculator.RemainParcelActive(SurveyCalculator.SelectedParcelIndex) = 0
                        Case 2
                            SurveyCalculator.SeparateParcelActive(SurveyCalculator.SelectedParcelIndex) = 0
                        Case 1
                            SurveyCalculator.TotalParcelActive(SurveyCalculator.SelectedParcelIndex) = 0
                    End Select
                    SurveyCalculator.DeleteParcelStep = 1
                    Me.Refresh()
            End Select
        End If

        ' This builds a total parcel. Step 2 takes the first corner, step 3 adds each further
        ' corner in the counterclockwise order the prompt asks for, and step 4 closes the shape on
        ' the first corner.
        If SurveyCalculator.Freestyle = "total" Then
            If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                ' PointPicked is set on any boundary hit, even one that PointHit does not accept
                ' as a corner.
                SurveyCalculator.PointPicked = 1
                Select Case SurveyCalculator.AreaStep
                    Case 2
                        ' Each corner is counted only when PointHit is set, and PointHit is then
                        ' cleared. This stops one pick from being counted on two pen-ups.
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.TotalPointCount(SurveyCalculator.TotalIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.AreaStep = 3
                            SurveyCalculator.SelectionGraphics.Dispose()
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            Me.Refresh()
                            SurveyCalculator.TotalPointCount(SurveyCalculator.TotalIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.PointPicked = 1
                            Me.Refresh()
                            MessageBox.Show("ได้รูปครบแล้ว", "คำนวณเนื้อที่แปลงรวม", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
                            lblPrompt.Text = "แปลงรวม"
                            lblStatus.Text = "เนื้อที่รวม =" & SurveyCalculator.FormatLandArea(SurveyCalculator.TotalArea(SurveyCalculator.TotalIndex))
                            ' Finishing clears Freestyle and AreaStep and moves TotalIndex to the
                            ' next slot, so the next total parcel does not overwrite this one.
                            SurveyCalculator.Freestyle = ""
                            SurveyCalculator.TotalIndex += 1
                            SurveyCalculator.AreaStep = 0
                            SurveyCalculator.PointHit = False
                            pnlTotal.Visible = False
                            lblTotal.Visible = False
                            EnableEditControls()
                        End If
                End Select
            End If
        End If

        If SurveyCalculator.Freestyle = "seperate" Then
            If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                SurveyCalculator.PointPicked = 1
                Select Case SurveyCalculator.AreaStep
                    Case 2
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.SeparatePointCount(SurveyCalculator.SeparateIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.AreaStep = 3
                            SurveyCalculator.SelectionGraphics.Dispose()
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            Me.Refresh()
                            SurveyCalculator.SeparatePointCount(SurveyCalculator.SeparateIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.PointPicked = 1
                            Me.Refresh()
                            ' Unlike the total case, closing a separate parcel leaves Freestyle,
                            ' SeparateIndex and AreaStep unchanged. It only records the id and
                            ' opens the input panel, prefilled with the parcel's current number.
                            SurveyCalculator.SeparateParcelIds(SurveyCalculator.SeparateIndex) = SurveyCalculator.SeparateIndex
                            pnlInput.Visible = True
                            btnOk.Visible = False
                            lblField2.Visible = True
                            txtField1.Visible = True
                            txtField2.Visible = True
                            lblInputTitle.Text = "แปลงแยก"
                            lblField3.Text = "แปลงแยกที่"
                            lblField1.Text = "เลขที่ดิน"
                            lblField3.Visible = True
                            lblField2.Text = "หน้าสำรวจ"
                            txtField3.Visible = True
                            btnOk.Visible = True
                            btnPenOk.Visible = False
                            btnCancel.Visible = True
                            btnNext.Visible = False
                            ' Focus goes to the parcel number first, because that field is
                            ' prefilled and is the one most often changed.
                            txtField3.Text = CStr(SurveyCalculator.SeparateParcelNumbers(SurveyCalculator.SeparateIndex))
                            txtField3.Focus()
                            SurveyCalculator.PointHit = False
                        End If
                End Select
            End If
        End If

        If SurveyCalculator.Freestyle = "remain" Then
            If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                SurveyCalculator.PointPicked = 1
                Select Case SurveyCalculator.AreaStep
                    Case 2
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.RemainPointCount(SurveyCalculator.RemainIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.AreaStep = 3
                            SurveyCalculator.SelectionGraphics.Dispose()
                            SurveyCalculator.PointHit = False
                        End If
                    Case 3
                        If SurveyCalculator.PointHit Then
                            Me.Refresh()
                            SurveyCalculator.RemainPointCount(SurveyCalculator.RemainIndex) += 1
                            lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา จนบรรจบหมุดแรก"
                            lblStatus.Text = ""
                            SurveyCalculator.PointHit = False
                        End If
                    Case 4
                        If SurveyCalculator.PointHit Then
                            SurveyCalculator.PointPicked = 1
                            Me.Refresh()
                            ' Remain parcels have no parcel-number field, so field 3 is hidden and
                            ' cleared, and input starts at the land number.
                            pnlInput.Visible = True
                            btnOk.Visible = False
                            lblField2.Visible = True
                            txtField2.Visible = True
                            lblInputTitle.Text = "แปลงคง"
                            lblField1.Text = "เลขที่ดิน"
                            lblField2.Text = "หน้าสำรวจ"
                            lblField3.Visible = False
                            lblField3.Text = ""
                            txtField3.Visible = False
                            btnOk.Visible = True
                            btnPenOk.Visible = False
                            btnCancel.Visible = True
                            btnNext.Visible = False
                            txtField1.Focus()
                            SurveyCalculator.PointHit = False
                        End If
                End Select
            End If
        End If

        If SurveyCalculator.Freestyle = "pen" Then
            ' The name panel is opened only when it is hidden, so repeated pen-ups do not reset
            ' text the user is typing.
            If Not pnlInput.Visible Then
                pnlInput.Visible = True
                lblInputTitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                lblField1.Text = "ชื่อหมุด"
                lblField2.Visible = False
                txtField2.Visible = False
                btnCancel.Visible = False
                btnPenOk.Visible = True
                btnNext.Visible = False
                txtField1.Focus()
            End If
        End If

        ' Zoom is tracked in Freestyle2, so it can finish on top of any main mode. The hint label
        ' is shown again only for the ask modes, which use it.
        If SurveyCalculator.Freestyle2 = "zoom" Then
            Select Case SurveyCalculator.ZoomStep
                Case 2
                    SurveyCalculator.ZoomDone = True
                    SurveyCalculator.ZoomStep = 0
                    lblZoom.Text = ""
                    lblZoom.Visible = False
                    If SurveyCalculator.Freestyle = "ask" Or SurveyCalculator.Freestyle = "askdistaz" Then
                        lblHint.Visible = True
                    End If
                    Me.Refresh()
                    ' ZoomActive and Freestyle2 are cleared after the repaint, so that repaint
                    ' still runs with the zoom state set.
                    SurveyCalculator.ZoomActive = False
                    SurveyCalculator.Freestyle2 = ""
            End Select
        End If

        If SurveyCalculator.Freestyle = "findsta" Then
            Select Case SurveyCalculator.FindStationStep
                Case 2
                    lblPrompt.Text = "เลือกหมุดธงหน้า (ด้านขวา)"
                    lblStatus.Text = ""
                    SurveyCalculator.FindStationStep = 3
                Case 4
                    lblPrompt.Text = ""
                    lblStatus.Text = ""
                    pnlFindStation.Visible = True
                    ' The x40 or /40 labels follow the decoded ScaleUnit value, in the same way as
                    ' the distance conversion in the ask modes.
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("cjdh", 1221751589) Then
                        lblScaleFind2.Text = "x40"
                        lblScaleFind1.Text = "x40"
                    Else
                        lblScaleFind2.Text = "/40"
                        lblScaleFind1.Text = "/40"
                    End If
                    txtFindStation.Focus()
            End Select
        End If

        If SurveyCalculator.Freestyle = "inter" Then
            Select Case SurveyCalculator.InterStep
                Case 2
                    lblPrompt.Text = "เลือกหมุดปลายของเส้นที่หนึ่ง"
                    lblStatus.Text = ""
                    SurveyCalculator.InterStep = 3
                Case 4
                    lblPrompt.Text = "เลือกหมุดแรกของเส้นที่สอง"
                    lblStatus.Text = ""
                    SurveyCalculator.InterStep = 5
                Case 6
                    lblPrompt.Text = "เลือกหมุดปลายของเส้นที่สอง"
                    lblStatus.Text = ""
                    SurveyCalculator.InterStep = 7
                Case 8
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
            End Select
        End If

        If SurveyCalculator.Freestyle = xb9d8bb5e6df032aa.StringDecoder.Decode("bigifhni", 184583752) Then
            Select Case SurveyCalculator.LineOffsetStep
                Case 2
                    lblPrompt.Text = "เลือกหมุดธงหลัง"
                    lblStatus.Text = ""
                    SurveyCalculator.LineOffsetStep = 3
                Case 4
                    lblPrompt.Text = "เลือกหมุดเริ่มต้น เส้นonline"
                    lblStatus.Text = ""
                    SurveyCalculator.LineOffsetStep = 5
                Case 6
                    lblPrompt.Text = "เลือกหมุดปลาย เส้นonline"
                    lblStatus.Text = ""
                    SurveyCalculator.LineOffsetStep = 7
                Case 8
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
            End Select
        End If

        If SurveyCalculator.Freestyle = "re90" Then
            Select Case SurveyCalculator.Re90Step
                Case 2
                    lblPrompt.Text = "เลือกหมุดเริ่มต้น เส้นonline"
                    lblStatus.Text = ""
                    SurveyCalculator.Re90Step = 3
                Case 4
                    lblPrompt.Text = "เลือกหมุดปลายเส้น เส้นonline"
                    lblStatus.Text = ""
                    SurveyCalculator.Re90Step = 5
                Case 6
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                    lblField1.Text = "ชื่อหมุด"
                    lblField2.Visible = False
                    txtField2.Visible = False
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
            End Select
        End If

        ' The angle and distance fields are filled after the point name, so focus starts on field
        ' 3.
        If SurveyCalculator.Freestyle = "angdist" Then
            Select Case SurveyCalculator.AngDistStep
                Case 2
                    lblPrompt.Text = "เลือกหมุดธงหลัง"
                    lblStatus.Text = ""
                    SurveyCalculator.AngDistStep = 3
                Case 4
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "มุมราบ"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะราบ"
                    txtField2.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField2.Visible = True
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("gcld", 1880898233) Then
                        lblScaleField2.Text = "x40"
                    Else
                        lblScaleField2.Text = "/40"
                    End If
                    txtField2.Visible = True
                    lblField3.Visible = True
                    lblField3.Text = "ชื่อหมุด"
                    txtField3.Visible = True
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField3.Focus()
            End Select
        End If

        If SurveyCalculator.Freestyle = "azdist" Then
            Select Case SurveyCalculator.AzDistStep
                Case 2
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ภาคทิศ"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะราบ"
                    txtField2.Visible = True
                    txtField2.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField2.Visible = True
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("bppc", 429207428) Then
                        lblScaleField2.Text = "x40"
                    Else
                        lblScaleField2.Text = "/40"
                    End If
                    lblField3.Visible = True
                    lblField3.Text = "ชื่อหมุด"
                    txtField3.Visible = True
                    ' The fields are cleared each time the panel opens, so values from an earlier
                    ' point are not reused.
                    txtField2.Text = ""
                    txtField1.Text = ""
                    txtField3.Text = ""
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField3.Focus()
            End Select
        End If

        ' Case 4 does not touch lblScaleField1, so the scale label shown in case 2 stays as it
        ' was.
        If SurveyCalculator.Freestyle = "distdist" Then
            Select Case SurveyCalculator.DistDistStep
                Case 2
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ระยะราบ"
                    txtField1.Width = 73
                    Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                    Me.AutoScaleMode = AutoScaleMode.Dpi
                    lblScaleField1.Visible = True
                    If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("hjne", 1678658858) Then
                        lblScaleField1.Text = "x40"
                    Else
                        lblScaleField1.Text = "/40"
                    End If
                    lblField2.Visible = False
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    txtField3.Visible = False
                    txtField2.Text = ""
                    txtField1.Text = ""
                    txtField3.Text = ""
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
                Case 4
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Text = "ระยะราบ"
                    lblField2.Visible = False
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    txtField3.Visible = False
                    txtField2.Text = ""
                    txtField1.Text = ""
                    txtField3.Text = ""
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
            End Select
        End If

        ' The old angle and distance come from MatrixO and MatrixP at the edited cell. The name is
        ' only shown in lblField3, and its text box stays hidden, so the name cannot be changed
        ' here.
        If SurveyCalculator.Freestyle = "editde" Then
            Select Case SurveyCalculator.EditStep
                Case 3
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูลใหม่"
                    lblField1.Font = SurveyCalculator.TahomaRegularTiny
                    lblField2.Font = SurveyCalculator.TahomaRegularTiny
                    lblField1.Text = "มุม(เดิม" & CStr(RoundingModule.MatrixO(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)) & ")"
                    lblField2.Visible = True
                    lblField2.Text = "ระยะ(เดิม" & CStr(RoundingModule.MatrixP(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)) & ")"
                    txtField2.Visible = True
                    lblField3.Visible = True
                    txtField2.Text = ""
                    txtField1.Text = ""
                    txtField3.Text = ""
                    lblField3.Text = RoundingModule.LabelGridB(SurveyCalculator.EditRow, SurveyCalculator.EditColumn)
                    txtField3.Visible = False
                    btnOk.Visible = True
                    btnPenOk.Visible = False
                    txtField1.Focus()
            End Select
        End If

        If SurveyCalculator.Freestyle = "ask" Then
            Select Case SurveyCalculator.AskStep
                Case 2
                    SurveyCalculator.AskStep = 3
                    lblPrompt.Text = "เลือกหมุดธงหลัง "
                    lblStatus.Text = ""
                    picAskStep1.Visible = True
                    Me.Refresh()
                Case 4
                    SurveyCalculator.AskStep = 5
                    lblPrompt.Text = "เลือกหมุดธงหน้า "
                    lblStatus.Text = ""
                    picAskStep2.Visible = True
                    Me.Refresh()
                Case 6
                    picAskStep3.Visible = True
                    Me.Refresh()
                    lblPrompt.Text = "หมุด " & SurveyCalculator.AskPoint1 & "-" & SurveyCalculator.AskPoint2 & "-" & SurveyCalculator.AskPoint3
                    If lblScale.Text = "x 1" Then
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistance, SurveyCalculator.DisplayText) & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskAngle * 180 / 3.14159265358979)
                    ElseIf SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.StringDecoder.Decode("ocio", 1576462273) Then
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistance / 40, "0.0000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskAngle * 180 / 3.14159265358979)
                    Else
                        lblStatus.Text = "ระยะ " & Format(SurveyCalculator.AskDistance * 40, "0.000") & "    มุม " & SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.AskAngle * 180 / 3.14159265358979)
                    End If
                    lblHint.Visible = True
                    lblHint.Text = " เลือกหมุดธงหน้าต่อไป"
                    ' The step goes back to 5 and not to the start, so the next fore-sight pick
                    ' reuses the same station and back-sight and gives a new angle.
                    SurveyCalculator.AskStep = 5
            End Select
        End If

        ' In 1p mode step 2 stays at 2 in this handler. Each boundary hit adds one to
        ' OnePointCount, so the user can keep adding counterclockwise points until another handler
        ' moves the step on.
        If SurveyCalculator.Freestyle = "1p" Then
            Select Case SurveyCalculator.OnePointStep
                Case 2
                    If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                        lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา"
                        lblStatus.Text = ""
                        SurveyCalculator.OnePointCount += 1
                        Me.Refresh()
                        picStepMarker.Visible = True
                    End If
                Case 4
                    lblPrompt.Text = "เลือกหมุดปลาย บนเส้นonline"
                    lblStatus.Text = ""
                    SurveyCalculator.OnePointStep = 5
                    picStepMarker.Visible = False
                Case 6
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Font = SurveyCalculator.TahomaRegularFont
                    lblField1.Text = "  เนื้อที่"
                    lblField2.Visible = True
                    lblField2.Text = ""
                    txtField2.Visible = False
                    lblField3.Visible = False
                    lblField3.Text = ""
                    txtField3.Visible = False
                    btnOk.Visible = True
                    btnPenOk.Visible = False
                    btnCancel.Visible = True
                    txtField1.Focus()
            End Select
        End If

        ' In 2p mode step 2 collects points like 1p mode. Steps 4 to 8 pick the two online lines,
        ' and step 10 asks for the bearing and the area.
        If SurveyCalculator.Freestyle = "2p" Then
            Select Case SurveyCalculator.TwoPointStep
                Case 2
                    If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                        lblPrompt.Text = "เลือกหมุดต่อไป วนทวนเข็มนาฬิกา "
                        lblStatus.Text = ""
                        SurveyCalculator.TwoPointCount += 1
                        Me.Refresh()
                        picStepMarker.Visible = True
                    End If
                Case 4
                    lblPrompt.Text = "เลือกหมุดปลาย บนเส้นonline1"
                    lblStatus.Text = ""
                    SurveyCalculator.TwoPointStep = 5
                Case 6
                    lblPrompt.Text = "เลือกหมุดแรก บนเส้นonline2"
                    lblStatus.Text = ""
                    SurveyCalculator.TwoPointStep = 7
                Case 8
                    lblPrompt.Text = "เลือกหมุดปลาย บนเส้นonline2"
                    SurveyCalculator.TwoPointStep = 9
                Case 10
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                    lblField1.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Font = SurveyCalculator.TahomaRegularFont
                    lblField2.Text = "  เนื้อที่"
                    lblField2.Visible = True
                    ' PerpendicularMode 1 means perpendicular to the online line, and exactly two
                    ' picked points means parallel. Any other case leaves a plain bearing to be
                    ' typed in.
                    If SurveyCalculator.PerpendicularMode = 1 Then
                        lblField1.Text = "ภาคทิศ(ตั้งฉาก)"
                    ElseIf SurveyCalculator.TwoPointCount = 2 Then
                        lblField1.Text = "ภาคทิศ(ขนาน)"
                    Else
                        lblField1.Text = "  ภาคทิศ"
                    End If
                    txtField2.Visible = True
                    txtField1.Visible = True
                    ' The bearing is prefilled when it can be derived. With exactly two picked
                    ' points, the parallel bearing runs from point 1 to point 2 and focus moves to
                    ' the area field. Otherwise the bearing field is left empty and takes the
                    ' focus.
                    If SurveyCalculator.PerpendicularMode = 0 Then
                        If SurveyCalculator.TwoPointCount = 2 Then
                            ' CalculateBearing works in radians and FormatDegreesMinutes works in
                            ' degrees, so the result is multiplied by 180/π. For example,
                            ' 1.5707963 becomes 90.
                            txtField1.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.PickedX(1), SurveyCalculator.PickedY(1), SurveyCalculator.PickedX(2), SurveyCalculator.PickedY(2)) * 180 / 3.14159265358979)
                            txtField2.Focus()
                        Else
                            txtField1.Text = ""
                            txtField1.Focus()
                        End If
                    Else
                        txtField2.Focus()
                        ' In perpendicular mode the field gets the online line's bearing turned by
                        ' 90 degrees and kept inside 0 to 360. Subtracting 270 is the same as
                        ' adding 90 and then taking off 360. For example, a bearing of 300 degrees
                        ' gives 390, which is shown as 30 degrees, while 120 degrees gives 210.
                        If SurveyCalculator.CalculateBearing(SurveyCalculator.OnlineX1, SurveyCalculator.OnlineY1, SurveyCalculator.OnlineX2, SurveyCalculator.OnlineY2) * 180 / 3.14159265358979 + 90 >= 360 Then
                            txtField1.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.OnlineX1, SurveyCalculator.OnlineY1, SurveyCalculator.OnlineX2, SurveyCalculator.OnlineY2) * 180 / 3.14159265358979 - 270)
                        Else
                            txtField1.Text = SurveyCalculator.FormatDegreesMinutes(SurveyCalculator.CalculateBearing(SurveyCalculator.OnlineX1, SurveyCalculator.OnlineY1, SurveyCalculator.OnlineX2, SurveyCalculator.OnlineY2) * 180 / 3.14159265358979 + 90)
                        End If
                    End If
                    lblField3.Visible = False
                    lblField3.Text = ""
                    txtField3.Visible = False
                    btnOk.Visible = True
                    btnPenOk.Visible = False
                    btnCancel.Visible = True
                    btnNext.Visible = False
                    If SurveyCalculator.PerpendicularMode = 1 Then
                        lblField3.Font = SurveyCalculator.TahomaRegularFont
                        lblField3.Visible = True
                        lblField3.Text = "ตั้งฉาก Online"
                        picPerpendicular1.Visible = True
                        picPerpendicular2.Visible = True
                    End If
            End Select
        End If

        ' On the final pick this form hands over to the main form's interval or traverse panel,
        ' chosen by OnlineMode, and then hides itself.
        If SurveyCalculator.Freestyle = "online" Then
            Select Case SurveyCalculator.OnlineStep
                Case 2
                    If SurveyCalculator.OnlineMode = "interval" Then
                        lblPrompt.Text = "เลือกหมุดปลาย online ระยะช่วง"
                        lblStatus.Text = ""
                    Else
                        lblPrompt.Text = "เลือกหมุดปลาย online ระยะเดิน"
                        lblStatus.Text = ""
                    End If
                    SurveyCalculator.OnlineStep = 3
                Case 4
                    SurveyCalculator.PointPicked = 1
                    If SurveyCalculator.OnlineMode = "interval" Then
                        My.AppContext.GetMainForm().pnlInterval.Visible = True
                    Else
                        My.AppContext.GetMainForm().pnlTraverse.Visible = True
                    End If
                    EnableEditControls()
                    Me.Visible = False
                    Me.Refresh()
            End Select
        End If

        If SurveyCalculator.Freestyle = "delete" Then
            Select Case SurveyCalculator.DeleteStep
                Case 2
                    SurveyCalculator.DeletedJ(SurveyCalculator.DeletedCount) = RoundingModule.MatrixJ(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn))
                    SurveyCalculator.DeletedK(SurveyCalculator.DeletedCount) = RoundingModule.MatrixK(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn))
                    ' The coordinates are copied into DeletedJ and DeletedK before being
                    ' overwritten, so the saved values are the real ones and not the -9999.99999
                    ' marker. Swapping these steps would store the marker.
                    RoundingModule.MatrixJ(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn)) = -9999.99999
                    RoundingModule.MatrixK(CInt(SurveyCalculator.SelectedRow), CInt(SurveyCalculator.SelectedColumn)) = -9999.99999
                    SurveyCalculator.DeletedRows(SurveyCalculator.DeletedCount) = CInt(SurveyCalculator.SelectedRow)
                    SurveyCalculator.DeletedColumns(SurveyCalculator.DeletedCount) = CInt(SurveyCalculator.SelectedColumn)
                    ' DeletedCount rises by one for each deleted point, so the Deleted arrays form
                    ' a stack in deletion order. The step returns to 1, ready for the next point.
                    SurveyCalculator.DeletedCount += 1
                    Me.Refresh()
                    SurveyCalculator.DeleteStep = 1
            End Select
        End If

        ' Step 2 asks for the new position of the chosen point. Step 4 returns to step 1, so
        ' another point can be moved without leaving the mode.
        If SurveyCalculator.Freestyle = "move" Then
            Select Case SurveyCalculator.MoveStep
                Case 2
                    lblPrompt.Text = "เลือกตำแหน่งใหม่ของหมุด  " & SurveyCalculator.MovePointName
                    lblStatus.Text = ""
                    SurveyCalculator.MoveStep = 3
                Case 4
                    SurveyCalculator.MoveStep = 1
                    Me.Refresh()
                    lblPrompt.Text = "เลือกชื่อหมุดที่ต้องการย้าย "
                    lblStatus.Text = ""
            End Select
        End If

        ' The step returns to 1 as soon as the panel opens, before the new number is entered. A
        ' further tap starts a new selection.
        If SurveyCalculator.Freestyle = "changenoplang" Then
            Select Case SurveyCalculator.ChangeParcelStep
                Case 2
                    Me.Refresh()
                    pnlInput.Visible = True
                    lblInputTitle.Text = "กรุณาป้อนหมายเลขแปลงแยกใหม่"
                    lblField1.Text = "แปลงที่"
                    lblField2.Visible = True
                    lblField2.Font = SurveyCalculator.TahomaRegularTiny
                    lblField2.Text = "(เดิม  " & CStr(SurveyCalculator.SeparateParcelNumbers(SurveyCalculator.SelectedParcelIndex)) & ")"
                    txtField2.Visible = False
                    lblField3.Visible = False
                    txtField3.Visible = False
                    btnOk.Visible = True
                    btnCancel.Visible = True
                    btnPenOk.Visible = False
                    btnNext.Visible = False
                    txtField1.Focus()
                    SurveyCalculator.ChangeParcelStep = 1
            End Select
        End If

        ' The hit tests run in a fixed order: boundary, then traverse, then offset. The first hit
        ' wins. RenameTarget 1, 2 or 4 records which name table the entered name belongs to.
        If SurveyCalculator.Freestyle = "rename" Then
            Select Case SurveyCalculator.RenameStep
                Case 2
                    If SelectBoundaryPoint(e.X, e.Y, SurveyCalculator.BoundaryHitRow, SurveyCalculator.BoundaryHitColumn, SurveyCalculator.BoundaryHitFlag, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        lblInputTitle.Text = "กรุณาป้อนชื่อหมุดหลักเขต"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        lblField2.Font = SurveyCalculator.TahomaRegularTiny
                        ' The old name is read with BoundaryRow and BoundaryColumn, not with the
                        ' BoundaryHit values filled in by the call above.
                        lblField2.Text = "(เดิม  " & RoundingModule.LabelGridB(SurveyCalculator.BoundaryRow, SurveyCalculator.BoundaryColumn) & ")"
                        txtField2.Visible = False
                        btnOk.Visible = True
                        btnCancel.Visible = True
                        lblField3.Visible = False
                        txtField3.Visible = False
                        btnPenOk.Visible = False
                        btnNext.Visible = False
                        txtField1.Focus()
                        SurveyCalculator.RenameTarget = 1
                    ElseIf SelectTraversePoint(e.X, e.Y, SurveyCalculator.TraverseHitIndex, SurveyCalculator.TraverseHitFlag, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        lblInputTitle.Text = "กรุณาป้อนชื่อหมุดวงรอบ"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        lblField2.Text = "(เดิม  " & RoundingModule.LabelArray(SurveyCalculator.TraverseIndex) & ")"
                        txtField2.Visible = False
                        btnOk.Visible = True
                        lblField3.Visible = False
                        txtField3.Visible = False
                        btnCancel.Visible = True
                        btnPenOk.Visible = False
                        btnNext.Visible = False
                        txtField1.Focus()
                        SurveyCalculator.RenameTarget = 2
                    ElseIf SelectOffsetPoint(e.X, e.Y, SurveyCalculator.OffsetHitRow, SurveyCalculator.OffsetHitColumn, SurveyCalculator.OffsetHitFlag, True) Then
                        Me.Refresh()
                        pnlInput.Visible = True
                        lblInputTitle.Text = "กรุณาป้อนชื่อหมุดโด่"
                        lblField1.Text = "ชื่อหมุด"
                        lblField2.Visible = True
                        lblField2.Text = "(เดิม  " & RoundingModule.OffsetLabelGrid(SurveyCalculator.OffsetRow, SurveyCalculator.OffsetColumn) & ")"
                        txtField2.Visible = False
                        btnOk.Visible = True
                        lblField3.Visible = False
                        txtField3.Visible = False
                        btnCancel.Visible = True
                        btnPenOk.Visible = False
                        btnNext.Visible = False
                        txtField1.Focus()
                        SurveyCalculator.RenameTarget = 4
                    End If
            End Select
        End If

        If SurveyCalculator.Freestyle = "renameplang" Then
            Select Case SurveyCalculator.RenameParcelStep
                Case 2
                    If SelectParcel(e.X, e.Y, SurveyCalculator.SelectedParcelIndex, SurveyCalculator.SelectedParcelKind, True) Then
                        ' Total parcels (kind 1) only get a repaint here. Only separate and remain
                        ' parcels open the land-number and survey-page input.
                        If SurveyCalculator.SelectedParcelKind = 1 Then
                            Me.Refresh()
                        Else
                            Me.Refresh()
                            pnlInput.Visible = True
                            lblInputTitle.Text = "กรุณาป้อนข้อมูล"
                            lblField1.Text = "เลขที่ดิน"
                            lblField2.Visible = True
                            txtField2.Visible = True
                            lblField2.Text = "หน้าสำรวจ"
                            btnOk.Visible = True
                            lblField3.Visible = False
                            txtField3.Visible = False
                            btnCancel.Visible = True
                            btnPenOk.Visible = False
                            btnNext.Visible = False
                            txtField1.Focus()
                        End If
                    End If
            End Select
        End If
    End Sub

End Class
