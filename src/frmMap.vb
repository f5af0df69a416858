Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

    Friend WithEvents menuTotal As System.Windows.Forms.MenuItem
    Friend WithEvents escButton As System.Windows.Forms.Button
    Friend WithEvents menuItem11 As System.Windows.Forms.MenuItem
    Public r_cal As Double

    Private Sub mnBuatPlangSeparate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBuatPlangSeparate.Click
        If Me.menuTotal.Checked = True Then
            prv_sbar = "seperate"
            DisableEditControls()
            Me.Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
            Me.Label2.Text = ""
            ind_check_f = 1
            ind_select = 1
            arr_no_plang_link(cur_plang_link) = cur_plang_link
            arr_num_link(cur_plang_link) = 1
            sum_xleft = 0.0
            arr_sum_xright(cur_plang_link) = 0.0
            sum_y_top = 0.0
            sum_y_buttom = 0.0
            Me.btnCal.Visible = True
            Me.btnYesPlang.Visible = True
            b_found_area = False
            Me.mnBuatPlangSeparate.Checked = True
        Else
            MessageBox.Show("ต้องขึ้นรูปแปลงรวมก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub mnBuatPlangRamim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBuatPlangRamim.Click
        If Me.menuTotal.Checked = True Then
            DisableEditControls()
            Me.mnBuatPlangRamim.Checked = True
            prv_sbar = "remain"
            arr_sum_x_left_sp(cur_plang_sp) = 0.0
            arr_sum_y_top_sp(cur_plang_sp) = 0.0
            Me.Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
            Me.Label2.Text = ""
            ind_check_f = 1
            ind_select = 1
            arr_no_plang_sp(cur_plang_sp) = 1
            sum_x_left_sl = 0.0
            arr_sum_x_right_sp(cur_plang_sp) = 0.0
            sum_y_top_sl = 0.0
            sum_y_buttom_sl = 0.0
            b_found_area = False
            Me.btnCal.Visible = True
            Me.btnYesPlang.Visible = True
        Else
            MessageBox.Show("ต้องขึ้นรูปแปลงรวมก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub btnYesPlang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYesPlang.Click
        Dim i As Integer
        If prv_sbar = "total" Or prv_sbar = "seperate" Or prv_sbar = "remain" Then
            Me.Label2.Text = ""
            Select Case prv_sbar
                Case "total"
                    For i = 1 To arr_num_total(cur_plang_total)
                        arr_x_total(cur_plang_total, i) = 0.0
                        arr_y_total(cur_plang_total, i) = 0.0
                    Next
                    arr_num_total(cur_plang_total) = 1
                    sum_x_left_total = 0.0
                    arr_sum_x_right_total(cur_plang_total) = 0.0
                    sum_y_top_total = 0.0
                    sum_y_buttom_total = 0.0
                    ind_check_f = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงรวม เลือกหมุดแรก "
                Case "seperate"
                    For i = 1 To arr_num_link(cur_plang_link)
                        arr_x_link(cur_plang_link, i) = 0.0
                        arr_y_link(cur_plang_link, i) = 0.0
                    Next
                    arr_num_link(cur_plang_link) = 1
                    sum_xleft = 0.0
                    arr_sum_xright(cur_plang_link) = 0.0
                    sum_y_top = 0.0
                    sum_y_buttom = 0.0
                    ind_check_f = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                Case "remain"
                    For i = 1 To arr_no_plang_sp(cur_plang_sp)
                        arr_x_sp(cur_plang_sp, i) = 0.0
                        arr_y_sp(cur_plang_sp, i) = 0.0
                    Next
                    arr_no_plang_sp(cur_plang_sp) = 1
                    sum_x_left_sl = 0.0
                    arr_sum_x_right_sp(cur_plang_sp) = 0.0
                    sum_y_top_sl = 0.0
                    sum_y_buttom_sl = 0.0
                    ind_check_f = 1
                    Me.Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
            End Select
            ind_select = 1
            Me.Refresh()
        End If
    End Sub

    Private Sub btnCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal.Click
        Dim i As Integer

        EnableEditControls()
        If prv_sbar = "total" Or prv_sbar = "seperate" Or prv_sbar = "remain" Then
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            Select Case prv_sbar
                Case "total"
                    prv_sbar = ""
                    Me.btnCal.Visible = False
                    Me.btnYesPlang.Visible = False
                    ind_select = 1
                    For i = 1 To arr_num_total(cur_plang_total)
                        arr_x_total(cur_plang_total, i) = 0.0
                        arr_y_total(cur_plang_total, i) = 0.0
                    Next
                    arr_num_total(cur_plang_total) = 1
                    sum_x_left_total = 0.0
                    arr_sum_x_right_total(cur_plang_total) = 0.0
                    sum_y_top_total = 0.0
                    sum_y_buttom_total = 0.0
                Case "seperate"
                    prv_sbar = ""
                    Me.btnCal.Visible = False
                    Me.btnYesPlang.Visible = False
                    For i = 1 To arr_num_link(cur_plang_link)
                        arr_x_link(cur_plang_link, i) = 0.0
                        arr_y_link(cur_plang_link, i) = 0.0
                    Next
                    arr_num_link(cur_plang_link) = 1
                    sum_xleft = 0.0
                    arr_sum_xright(cur_plang_link) = 0.0
                    sum_y_top = 0.0
                    sum_y_buttom = 0.0
                    ind_select = 1
                    Me.Label1.Text = ""
                    Me.Label2.Text = ""
                    Me.btnOkPlang.Enabled = False
                Case "remain"
                    prv_sbar = ""
                    Me.btnCal.Visible = False
                    Me.btnYesPlang.Visible = False
                    ind_select = 1
                    For i = 1 To arr_no_plang_sp(cur_plang_sp)
                        arr_x_sp(cur_plang_sp, i) = 0.0
                        arr_y_sp(cur_plang_sp, i) = 0.0
                    Next
                    arr_no_plang_sp(cur_plang_sp) = 1
                    sum_x_left_sl = 0.0
                    arr_sum_x_right_sp(cur_plang_sp) = 0.0
                    sum_y_top_sl = 0.0
                    sum_y_buttom_sl = 0.0
            End Select
            Me.Refresh()
            ind_select = 1
        End If

        If prv_sbar = "pen" Or prv_sbar = "move" _
                Or prv_sbar = "rename" Or prv_sbar = "renameplang" _
                Or prv_sbar = "xy" _
                Or prv_sbar = "editde" Or prv_sbar = "ask" Or prv_sbar = "1p" Or prv_sbar = "interval" _
                Or prv_sbar = "re90" Or prv_sbar = "reangdist" Or prv_sbar = "inter" Or prv_sbar = "online" _
                Or prv_sbar = "angdist" Or prv_sbar = "azdist" Or prv_sbar = "distdist" Or prv_sbar = "2p" _
                Or prv_sbar = "delete" Or prv_sbar = "intersect" _
                Or prv_sbar = "changenoplang" _
                Or prv_sbar = "delplang" Or prv_sbar = "askdistaz" Or prv_sbar = "findsta" Then

            If prv_sbar = "ask" Then
                Me.lblAskInfo.Visible = False
                Me.lblAskTitle.Visible = False
                Me.txtAskValue.Visible = False
                Me.lblDistAz.Visible = False
                Me.txtDistAz.Visible = False
            End If
            If prv_sbar = "askdistaz" Then
                ind_ask = 0
                Me.lblDistAz.Visible = False
                Me.txtDistAz.Visible = False
            End If
            Me.lblDistAz.Visible = False

            If prv_sbar = "1p" Or prv_sbar = "2p" Then
                Me.lblPointLimit.Visible = False
                Me.lblPoint1.Visible = False
                Me.lblPoint2.Visible = False
                Select Case prv_sbar
                    Case "1p"
                        For i = 1 To num_1p
                            arr_x_pt(i) = 0.0
                            arr_y_pt(i) = 0.0
                        Next
                    Case "2p"
                        For i = 1 To num_2p
                            arr_x_pt(i) = 0.0
                            arr_y_pt(i) = 0.0
                        Next
                End Select
            End If

            If prv_sbar = "ask" Then
                askinfo = -9999.999
                distazinfo = -9999.999
                distaz_unit = -9999.999
                distaz_round = -9999.999
                ask_x = -9999.999
                ask_y = -9999.999
            End If

            If prv_sbar = "angdist" Or prv_sbar = "azdist" Then
                Me.txtAngDist.Visible = False
                Me.lblAngDist.Visible = False
                Me.txtStationName.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
                Me.AutoScaleMode = AutoScaleMode.Dpi
            End If

            If prv_sbar = "distdist" Then
                Me.lblDistDist.Visible = False
                Me.txtX.Width = 98
                Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
                Me.AutoScaleMode = AutoScaleMode.Dpi
            End If

            Me.btnCal.Visible = False
            prv_sbar = ""
            Me.Refresh()
            ind_select = 1
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            Me.Label5.Visible = False
            Me.Label4.Text = ""
            Me.Label4.Visible = False
        End If
    End Sub

    Private Sub btnesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles escButton.Click
        My.Forms.frmSetData.Visible = True
        Me.Visible = False
    End Sub

    Private Sub btnPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPen.Click
        prv_sbar = "pen"
        DisableEditControls()
        ind_select = 1
        Me.Label1.Text = "เลือกตำแหน่งที่ต้องการ  "
        Me.Label2.Text = ""
        Me.btnCal.Visible = True
        If minus_type = "10000" Then
            If auto_prename = 1 And IntSlotP = 0 And IntSlotO = 0 And edit_mode = 0 Then
                Me.lblAutoNumber.Visible = True
                If TextKeyB = "" Then
                    Me.txtX.Text = ""
                Else
                    Me.txtX.Text = TextKeyB
                End If
                If TextKeyA = "" Then
                    Me.txtStationName.Text = ""
                Else
                    Me.txtStationName.Text = TextKeyA
                End If

                Me.Label4.Text = ""
                Me.lblmsg1.Text = "กรุณาป้อนข้อมูล"
                Me.txtStationName.Visible = True
                Me.lblPrename.Visible = True
                Me.Label4.Visible = False
                Me.Label5.Visible = False
                Me.lblXY.Visible = True
                Me.lblPrename.Visible = True
                Me.lblXY.Text = "      k"
                Me.lblPrename.Text = "      H"
                Me.txtX.Focus()
                Me.btnOkPlang.Enabled = True
                Me.lbl_X.Visible = False
                Me.lbl_Y.Visible = True
                Me.txtY.Visible = False
            End If
        Else
            UnitValue = 1.0
        End If
    End Sub

    Public Sub DrawPoints(ByVal g As Graphics, ByVal num_row As Integer, ByVal link As Integer)
        Dim sr As Boolean = False
        Dim str_r As String = ""
        Dim num_pos As Integer = 0
        Dim num_start As Integer = 0
        Dim check_ch As String = ""
        Dim str_l As String

        For IntSlotE = 1 To num_row
            If MatrixJ(IntSlotE, link) <> -9999.99999 And MatrixK(IntSlotE, link) <> -9999.99999 Then
                p_x = zoom_factor * (pctMap.Width / bdy * (MatrixJ(IntSlotE, link) - x_left))
                p_y = zoom_factor * (pctMap.Height - pctMap.Height / bdy * (MatrixK(IntSlotE, link) - y_top))
                If circle_draw = 1 Then
                    g.DrawEllipse(BlackPenThick, CInt(p_x - r_cal * 3.0), CInt(p_y - r_cal * 3.0), CInt(r_cal * 7.0), CInt(r_cal * 7.0))
                End If
                If md_draw = 1 Then
                    num_pos = 1
                    str_l = ""
                    str_r = ""
                    check_ch = ""
                    sr = False
                    Do
                        check_ch = Mid(LabelGridB(IntSlotE, link), num_pos, 1)
                        If check_ch = "-" Then
                            num_start = num_pos
                            sr = True
                            Exit Do
                        End If
                        If num_pos > Len(LabelGridB(IntSlotE, link)) Then Exit Do
                        num_pos = num_pos + 1
                    Loop
                    If sr = True Then
                        str_l = LabelGridB(IntSlotE, link).Substring(0, num_start - 1)
                        str_r = Mid(LabelGridB(IntSlotE, link), num_start + 1, Len(LabelGridB(IntSlotE, link)) - num_start)
                        g.DrawString(str_l, TahomaRegularSmall, BlackBrush, CSng(p_x + r_cal * dis_m_x(IntSlotE, link)), CSng(p_y + r_cal * dis_m_y(IntSlotE, link)), CenterStringFormat)
                        g.DrawString(str_r, TahomaRegularSmall, BlackBrush, CSng(p_x + r_cal * dis_m_x(IntSlotE, link) - r_cal * 1.0), CSng(p_y + r_cal * dis_m_y(IntSlotE, link) + r_cal * 10.0), CenterStringFormat)
                    Else
                        g.DrawString(LabelGridB(IntSlotE, link), TahomaRegularSmall, BlackBrush, CSng(p_x + r_cal * dis_m_x(IntSlotE, link)), CSng(p_y + r_cal * dis_m_y(IntSlotE, link)), CenterStringFormat)
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub OneDotLimitClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        prv_sbar = "1p"
        DisableEditControls()
        ind_intersect = 1
        num_1p = 1

        sum_x1p = 0.0
        sum_x2p = 0.0

        ind_select = 1
        Me.btnCal.Visible = True
        Me.Label1.Text = "จำกัดเนื้อที่1จุด"
        Me.Label2.Text = "เลือกหมุดเเรก"
        check_dis_ok = False
        find_zero = False
    End Sub

End Class
