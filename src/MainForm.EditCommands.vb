Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the typed point name in a MarkerNames row chosen by CurrentCommand: 59 for pen and
    ''' findsta, 55 for distdist, 54 for 1p and 53 for 2p. The blocks are separate Ifs, but no
    ''' branch sets a value a later one tests, so at most one runs per click. The picture box is
    ''' disabled first on every path.
    ''' </summary>
    Private Sub OnAddPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPointButton.Click

        Dim i As Integer
        PictureBox1.Enabled = False

        If CurrentCommand = "pen" Or CurrentCommand = "findsta" Then
            If (InputTextBox.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf (Not MarkerNameExists(59, PlacedPointCount, InputTextBox.Text) Or AllowDuplicateNames = 1) Then
                MarkerNames(PlacedPointCount, 59) = InputTextBox.Text
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                dis_text.Text = ""
                InputTextBox.Visible = True
                txtField2.Visible = True
                lblField2.Visible = True
                dis_text.Visible = False
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                btnNext.Visible = False
                PlacedPointCount = PlacedPointCount + 1
                Me.Refresh()
                ' findsta ends here: cancel is hidden, the edit controls return and the labels are
                ' cleared. CurrentCommand itself is left unchanged.
                If CurrentCommand = "findsta" Then
                    btnCancelCommand.Visible = False
                    EnableEditControls()
                    label1.Text = ""
                    label2.Text = ""
                    PictureBox1.Enabled = False
                    Exit Sub
                End If
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
            ' Reached after a successful pen entry and after the empty-name or duplicate-name
            ' message in either mode, since only a successful findsta exits early.
            label1.Text = "เลือกตำแหน่งที่ต้องการ"
            label2.Text = ""
        End If

        If CurrentCommand = "distdist" Then
            If (InputTextBox.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf (Not MarkerNameExists(55, DistDistPointCount, InputTextBox.Text) Or AllowDuplicateNames = 1) Then
                PictureBox1.Enabled = False
                MarkerNames(DistDistPointCount, 55) = InputTextBox.Text
                DistDistPointCount = DistDistPointCount + 1
                ' distdist ends with this click. The command is cleared, DistStep goes back to 1,
                ' the input box width and 96-DPI autoscaling are set, and the edit controls
                ' return.
                CurrentCommand = ""
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                dis_text.Text = ""
                txtField2.Visible = True
                lblField2.Visible = True
                dis_text.Visible = False
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                DistStep = 1
                InputTextBox.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                Me.AutoScaleMode = AutoScaleMode.Dpi
                lblScaleField1.Visible = False
                btnCancelCommand.Visible = False
                EnableEditControls()
                label1.Text = ""
                label2.Text = ""
                Me.Refresh()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If

        If CurrentCommand = "1p" Then
            If (InputTextBox.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf (Not MarkerNameExists(54, SplitOnePointCount, InputTextBox.Text) Or AllowDuplicateNames = 1) Then
                PictureBox1.Enabled = False
                MarkerNames(SplitOnePointCount, 54) = InputTextBox.Text
                CurrentCommand = ""
                pnlInput.Visible = False
                InputTextBox.Text = ""
                txtField2.Text = ""
                dis_text.Text = ""
                txtField2.Visible = True
                lblField2.Visible = True
                dis_text.Visible = False
                SecondInputTextBox.Visible = False
                AddPointButton.Visible = False
                ActionButton.Visible = True
                btnCancelCommand.Visible = False
                EnableEditControls()
                OnePointStep = 1
                ' Zeroes slots 1..OnePointSlot and sets OnePointSlot back to 1, so the next 1p run
                ' starts with no slots. SplitOnePointCount grows only after the name was written
                ' at its old value.
                For i = 1 To OnePointSlot
                    SlotE(i) = 0
                    SlotN(i) = 0
                Next i
                OnePointSlot = 1
                CurrentCommand = ""
                KeepView = 1
                SplitOnePointCount = SplitOnePointCount + 1
                Me.Refresh()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If

        If CurrentCommand = "2p" Then
            If (InputTextBox.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            ElseIf (Not MarkerNameExists(53, SplitTwoPointCount, InputTextBox.Text) Or AllowDuplicateNames = 1) Then
                ' 2p takes two names. The first is stored at the current count and the count
                ' grows. The new entry's North is then CoefP·N + CoefQ, where N is the previous
                ' entry's North, and its East lies on Line2Slope·North + Line2Constant. For
                ' example, CoefP 0, CoefQ 100, Line2Slope 2 and Line2Constant 5 give North 100 and
                ' East 205. The panel then trades the add button for btnNext, which takes the
                ' second name.
                MarkerNames(SplitTwoPointCount, 53) = InputTextBox.Text
                SplitTwoPointCount = SplitTwoPointCount + 1
                Me.Refresh()
                MarkerNorth(SplitTwoPointCount, 53) = CoefP * MarkerNorth(SplitTwoPointCount - 1, 53) + CoefQ
                MarkerEast(SplitTwoPointCount, 53) = Line2Slope * MarkerNorth(SplitTwoPointCount, 53) + Line2Constant
                TitleLabel.Text = "กรุณาป้อนข้อมูล"
                lblField1.Text = "ชื่อหมุด"
                lblField2.Text = ""
                txtField2.Visible = False
                InputTextBox.Text = ""
                SecondInputTextBox.Text = ""
                dis_text.Visible = False

                InfoLabel.Visible = True
                ActionButton.Visible = False
                AddPointButton.Visible = False
                AddPointButton.SendToBack()
                ActionButton.SendToBack()
                btnNext.BringToFront()
                btnNext.Visible = True
                InputTextBox.Focus()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
            End If
        End If
    End Sub

    Private Sub OnEditModeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles editModeMenuItem.Click
        CurrentCommand = "editde"
        ' Every command start in this file disables the edit controls and shows btnCancelCommand.
        ' The finishing paths of findsta, distdist, 1p and 2p reverse both.
        DisableEditControls()

        KeepView = 1
        ' editde starts at step 2, not 1.
        EditStep = 2

        label1.Text = "แก้ไขมุมระยะโยงยึด"
        label2.Text = "เลือกหมุดโยงยึด"

        btnCancelCommand.Visible = True
    End Sub

    ''' <summary>
    ''' One handler serves ask_button, askMenuItem and askangle. The scale label always reads "x 1".
    ''' It is orange-red when ScaleUnit is anything but "1", and blue when it is "1".
    ''' </summary>
    Private Sub OnAskClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ask_button.Click, askMenuItem.Click, askangle.Click
        CurrentCommand = "ask"
        DisableEditControls()

        AngleStep = 1

        KeepView = 1

        If ScaleUnit <> "1" Then
            lblScale.ForeColor = Color.OrangeRed
        Else : lblScale.ForeColor = Color.Blue
        End If
        lblScale.Text = "x 1"

        btnCancelCommand.Visible = True
        lblScale.Visible = True

        label1.Text = "ถามมุมกับระยะ"
        label2.Text = "เลือกจุดตั้งกล้อง"
    End Sub

    ''' <summary>
    ''' Closes the 1p or 2p slot list and computes shoelace sums of E(i)·N(i+1) − E(i+1)·N(i). The
    ''' slot counter is decremented first to count the filled slots. It is incremented back when
    ''' fewer than two remain.
    ''' </summary>
    Private Sub OnComputeAreaClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles compute_button.Click
        Dim i As Integer

        If CurrentCommand = "1p" Then
            ' Only the 1p path disposes SelectionGraphics, and it does so even when the area is
            ' then refused.
            SelectionGraphics.Dispose()
            OnePointSlot = OnePointSlot - 1
            ' With three or more slots, the last slot pairs with slot 1 to close the polygon, and
            ' the sum just before that closing term is kept as the open-chain sum. For example,
            ' slots (0,0), (4,0) and (4,3) as (E,N) give terms 0 and 12, and the closing term adds
            ' 0. OnePointArea is then 6 and AreaOffset is 6. Both halves keep the sign that the
            ' slot order gives.
            If OnePointSlot > 2 Then
                OnePointStep = 3
                LimitedArea = 0
                compute_button.Visible = False
                For i = 1 To OnePointSlot
                    If i = OnePointSlot Then
                        LimitedArea = LimitedArea + SlotE(i) * SlotN(1) - SlotE(1) * SlotN(i)
                    Else
                        LimitedArea = LimitedArea + SlotE(i) * SlotN(i + 1) - SlotE(i + 1) * SlotN(i)
                        If i = OnePointSlot - 1 Then
                            Area_1p_sub = LimitedArea
                        End If
                    End If
                Next i
                OnePointArea = LimitedArea / 2
                AreaOffset = Area_1p_sub / 2
            ElseIf OnePointSlot >= 2 Then
                OnePointStep = 3
                For i = 1 To OnePointSlot - 1
                    LimitedArea = LimitedArea + SlotE(i) * SlotN(i + 1) - SlotE(i + 1) * SlotN(i)
                Next i
                AreaOffset = LimitedArea / 2
                LimitedArea = 0
                OnePointArea = 0
                compute_button.Visible = False
            Else
                MessageBox.Show(" ต้องเลือกหมุดมากกว่า 1 จุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                OnePointSlot = OnePointSlot + 1
                Exit Sub
            End If
        ElseIf CurrentCommand = "2p" Then
            TwoPointSlot = TwoPointSlot - 1
            If TwoPointSlot > 2 Then
                TwoPointStep = 3
                LimitedArea = 0
                compute_button.Visible = False
                For i = 1 To TwoPointSlot
                    If i = TwoPointSlot Then
                        LimitedArea = LimitedArea + SlotE(i) * SlotN(1) - SlotE(1) * SlotN(i)
                    Else
                        LimitedArea = LimitedArea + SlotE(i) * SlotN(i + 1) - SlotE(i + 1) * SlotN(i)
                        If i = TwoPointSlot - 1 Then
                            Area1_sub = LimitedArea
                        End If
                    End If
                Next i
                TwoPointArea = LimitedArea / 2
                SplitAreaOffset = Area1_sub / 2
            ElseIf TwoPointSlot >= 2 Then
                TwoPointStep = 3
                For i = 1 To TwoPointSlot - 1
                    LimitedArea = LimitedArea + SlotE(i) * SlotN(i + 1) - SlotE(i + 1) * SlotN(i)
                Next i
                SplitAreaOffset = LimitedArea / 2
                LimitedArea = 0
                TwoPointArea = 0
                compute_button.Visible = False
            Else
                MessageBox.Show(" ต้องเลือกหมุดมากกว่า 1 จุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                TwoPointSlot = TwoPointSlot + 1
                Exit Sub
            End If
        End If

        ' When CurrentCommand is neither 1p nor 2p, only label2 is cleared.
        If CurrentCommand = "1p" Then
            label1.Text = "เลือกจุดแรก บนเส้นonline "
        ElseIf CurrentCommand = "2p" Then
            label1.Text = "เลือกจุดแรก บนเส้นonline1 "
        End If
        label2.Text = ""
    End Sub

    ''' <summary>
    ''' Starts 2p with its step and slot at 1, both area totals and invbri at 0, and both disable
    ''' flags cleared.
    ''' </summary>
    Private Sub OnTwoPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles two_point_button.Click, twoPointMenuItem.Click
        CurrentCommand = "2p"
        DisableEditControls()

        TwoPointStep = 1
        TwoPointSlot = 1
        LimitedArea = 0
        TwoPointArea = 0
        KeepView = 1
        btnCancelCommand.Visible = True
        label1.Text = "จำกัดเนื้อที่ 2 จุด"
        label2.Text = "เลือกหมุดเเรก"
        invbri = 0
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    Private Sub OnAddPointDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPointButton.Disposed

    End Sub

    ''' <summary>
    ''' Takes the second 2p name. It is written at the entry computed in OnAddPointClick and then
    ''' swapped with the previous entry's name. For example, with name A at 2 and the computed point
    ''' at 3, typing B leaves B at 2 and A at 3, so the first name labels the computed point. The
    ''' count then grows past both, and the slots, step and command are reset.
    ''' </summary>
    Private Sub OnFinishTwoPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim i As Integer
        Dim temp As String

        If (InputTextBox.Text = "") Then
            MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            InputTextBox.Focus()
        ElseIf (Not MarkerNameExists(53, SplitTwoPointCount, InputTextBox.Text) Or AllowDuplicateNames = 1) Then
            MarkerNames(SplitTwoPointCount, 53) = InputTextBox.Text
            temp = MarkerNames(SplitTwoPointCount, 53)
            MarkerNames(SplitTwoPointCount, 53) = MarkerNames(SplitTwoPointCount - 1, 53)
            MarkerNames(SplitTwoPointCount - 1, 53) = temp
            PictureBox1.Enabled = False
            btnCancelCommand.Visible = False
            EnableEditControls()
            pnlInput.Visible = False
            btnNext.Visible = False
            ActionButton.Visible = True
            AddPointButton.Visible = False
            InputTextBox.Text = ""
            txtField2.Text = ""
            dis_text.Text = ""
            InputTextBox.Visible = True
            txtField2.Visible = True
            dis_text.Visible = False
            lblField1.Visible = True
            lblField2.Visible = True
            ActionButton.BringToFront()
            btnNext.SendToBack()
            AddPointButton.BringToFront()
            SecondInputTextBox.Text = ""
            SplitTwoPointCount = SplitTwoPointCount + 1
            TwoPointStep = 1
            For i = 1 To TwoPointSlot
                SlotE(i) = 0
                SlotN(i) = 0
            Next i
            TwoPointSlot = 1
            KeepView = 1
            CurrentCommand = ""
            invbri = 0
            Me.Refresh()
        Else
            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            InputTextBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Interval and walk share the online command and differ only in OnlineMode.
    ''' </summary>
    Private Sub OnOnlineIntervalClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles online_interval_button.Click, onlineIntervalMenuItem.Click
        CurrentCommand = "online"
        DisableEditControls()

        OnlineMode = "interval"
        OnlineStep = 1
        KeepView = 1

        btnCancelCommand.Visible = True
        label1.Text = "Online ระยะช่วง"
        label2.Text = "เลือกหมุดเเรก"
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    Private Sub OnOnlineWalkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles online_walk_button.Click, onlineWalkMenuItem.Click
        CurrentCommand = "online"
        DisableEditControls()

        OnlineMode = "walk"
        OnlineStep = 1
        KeepView = 1

        btnCancelCommand.Visible = True
        label1.Text = "Online ระยะเดิน"
        label2.Text = "เลือกหมุดเเรก"
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    ''' <summary>
    ''' OnHidePanelClick reverses this.
    ''' </summary>
    Private Sub OnShowPanelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles show_panel_button.Click

        Panel2.Visible = True

    End Sub

    Private Sub idle_button_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles idle_button.ParentChanged

    End Sub

    Private Sub OnHidePanelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles hide_panel_button.Click
        Panel2.Visible = False

    End Sub

    ''' <summary>
    ''' Deletion starts at DeleteStep 1.
    ''' </summary>
    Private Sub OnDeleteModeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles delete_button.Click, deleteModeMenuItem.Click
        CurrentCommand = "delete"
        DisableEditControls()

        DeleteStep = 1

        KeepView = 1

        btnCancelCommand.Visible = True
        label1.Text = "ลบหมุดหลักเขต"
        label2.Text = "เลือกหมุดที่ต้องการ"
        disable_down_bri = False
        disable_up_bri = False

    End Sub

    ''' <summary>
    ''' Restores the newest saved deletion. The count is decremented first so that it indexes the
    ''' last entry in the parallel DeletedRows, DeletedColumns, DeletedNorth and DeletedEast arrays.
    ''' That entry's East and North are written back to its grid cell, and its name, still in
    ''' MarkerNames, is shown. For example, DeletedCount 4 restores entry 3, then 2, then 1, after
    ''' which clicks do nothing.
    ''' </summary>
    Private Sub OnUndoDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles undo_delete_button.Click
        'ไม่ให้ลบหมุดเริ่มต้น
        If DeletedCount > 1 Then

            DeletedCount = DeletedCount - 1
            label1.Text = "ยกเลิกการลบหมุด  " & MarkerNames(DeletedRows(DeletedCount), DeletedColumns(DeletedCount))
            label2.Text = ""
            KeepView = 1
            disable_down_bri = False
            disable_up_bri = False
            MarkerEast(DeletedRows(DeletedCount), DeletedColumns(DeletedCount)) = DeletedEast(DeletedCount)
            MarkerNorth(DeletedRows(DeletedCount), DeletedColumns(DeletedCount)) = DeletedNorth(DeletedCount)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves move_button, moveModeMenuItem and btnlabel, and each of them starts move
    ''' at MoveStep 1.
    ''' </summary>
    Private Sub OnMoveModeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles move_button.Click, moveModeMenuItem.Click, btnlabel.Click

        CurrentCommand = "move"
        DisableEditControls()

        label1.Text = "เลือกชื่อหมุดที่ต้องการย้าย "
        label2.Text = ""
        MoveStep = 1

        disable_down_bri = False
        disable_up_bri = False
        KeepView = 1
        btnCancelCommand.Visible = True
    End Sub
End Class
