Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents panel1 As System.Windows.Forms.Panel

    Private Sub OnAddPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_point_button.Click

        Dim i As Integer
        PictureBox1.Enabled = False

        If function_do = "pen" Or function_do = "findsta" Then
            If (dot_text.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            ElseIf (Not ExistsLabelInGrid(59, sta_cpoint, dot_text.Text) Or ch_dot = 1) Then
                LabelGridB(sta_cpoint, 59) = dot_text.Text
                input_box.Visible = False
                dot_text.Text = ""
                midd_text.Text = ""
                dis_text.Text = ""
                dot_text.Visible = True
                midd_text.Visible = True
                midd_label.Visible = True
                dis_text.Visible = False
                extra_text.Visible = False
                add_point_button.Visible = False
                main_button.Visible = True
                finish_2p_button.Visible = False
                sta_cpoint = sta_cpoint + 1
                Me.Refresh()
                If function_do = "findsta" Then
                    mode_panel.Visible = False
                    EnableEditControls()
                    L6.Text = ""
                    L5.Text = ""
                    PictureBox1.Enabled = False
                    Exit Sub
                End If
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            End If
            L6.Text = "เลือกตำแหน่งที่ต้องการ"
            L5.Text = ""
        End If

        If function_do = "distdist" Then
            If (dot_text.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            ElseIf (Not ExistsLabelInGrid(53, cpen, dot_text.Text) Or ch_dot = 1) Then
                PictureBox1.Enabled = False
                LabelGridB(cpen, 55) = dot_text.Text
                cpen = cpen + 1
                function_do = ""
                input_box.Visible = False
                dot_text.Text = ""
                midd_text.Text = ""
                dis_text.Text = ""
                midd_text.Visible = True
                midd_label.Visible = True
                dis_text.Visible = False
                extra_text.Visible = False
                add_point_button.Visible = False
                main_button.Visible = True
                dist_state = 1
                dot_text.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
                Me.AutoScaleMode = AutoScaleMode.Dpi
                aux_panel.Visible = False
                mode_panel.Visible = False
                EnableEditControls()
                L6.Text = ""
                L5.Text = ""
                Me.Refresh()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            End If
        End If

        If function_do = "1p" Then
            If (dot_text.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            ElseIf (Not ExistsLabelInGrid(54, cdot_1p, dot_text.Text) Or ch_dot = 1) Then
                PictureBox1.Enabled = False
                LabelGridB(cdot_1p, 54) = dot_text.Text
                function_do = ""
                input_box.Visible = False
                dot_text.Text = ""
                midd_text.Text = ""
                dis_text.Text = ""
                midd_text.Visible = True
                midd_label.Visible = True
                dis_text.Visible = False
                extra_text.Visible = False
                add_point_button.Visible = False
                main_button.Visible = True
                mode_panel.Visible = False
                EnableEditControls()
                step_1p = 1
                For i = 1 To count_1p
                    point_x(i) = 0
                    point_y(i) = 0
                Next i
                count_1p = 1
                function_do = ""
                cmdot = 1
                cdot_1p = cdot_1p + 1
                Me.Refresh()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            End If
        End If

        If function_do = "2p" Then
            If (dot_text.Text = "") Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            ElseIf (Not ExistsLabelInGrid(53, cdot, dot_text.Text) Or ch_dot = 1) Then
                LabelGridB(cdot, 53) = dot_text.Text
                cdot = cdot + 1
                Me.Refresh()
                MatrixK(cdot, 53) = slope_k * MatrixK(cdot - 1, 53) + offset_k
                MatrixJ(cdot, 53) = slope_j * MatrixK(cdot, 53) + offset_j
                prompt_label.Text = "กรุณาป้อนข้อมูล"
                dot_name_label.Text = "ชื่อหมุด"
                midd_label.Text = ""
                midd_text.Visible = False
                dot_text.Text = ""
                extra_text.Text = ""
                dis_text.Visible = False

                info_label.Visible = True
                main_button.Visible = False
                add_point_button.Visible = False
                add_point_button.SendToBack()
                main_button.SendToBack()
                finish_2p_button.BringToFront()
                finish_2p_button.Visible = True
                dot_text.Focus()
            Else
                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                dot_text.Focus()
            End If
        End If
    End Sub

    Private Sub OnEditModeClick(ByVal sender As Object, ByVal e As System.EventArgs)
        function_do = "editde"
        DisableEditControls()

        cmdot = 1
        cnow = 2

        L6.Text = "แก้ไขมุมระยะโยงยึด"
        L5.Text = "เลือกหมุดโยงยึด"

        mode_panel.Visible = True
    End Sub

    Private Sub OnAskClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ask_button.Click
        function_do = "ask"
        DisableEditControls()

        cofdot = 1

        cmdot = 1

        If compdot <> "1" Then
            L9.ForeColor = Color.OrangeRed
        Else : L9.ForeColor = Color.Blue
        End If
        L9.Text = "x 1"

        mode_panel.Visible = True
        L9.Visible = True

        L6.Text = "ถามมุมกับระยะ"
        L5.Text = "เลือกจุดตั้งกล้อง"
    End Sub

    Private Sub OnComputeAreaClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles compute_button.Click
        Dim i As Integer

        If function_do = "1p" Then
            drawing_graphics.Dispose()
            count_1p = count_1p - 1
            If count_1p > 2 Then
                step_1p = 3
                Area = 0
                compute_button.Visible = False
                For i = 1 To count_1p
                    If i = count_1p Then
                        Area = Area + point_x(i) * point_y(1) - point_x(1) * point_y(i)
                    Else
                        Area = Area + point_x(i) * point_y(i + 1) - point_x(i + 1) * point_y(i)
                        If i = count_1p - 1 Then
                            Area_1p_sub = Area
                        End If
                    End If
                Next i
                Area_1p = Area / 2
                Area_1p_part = Area_1p_sub / 2
            ElseIf count_1p >= 2 Then
                step_1p = 3
                For i = 1 To count_1p - 1
                    Area = Area + point_x(i) * point_y(i + 1) - point_x(i + 1) * point_y(i)
                Next i
                Area_1p_part = Area / 2
                Area = 0
                Area_1p = 0
                compute_button.Visible = False
            Else
                MessageBox.Show(" ต้องเลือกหมุดมากกว่า 1 จุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                count_1p = count_1p + 1
                Exit Sub
            End If
        ElseIf function_do = "2p" Then
            count_2p = count_2p - 1
            If count_2p > 2 Then
                step_2p = 3
                Area = 0
                compute_button.Visible = False
                For i = 1 To count_2p
                    If i = count_2p Then
                        Area = Area + point_x(i) * point_y(1) - point_x(1) * point_y(i)
                    Else
                        Area = Area + point_x(i) * point_y(i + 1) - point_x(i + 1) * point_y(i)
                        If i = count_2p - 1 Then
                            Area1_sub = Area
                        End If
                    End If
                Next i
                Area1 = Area / 2
                Area1_part = Area1_sub / 2
            ElseIf count_2p >= 2 Then
                step_2p = 3
                For i = 1 To count_2p - 1
                    Area = Area + point_x(i) * point_y(i + 1) - point_x(i + 1) * point_y(i)
                Next i
                Area1_part = Area / 2
                Area = 0
                Area_1p = 0
                compute_button.Visible = False
            Else
                MessageBox.Show(" ต้องเลือกหมุดมากกว่า 1 จุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                count_2p = count_2p + 1
                Exit Sub
            End If
        End If

        If function_do = "1p" Then
            L6.Text = "เลือกจุดแรก บนเส้นonline "
        ElseIf function_do = "2p" Then
            L6.Text = "เลือกจุดแรก บนเส้นonline1 "
        End If
        L5.Text = ""
    End Sub

    Private Sub OnTwoPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles two_point_button.Click
        function_do = "2p"
        DisableEditControls()

        step_2p = 1
        count_2p = 1
        Area = 0
        Area1 = 0
        cmdot = 1
        mode_panel.Visible = True
        L6.Text = "จำกัดเนื้อที่ 2 จุด"
        L5.Text = "เลือกหมุดเเรก"
        invbri = 0
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    Private Sub OnAddPointDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_point_button.Disposed

    End Sub

    Private Sub OnFinishTwoPointClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles finish_2p_button.Click
        Dim i As Integer
        Dim temp As String

        If (dot_text.Text = "") Then
            MessageBox.Show("กรุณาป้อนชื่อหมุด", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            dot_text.Focus()
        ElseIf (Not ExistsLabelInGrid(53, cdot, dot_text.Text) Or ch_dot = 1) Then
            LabelGridB(cdot, 53) = dot_text.Text
            temp = LabelGridB(cdot, 53)
            LabelGridB(cdot, 53) = LabelGridB(cdot - 1, 53)
            LabelGridB(cdot - 1, 53) = temp
            PictureBox1.Enabled = False
            mode_panel.Visible = False
            EnableEditControls()
            input_box.Visible = False
            finish_2p_button.Visible = False
            main_button.Visible = True
            add_point_button.Visible = False
            dot_text.Text = ""
            midd_text.Text = ""
            dis_text.Text = ""
            dot_text.Visible = True
            midd_text.Visible = True
            dis_text.Visible = False
            dot_name_label.Visible = True
            midd_label.Visible = True
            main_button.BringToFront()
            finish_2p_button.SendToBack()
            add_point_button.BringToFront()
            extra_text.Text = ""
            cdot = cdot + 1
            step_2p = 1
            For i = 1 To count_2p
                point_x(i) = 0
                point_y(i) = 0
            Next i
            count_2p = 1
            cmdot = 1
            function_do = ""
            invbri = 0
            Me.Refresh()
        Else
            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "lanrenix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            dot_text.Focus()
        End If
    End Sub

    Private Sub OnOnlineIntervalClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles online_interval_button.Click
        function_do = "online"
        DisableEditControls()

        interval_or_walk = "interval"
        Point_online = 1
        cmdot = 1

        mode_panel.Visible = True
        L6.Text = "Online ระยะช่วง"
        L5.Text = "เลือกหมุดเเรก"
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    Private Sub OnOnlineWalkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles online_walk_button.Click
        function_do = "online"
        DisableEditControls()

        interval_or_walk = "walk"
        Point_online = 1
        cmdot = 1

        mode_panel.Visible = True
        L6.Text = "Online ระยะเดิน"
        L5.Text = "เลือกหมุดเเรก"
        disable_down_bri = False
        disable_up_bri = False
    End Sub

    Private Sub OnShowPanelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles show_panel_button.Click

        Panel2.Visible = True

    End Sub

    Private Sub OnIdleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles idle_button.ParentChanged

    End Sub

    Private Sub OnHidePanelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles hide_panel_button.Click
        Panel2.Visible = False

    End Sub

    Private Sub OnDeleteModeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles delete_button.Click
        function_do = "delete"
        DisableEditControls()

        del = 1

        cmdot = 1

        mode_panel.Visible = True
        L6.Text = "ลบหมุดหลักเขต"
        L5.Text = "เลือกหมุดที่ต้องการ"
        disable_down_bri = False
        disable_up_bri = False

    End Sub

    Private Sub OnUndoDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles undo_delete_button.Click
        'ไม่ให้ลบหมุดเริ่มต้น
        If lastDot > 1 Then

            lastDot = lastDot - 1
            L6.Text = "ยกเลิกการลบหมุด  " & LabelGridB(lastDot_xx(lastDot), lastDot_yy(lastDot))
            L5.Text = ""
            cmdot = 1
            disable_down_bri = False
            disable_up_bri = False
            MatrixJ(lastDot_xx(lastDot), lastDot_yy(lastDot)) = lastDot_j(lastDot)
            MatrixK(lastDot_xx(lastDot), lastDot_yy(lastDot)) = lastDot_k(lastDot)
        End If
    End Sub

    Private Sub OnMoveModeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles move_button.Click

        function_do = "move"
        DisableEditControls()

        L6.Text = "เลือกชื่อหมุดที่ต้องการย้าย "
        L5.Text = ""
        nmove = 1

        disable_down_bri = False
        disable_up_bri = False
        cmdot = 1
        mode_panel.Visible = True
    End Sub
End Class
