Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts drawing a separate parcel, which needs the combined parcel first: menuTotal must be
    ''' checked. Per-parcel entries are reset at the current index SeparateParcelCount, which is not
    ''' advanced here. The vertex count starts at 1, the same value that restart and cancel put
    ''' back.
    ''' </summary>
    Private Sub mnBuatPlangSeparate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBuatPlangSeparate.Click
        If Me.menuTotal.Checked = True Then
            CurrentCommand = "seperate"
            DisableEditControls()
            Me.Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
            Me.Label2.Text = ""
            ParcelStep = 1
            KeepView = 1
            ' Each separate parcel records its own array index as its number.
            SeparateNumber(SeparateParcelCount) = SeparateParcelCount
            SeparateVertexCount(SeparateParcelCount) = 1
            ' SeparateSumE, SeparateSumN and SeparateDoubleArea are single shared values rather
            ' than per-parcel entries, so they must be zeroed here or the last parcel's running
            ' totals would carry into this one.
            SeparateSumE = 0.0
            SeparateArea(SeparateParcelCount) = 0.0
            SeparateSumN = 0.0
            SeparateDoubleArea = 0.0
            Me.btnCancelCommand.Visible = True
            Me.btnRestartParcel.Visible = True
            ShowMarkers = False
            Me.mnBuatPlangSeparate.Checked = True
        Else
            ' When the combined parcel is missing, only this warning appears; the command, labels
            ' and buttons stay as they were.
            MessageBox.Show("ต้องขึ้นรูปแปลงรวมก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the separate-parcel start for a remaining parcel, with the same precondition on
    ''' menuTotal. It also zeroes this parcel's label position. Unlike the separate case, it writes
    ''' no parcel number.
    ''' </summary>
    Private Sub mnBuatPlangRamim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBuatPlangRamim.Click
        If Me.menuTotal.Checked = True Then
            DisableEditControls()
            Me.mnBuatPlangRamim.Checked = True
            CurrentCommand = "remain"
            RemainLabelE(RemainParcelCount) = 0.0
            RemainLabelN(RemainParcelCount) = 0.0
            Me.Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
            Me.Label2.Text = ""
            ParcelStep = 1
            KeepView = 1
            RemainVertexCount(RemainParcelCount) = 1
            RemainSumE = 0.0
            RemainArea(RemainParcelCount) = 0.0
            RemainSumN = 0.0
            RemainDoubleArea = 0.0
            ShowMarkers = False
            Me.btnCancelCommand.Visible = True
            Me.btnRestartParcel.Visible = True
        Else
            MessageBox.Show("ต้องขึ้นรูปแปลงรวมก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Restart clears the picked vertices of the active parcel but keeps the command running, so
    ''' the user can pick again from the first vertex. Any other command falls outside the outer
    ''' test and is ignored.
    ''' </summary>
    Private Sub btnRestartParcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartParcel.Click
        Dim i As Integer
        If CurrentCommand = "total" Or CurrentCommand = "seperate" Or CurrentCommand = "remain" Then
            Me.Label2.Text = ""
            Select Case CurrentCommand
                Case "total"
                    ' The loop bound is read before the count is set back to 1, so every vertex
                    ' entered so far is zeroed. Reversing the two steps would clear only slot 1.
                    ' Slot 0 is never touched.
                    For i = 1 To TotalVertexCount(TotalParcelCount)
                        TotalVertexE(TotalParcelCount, i) = 0.0
                        TotalVertexN(TotalParcelCount, i) = 0.0
                    Next
                    TotalVertexCount(TotalParcelCount) = 1
                    TotalSumE = 0.0
                    TotalArea(TotalParcelCount) = 0.0
                    TotalSumN = 0.0
                    TotalDoubleArea = 0.0
                    ParcelStep = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงรวม เลือกหมุดแรก "
                Case "seperate"
                    For i = 1 To SeparateVertexCount(SeparateParcelCount)
                        SeparateVertexE(SeparateParcelCount, i) = 0.0
                        SeparateVertexN(SeparateParcelCount, i) = 0.0
                    Next
                    SeparateVertexCount(SeparateParcelCount) = 1
                    SeparateSumE = 0.0
                    SeparateArea(SeparateParcelCount) = 0.0
                    SeparateSumN = 0.0
                    SeparateDoubleArea = 0.0
                    ParcelStep = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                Case "remain"
                    For i = 1 To RemainVertexCount(RemainParcelCount)
                        RemainVertexE(RemainParcelCount, i) = 0.0
                        RemainVertexN(RemainParcelCount, i) = 0.0
                    Next
                    RemainVertexCount(RemainParcelCount) = 1
                    RemainSumE = 0.0
                    RemainArea(RemainParcelCount) = 0.0
                    RemainSumN = 0.0
                    RemainDoubleArea = 0.0
                    ParcelStep = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
            End Select
            ' With the vertex tables cleared, the refresh repaints the map without the half-built
            ' outline.
            KeepView = 1
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Edit controls come back for every command, even ones neither block below handles. The two If
    ''' blocks are meant to be exclusive: the parcel block sets CurrentCommand to "", so the second
    ''' test cannot match afterwards.
    ''' </summary>
    Private Sub btnCancelCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelCommand.Click
        Dim i As Integer

        EnableEditControls()
        ' For the three parcel commands, cancel does the same clearing as restart, then also ends
        ' the command and hides both command buttons.
        If CurrentCommand = "total" Or CurrentCommand = "seperate" Or CurrentCommand = "remain" Then
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            Select Case CurrentCommand
                Case "total"
                    ' Clearing CurrentCommand here is what keeps the general cleanup block further
                    ' down from also running.
                    CurrentCommand = ""
                    Me.btnCancelCommand.Visible = False
                    Me.btnRestartParcel.Visible = False
                    KeepView = 1
                    For i = 1 To TotalVertexCount(TotalParcelCount)
                        TotalVertexE(TotalParcelCount, i) = 0.0
                        TotalVertexN(TotalParcelCount, i) = 0.0
                    Next
                    TotalVertexCount(TotalParcelCount) = 1
                    TotalSumE = 0.0
                    TotalArea(TotalParcelCount) = 0.0
                    TotalSumN = 0.0
                    TotalDoubleArea = 0.0
                Case "seperate"
                    CurrentCommand = ""
                    Me.btnCancelCommand.Visible = False
                    Me.btnRestartParcel.Visible = False
                    For i = 1 To SeparateVertexCount(SeparateParcelCount)
                        SeparateVertexE(SeparateParcelCount, i) = 0.0
                        SeparateVertexN(SeparateParcelCount, i) = 0.0
                    Next
                    SeparateVertexCount(SeparateParcelCount) = 1
                    SeparateSumE = 0.0
                    SeparateArea(SeparateParcelCount) = 0.0
                    SeparateSumN = 0.0
                    SeparateDoubleArea = 0.0
                    KeepView = 1
                    Me.Label1.Text = ""
                    Me.Label2.Text = ""
                    ' Only a cancelled separate parcel disables AddPointButton; total and remain
                    ' leave it as it was.
                    Me.AddPointButton.Enabled = False
                Case "remain"
                    CurrentCommand = ""
                    Me.btnCancelCommand.Visible = False
                    Me.btnRestartParcel.Visible = False
                    KeepView = 1
                    For i = 1 To RemainVertexCount(RemainParcelCount)
                        RemainVertexE(RemainParcelCount, i) = 0.0
                        RemainVertexN(RemainParcelCount, i) = 0.0
                    Next
                    RemainVertexCount(RemainParcelCount) = 1
                    RemainSumE = 0.0
                    RemainArea(RemainParcelCount) = 0.0
                    RemainSumN = 0.0
                    RemainDoubleArea = 0.0
            End Select
            Me.Refresh()
            KeepView = 1
        End If

        ' Every other drawing or editing command ends here. The command-specific undoing comes
        ' first, then the shared reset of the button, labels and view.
        If CurrentCommand = "pen" Or CurrentCommand = "move" _
                Or CurrentCommand = "rename" Or CurrentCommand = "renameplang" _
                Or CurrentCommand = "xy" _
                Or CurrentCommand = "editde" Or CurrentCommand = "ask" Or CurrentCommand = "1p" Or CurrentCommand = "interval" _
                Or CurrentCommand = "re90" Or CurrentCommand = "reangdist" Or CurrentCommand = "inter" Or CurrentCommand = "online" _
                Or CurrentCommand = "angdist" Or CurrentCommand = "azdist" Or CurrentCommand = "distdist" Or CurrentCommand = "2p" _
                Or CurrentCommand = "delete" Or CurrentCommand = "intersect" _
                Or CurrentCommand = "changenoplang" _
                Or CurrentCommand = "delplang" Or CurrentCommand = "askdistaz" Or CurrentCommand = "findsta" Then

            If CurrentCommand = "ask" Then
                Me.picAskStep1.Visible = False
                Me.picAskStep2.Visible = False
                Me.picAskStep3.Visible = False
                Me.HintLabel.Visible = False
                Me.txtDistAz.Visible = False
            End If
            ' AskStep goes back to 0 so the next askdistaz run starts at its first step.
            If CurrentCommand = "askdistaz" Then
                AskStep = 0
                Me.HintLabel.Visible = False
                Me.txtDistAz.Visible = False
            End If
            Me.HintLabel.Visible = False

            ' Both the 1p and 2p commands store their picks in SlotE and SlotN. Only the slots
            ' used so far are zeroed, up to OnePointSlot or TwoPointSlot, starting at index 1.
            If CurrentCommand = "1p" Or CurrentCommand = "2p" Then
                Me.picStepMarker.Visible = False
                Me.r1.Visible = False
                Me.r2.Visible = False
                Select Case CurrentCommand
                    Case "1p"
                        For i = 1 To OnePointSlot
                            SlotE(i) = 0.0
                            SlotN(i) = 0.0
                        Next
                    Case "2p"
                        For i = 1 To TwoPointSlot
                            SlotE(i) = 0.0
                            SlotN(i) = 0.0
                        Next
                End Select
            End If

            If CurrentCommand = "ask" Then
                AngleE0 = -9999.999
                AngleN0 = -9999.999
                AngleE1 = -9999.999
                AngleN1 = -9999.999
                AngleE2 = -9999.999
                AngleN2 = -9999.999
            End If

            ' These commands shrink txtField2 and hide its scale label. Restoring width 98 and DPI
            ' scaling on a 96 dpi basis returns the input area to its plain layout.
            If CurrentCommand = "angdist" Or CurrentCommand = "azdist" Then
                Me.txtAngDist.Visible = False
                Me.lblScaleField2.Visible = False
                Me.txtField2.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
                Me.AutoScaleMode = AutoScaleMode.Dpi
            End If

            ' distdist changes InputTextBox rather than txtField2, so its own width is restored
            ' here.
            If CurrentCommand = "distdist" Then
                Me.lblScaleField1.Visible = False
                Me.InputTextBox.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
                Me.AutoScaleMode = AutoScaleMode.Dpi
            End If

            ' CurrentCommand is cleared before Refresh, so the repaint runs with no command
            ' active.
            Me.btnCancelCommand.Visible = False
            CurrentCommand = ""
            Me.Refresh()
            KeepView = 1
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            Me.Label5.Visible = False
            Me.Label4.Text = ""
            Me.Label4.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the closed-traverse form and hides the map. Unlike ClosedTraverseMenuItem_Click, it
    ''' leaves KeepView unchanged.
    ''' </summary>
    Private Sub escButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles escButton.Click
        My.Forms.closet.Visible = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Starts the pen command. When minus_type is "10000" and every automatic-naming condition
    ''' holds, it opens the k and H input fields, filled from the last values used. With any other
    ''' minus_type, the combined scale factor is fixed at 1.0 instead. When minus_type is "10000"
    ''' but a condition fails, neither happens.
    ''' </summary>
    Private Sub mnPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPen.Click
        CurrentCommand = "pen"
        DisableEditControls()
        KeepView = 1
        Me.Label1.Text = "เลือกตำแหน่งที่ต้องการ  "
        Me.Label2.Text = ""
        Me.btnCancelCommand.Visible = True
        If minus_type = "10000" Then
            If auto_prename = 1 And TraverseKind = 0 And SideShotFlag = 0 And edit_mode = 0 Then
                Me.lblAutoNumber.Visible = True
                ' Nothing compares equal to "" in VB, so a missing KFactorText leaves an empty
                ' string in the box rather than Nothing. The same holds for MeanHeightText below.
                If KFactorText = "" Then
                    Me.InputTextBox.Text = ""
                Else
                    Me.InputTextBox.Text = KFactorText
                End If
                If MeanHeightText = "" Then
                    Me.txtField2.Text = ""
                Else
                    Me.txtField2.Text = MeanHeightText
                End If

                Me.Label4.Text = ""
                Me.TitleLabel.Text = "กรุณาป้อนข้อมูล"
                Me.txtField2.Visible = True
                Me.lblField2.Visible = True
                Me.Label4.Visible = False
                Me.Label5.Visible = False
                Me.lblField1.Visible = True
                Me.lblField2.Visible = True
                Me.lblField1.Text = "      k"
                Me.lblField2.Text = "      H"
                Me.InputTextBox.Focus()
                Me.AddPointButton.Enabled = True
                Me.lbl_X.Visible = False
                Me.lbl_Y.Visible = True
                Me.txtY.Visible = False
            End If
        Else
            CombinedScaleFactor = 1.0
        End If
    End Sub

    ''' <summary>
    ''' Draws markers from one column of the marker tables, rows 1 to rowCount. Rows where either
    ''' coordinate is -9999.99999 are skipped. SharedLoopJ, ScreenX1 and ScreenY1 are shared fields,
    ''' so after the call they hold the last row's values.
    ''' </summary>
    Public Sub DrawPoints(ByVal g As Graphics, ByVal rowCount As Integer, ByVal column As Integer)
        Dim hasDash As Boolean = False
        Dim secondPart As String = ""
        Dim charPos As Integer = 0
        Dim dashPos As Integer = 0
        Dim ch As String = ""
        Dim firstPart As String

        For SharedLoopJ = 1 To rowCount
            If MarkerEast(SharedLoopJ, column) <> -9999.99999 And MarkerNorth(SharedLoopJ, column) <> -9999.99999 Then
                ' Maps world to screen, with Y flipped so north is up. With Width and Height 500,
                ' ViewSpan 100, ViewLeftE 400, ViewBottomN 200 and ZoomFactor 1, the point E 450,
                ' N 220 lands at X 250 and Y 500 − 5 × 20 = 400.
                ScreenX1 = ZoomFactor * (CanvasPicture.Width / ViewSpan * (MarkerEast(SharedLoopJ, column) - ViewLeftE))
                ScreenY1 = ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / ViewSpan * (MarkerNorth(SharedLoopJ, column) - ViewBottomN))
                If check_detail_minute_tenthsecond = 1 Then
                    ' The box starts 3 × PixelScale before the point and is 7 × PixelScale wide,
                    ' so the circle's centre sits half a unit right of and below the point.
                    g.DrawEllipse(BlackPenThick, CInt(ScreenX1 - PixelScale * 3.0), CInt(ScreenY1 - PixelScale * 3.0), CInt(PixelScale * 7.0), CInt(PixelScale * 7.0))
                End If
                ' A name containing a dash is drawn on two lines, split at the first dash. The
                ' part after the dash goes 10 × PixelScale lower and 1 × PixelScale further left.
                If check_detail_second_tenthsecond = 1 Then
                    charPos = 1
                    firstPart = ""
                    secondPart = ""
                    ch = ""
                    hasDash = False
                    ' Scanning stops at the first dash, or once charPos passes the end, where Mid
                    ' returns "". An empty name therefore leaves the loop on its first pass with
                    ' hasDash False.
                    Do
                        ch = Mid(MarkerNames(SharedLoopJ, column), charPos, 1)
                        If ch = "-" Then
                            dashPos = charPos
                            hasDash = True
                            Exit Do
                        End If
                        If charPos > Len(MarkerNames(SharedLoopJ, column)) Then Exit Do
                        charPos = charPos + 1
                    Loop
                    If hasDash = True Then
                        ' For "A-12", dashPos is 2, so firstPart is Substring(0, 1), "A", and
                        ' secondPart is Mid from 3 for 2 characters, "12". A leading or trailing
                        ' dash leaves one part empty.
                        firstPart = MarkerNames(SharedLoopJ, column).Substring(0, dashPos - 1)
                        secondPart = Mid(MarkerNames(SharedLoopJ, column), dashPos + 1, Len(MarkerNames(SharedLoopJ, column)) - dashPos)
                        g.DrawString(firstPart, TahomaRegularSmall, BlackBrush, CSng(ScreenX1 + PixelScale * MarkerLabelDx(SharedLoopJ, column)), CSng(ScreenY1 + PixelScale * MarkerLabelDy(SharedLoopJ, column)), CenterStringFormat)
                        g.DrawString(secondPart, TahomaRegularSmall, BlackBrush, CSng(ScreenX1 + PixelScale * MarkerLabelDx(SharedLoopJ, column) - PixelScale * 1.0), CSng(ScreenY1 + PixelScale * MarkerLabelDy(SharedLoopJ, column) + PixelScale * 10.0), CenterStringFormat)
                    Else
                        g.DrawString(MarkerNames(SharedLoopJ, column), TahomaRegularSmall, BlackBrush, CSng(ScreenX1 + PixelScale * MarkerLabelDx(SharedLoopJ, column)), CSng(ScreenY1 + PixelScale * MarkerLabelDy(SharedLoopJ, column)), CenterStringFormat)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts the one-point area limit at its first step and first slot. The limit and computed
    ''' area start at zero, and both result flags start False.
    ''' </summary>
    Private Sub OneDotLimitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oneDotLimitMenuItem.Click
        CurrentCommand = "1p"
        DisableEditControls()
        OnePointStep = 1
        OnePointSlot = 1

        LimitedArea = 0.0
        OnePointArea = 0.0

        KeepView = 1
        Me.btnCancelCommand.Visible = True
        Me.Label1.Text = "จำกัดเนื้อที่1จุด"
        Me.Label2.Text = "เลือกหมุดเเรก"
        check_dis_ok = False
        find_zero = False
    End Sub

End Class
