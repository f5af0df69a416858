Partial Public Class Ӗ

    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Public Sub TestPointInside(ByVal by1x As Double, ByVal by1y As Double, ByVal by2x As Double, ByVal by2y As Double, ByRef countplang As Short)
        Dim i As Short
        Dim j As Short
        countplang = 0
        For i = 1 To SurveyCalculator.pc
            If SurveyCalculator.plangActive(i) <> 0 Then
                For j = 1 To SurveyCalculator.dtc(i)
                    If by1x = SurveyCalculator.bp(i, j) And by1y = SurveyCalculator.bh(i, j) Then
                        If by2x = SurveyCalculator.bp(i, j + 1) And by2y = SurveyCalculator.bh(i, j + 1) Then
                            countplang = 1
                            Exit Sub
                        End If
                    End If
                Next j
            End If
        Next i
    End Sub

    Public Sub TestPointOnBoundary(ByVal by1x As Double, ByVal by1y As Double, ByVal by2x As Double, ByVal by2y As Double, ByVal bb As Short, ByRef countplang As Short)
        Dim i As Short
        Dim j As Short
        countplang = 0
        For i = 1 To bb - 1
            If SurveyCalculator.lineActive(i) <> 0 Then
                For j = SurveyCalculator.linePointCount(i) To 2 Step -1
                    If by1x = SurveyCalculator.bn(i, j) And by1y = SurveyCalculator.bg(i, j) Then
                        If by2x = SurveyCalculator.bn(i, j - 1) And by2y = SurveyCalculator.bg(i, j - 1) Then
                            countplang = 1
                            Exit Sub
                        End If
                    End If
                Next j
            End If
        Next i
    End Sub

    Private Sub EnableInputPanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        InputPanel1.Enabled = True
    End Sub
    Private Sub ShowSidePanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk35.Click
        Panel1.Visible = True
        Panel1.BringToFront()
        SurveyCalculator.da = 1
    End Sub
    Private Sub SwitchToLineWork(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        MenuItem11.Enabled = True
        MenuItem9.Enabled = True
        MenuItem13.Enabled = True
        MenuItem15.Enabled = True
        MenuItem17.Enabled = True
        MenuItem21.Enabled = True
        lblpochange.Visible = False
        MenuItem25.Text = "เปลี่ยนเป็นงานเส้น"
        lblx.ForeColor = Color.Blue
        SurveyCalculator.ptype = ""
        SurveyCalculator.DisplayText = "0.000"
        lblpochange.Visible = False
        btnnu.Visible = True
        btnde.Visible = True
        Button1.Visible = True
        Button1.Text = "เมตร"
    End Sub
    Private Sub SwitchToMeterWork(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuItem11.Enabled = True
        MenuItem9.Enabled = True
        MenuItem13.Enabled = True
        MenuItem15.Enabled = True
        MenuItem17.Enabled = True
        MenuItem21.Enabled = True
        lblpochange.Visible = False
        MenuItem25.Text = "เปลี่ยนเป็นงานเมตร"
        lblx.ForeColor = Color.Orange
        SurveyCalculator.ptype = "m"
        SurveyCalculator.DisplayText = "0.0000"
        lblpochange.Visible = False
        btnnu.Visible = True
        btnde.Visible = True
        Button1.Visible = True
        Button1.BackColor = Color.OrangeRed
        Button1.ForeColor = Color.Black
        Button1.Text = "เส้น"
    End Sub
    Private Sub ConfirmModeChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim mymsgbtn As MessageBoxButtons = MessageBoxButtons.YesNo
        If SurveyCalculator.ptype = "" Then
            Select Case MessageBox.Show("เปลี่ยนเป็นงานเส้น", "ยืนยันการเปลี่ยนระบบงาน", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Yes

                    lblx.ForeColor = Color.OrangeRed
                    lblx.Text = "x 1"
                    SurveyCalculator.DisplayText = "0.0000"
                    lblpochange.Visible = False
                    MenuItem2.Checked = False
                    MenuItem7.Checked = False
                    MenuItem10.Checked = False
                    MenuItem18.Checked = False
                    MenuItem4.Checked = False
                    MenuItem14.Checked = False
                    MenuItem16.Checked = False
                    MenuItem23.Checked = False
                    MenuItem8.Checked = False
                    Call PromptForSaveFile()
                    SurveyCalculator.ptype = "m"
                    Button1.Visible = True
                    Button1.Text = "เส้น"
                    MenuItem25.Text = "เปลี่ยนเป็นงานเมตร"
                    Button1.BackColor = Color.OrangeRed
                    Button1.ForeColor = Color.Black
                    Button2.Enabled = False
                Case Windows.Forms.DialogResult.No
                    MessageBox.Show("ทำงานเมตรเหมือนเดิม", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            End Select
        Else
            Select Case MessageBox.Show("ยืนยันการเปลี่ยนระบบงาน", "เปลี่ยนเป็นงานเมตร", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Yes

                    lblx.ForeColor = Color.Blue
                    lblx.Text = "x 1"
                    SurveyCalculator.DisplayText = "0.000"
                    lblpochange.Visible = False
                    MenuItem2.Checked = False
                    MenuItem7.Checked = False
                    MenuItem10.Checked = False
                    MenuItem18.Checked = False
                    MenuItem4.Checked = False
                    MenuItem14.Checked = False
                    MenuItem16.Checked = False
                    MenuItem23.Checked = False
                    MenuItem8.Checked = False
                    Call PromptForSaveFile()
                    SurveyCalculator.ptype = ""
                    MenuItem25.Text = "เปลี่ยนเป็นงานเส้น"
                    Button1.Visible = True
                    Button1.Text = "เมตร"
                    Button1.BackColor = Color.Blue
                    Button1.ForeColor = Color.White
                    Button2.Enabled = False
                Case Windows.Forms.DialogResult.No
                    MessageBox.Show("ทำงานเส้นเหมือนเดิม", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            End Select
        End If

    End Sub

    Public Sub PromptForSaveFile()
        Dim myDialog As New SaveFileDialog
        If SurveyCalculator.ptype = "" Then
            myDialog.Filter = "ไฟล์อักษร (*.txt)|*.txt"
        Else
            myDialog.Filter = "ไฟล์เมตร (*.m)|*.m"
        End If
        myDialog.FileName = SurveyCalculator.placename

        Select Case myDialog.ShowDialog()
            Case Windows.Forms.DialogResult.OK
                SurveyCalculator.placename = myDialog.FileName
                WriteSurveyFile()
            Case Windows.Forms.DialogResult.Cancel
                Call ResetGrid()
                MessageBox.Show("ยังไม่ได้บันทึก", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            Case Else
                Exit Sub
        End Select
        myDialog.Dispose()
        Button2.Enabled = False

        Call ResetGrid()
    End Sub
    Private Sub HandleExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Call ConfirmExit()

    End Sub
    Public Sub ConfirmExit()
        Dim mymsgbtn As MessageBoxButtons = MessageBoxButtons.YesNo
        Select Case MessageBox.Show("จัดเก็บข้อมูลก่อนเลิกทำงาน", "เลิกทำงาน", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            Case Windows.Forms.DialogResult.Yes
                Call PromptForSaveFile()

        End Select
        Me.Dispose()
    End Sub
    Private Sub HandleInputKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tdistmeter.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If tdistmeter.Text = "" Then
                MessageBox.Show("กรุณาป้อนข้อมูล", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                tdistmeter.Focus()
                Exit Sub
            End If
            If txtangmin.Visible = True Then
                txtangmin.Focus()
                Exit Sub
            End If


        End If
    End Sub

    Private Sub DisableInputPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles tdistmeter.LostFocus
        InputPanel1.Enabled = False

    End Sub

    Private Sub HandleSecondInputKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 13 Then
            If tdistwidetmeter.Text = "" Then
                MessageBox.Show("กรุณาป้อนข้อมูล", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                tdistwidetmeter.Focus()
                Exit Sub
            End If
            If tdistmeter.Visible = True Then
                tdistmeter.Focus()
                Exit Sub
            End If
        End If
    End Sub
    Private Sub DisableInputPanelOnLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        InputPanel1.Enabled = False
    End Sub
    Private Sub DisableInputPanelOnHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtangmin.LostFocus
        InputPanel1.Enabled = False

    End Sub

    Public Function ContainsName(ByVal mystr As String) As Boolean
        Dim condition As Boolean
        Dim i As Integer
        condition = False
        For i = 1 To RoundingModule.IntSlotG
            If RoundingModule.LabelArray(i - 1) = mystr Then
                condition = True
                Exit For
            End If
        Next i
        ContainsName = condition
    End Function
    Public Function ContainsNameInGrid(ByVal mystr As String) As Boolean
        Dim condition As Boolean
        Dim i As Integer
        Dim j As Integer
        condition = False
        For i = 1 To RoundingModule.IntSlotI
            For j = 1 To RoundingModule.IndexTable(i)
                If RoundingModule.NameGrid(j - 1, i) = mystr Then
                    condition = True
                    ContainsNameInGrid = condition
                    Exit Function
                End If
            Next j
        Next i
        ContainsNameInGrid = condition
    End Function

    Private Sub SaveDocument(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Button2.Enabled Then
            Button1.Text = "บันทึก"
            WriteSurveyFile()
            If SurveyCalculator.ptype = "" Then
                Button1.Text = "เมตร"
            Else
                Button1.Text = "เส้น"
            End If
        Else
            MessageBox.Show("กรุณาตั้งชื่อไฟล์ก่อน", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            SaveFileAs()
        End If
    End Sub

    Public Sub SaveFileAs()
        Dim myDialog As New SaveFileDialog
        If SurveyCalculator.ptype = "" Then
            myDialog.Filter = "ไฟล์อักษร (*.txt)|*.txt"
        Else
            myDialog.Filter = "ไฟล์เมตร (*.m)|*.m"
        End If
        myDialog.FileName = SurveyCalculator.placename

        Select Case myDialog.ShowDialog()
            Case Windows.Forms.DialogResult.OK
                SurveyCalculator.placename = myDialog.FileName
                WriteSurveyFile()
                myDialog.Dispose()
                Button2.Enabled = True
            Case Windows.Forms.DialogResult.Cancel
                MessageBox.Show("ยังไม่ได้บันทึก", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Select
    End Sub

    Private Sub HandleArrowKey(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Up Then

            SurveyCalculator.adplanx = 0
            SurveyCalculator.adplanendx = 0
            SurveyCalculator.adplany = 60
            SurveyCalculator.adplanendy = 40
            SurveyCalculator.cpic = True
            SurveyCalculator.da = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Down Then

            SurveyCalculator.adplanx = 0
            SurveyCalculator.adplanendx = 0
            SurveyCalculator.adplany = 40
            SurveyCalculator.adplanendy = 60
            SurveyCalculator.cpic = True
            SurveyCalculator.da = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Left Then

            SurveyCalculator.adplanx = 60
            SurveyCalculator.adplanendx = 40
            SurveyCalculator.adplany = 0
            SurveyCalculator.adplanendy = 0
            SurveyCalculator.cpic = True
            SurveyCalculator.da = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Right Then

            SurveyCalculator.adplanx = 40
            SurveyCalculator.adplanendx = 60
            SurveyCalculator.adplany = 0
            SurveyCalculator.adplanendy = 0
            SurveyCalculator.cpic = True
            SurveyCalculator.da = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Enter Then

            SurveyCalculator.cpic = False
            SurveyCalculator.usepic = 1
            SurveyCalculator.se = False
            SurveyCalculator.da = 0
            SurveyCalculator.lastestsave = SurveyCalculator.lastestsave + 1
            Me.Refresh()
        End If

    End Sub
    Private Sub BeginChangePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        SurveyCalculator.bb = "changenoplang"
        Call DisableEditControls()
        Label1.Text = "เลือกแปลงแยกที่ต้องการแก้ไข"
        Label2.Text = ""
        SurveyCalculator.da = 1
        SurveyCalculator.ci = 1
        SurveyCalculator.cpic = False
        SurveyCalculator.se = False
        btnok.Visible = True
    End Sub
    Private Sub BeginDeletePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        SurveyCalculator.bb = "delplang"
        Call DisableEditControls()
        SurveyCalculator.cz = 1
        SurveyCalculator.da = 1
        btnok.Visible = True
        Label1.Text = "ลบแปลง"
        Label2.Text = "เลือกแปลงที่ต้องการ"
        SurveyCalculator.cpic = False
        SurveyCalculator.se = False
    End Sub

    Private Sub ShowFirstPanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk27.Click
        chk28.Visible = True
        chk27.Visible = False
        SurveyCalculator.initpllab = 1
    End Sub

    Private Sub ShowSecondPanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk28.Click
        chk28.Visible = False
        chk27.Visible = True
        SurveyCalculator.initpllab = 0
    End Sub
    Private Sub ShowHelpForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.HelpForm.Visible = True

    End Sub
    Private Sub ConfigureDistanceInputs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk22.Click
        If SurveyCalculator.bb = "angdist" Then
            Panel2.Visible = True
            Label6.Text = "กรุณาป้อนข้อมูล"
            Label5.Text = "มุมราบ"
            Label4.Visible = True
            Label4.Text = "ระยะราบ"
            Me.txtangmin.Width = 73
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            Label8.Visible = True
            If SurveyCalculator.ptype = "m" Then
                Label8.Text = "x40"
            Else
                Label8.Text = "/40"
            End If

            txtangmin.Visible = True
            txtangmin.Text = ""
            tdistmeter.Text = ""
            tdistwidetmeter.Text = ""
            Label3.Visible = True
            Label3.Text = "ชื่อหมุด"
            tdistwidetmeter.Visible = True
            Label7.Visible = True
            Label9.Visible = True
            Label12.Visible = False
            Label11.Visible = False
            tdistwidetmeter.Focus()

        ElseIf SurveyCalculator.bb = "azdist" Then
            Panel2.Visible = True
            Label6.Text = "กรุณาป้อนข้อมูล"
            Label5.Text = "ภาคทิศ"
            Label4.Visible = True
            Label4.Text = "ระยะราบ"
            Me.txtangmin.Width = 73
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            Label8.Visible = True

            If SurveyCalculator.ptype = "m" Then
                Label8.Text = "x40"
            Else
                Label8.Text = "/40"
            End If

            txtangmin.Visible = True
            Label3.Visible = True
            Label3.Text = "ชื่อหมุด"
            tdistwidetmeter.Visible = True
            txtangmin.Text = ""
            tdistmeter.Text = ""
            tdistwidetmeter.Text = ""
            Label7.Visible = True
            Label9.Visible = True
            Label12.Visible = False
            Label11.Visible = False
            tdistwidetmeter.Focus()
        End If

    End Sub

    Private Sub GoBackOneStep(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SurveyCalculator.lastestsave > 1 Then
            SurveyCalculator.lastestsave = SurveyCalculator.lastestsave - 1
            SurveyCalculator.viewState = SurveyCalculator.viewStateHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.originX = SurveyCalculator.originXHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.originY = SurveyCalculator.originYHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.panX = SurveyCalculator.panXHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.panY = SurveyCalculator.panYHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.usepic = SurveyCalculator.usepicHistory(SurveyCalculator.lastestsave)
            SurveyCalculator.da = 1
            SurveyCalculator.cpic = False
            SurveyCalculator.se = False
            SurveyCalculator.undoFlag = 1
            Me.Refresh()
        End If
    End Sub

    Private Sub BeginRenamePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renamePlotMenu.Click
        SurveyCalculator.bb = "renameplang"
        Call DisableEditControls()
        Label1.Text = "เลือกแปลงที่ดินที่ต้องการแก้ไข"
        Label2.Text = ""
        SurveyCalculator.da = 1
        SurveyCalculator.renameStep = 1
        SurveyCalculator.cpic = False
        SurveyCalculator.se = False
        btnok.Visible = True
    End Sub

    Private Sub DisableEditControls()
        MenuItem11.Enabled = False
        MenuItem9.Enabled = False
        MenuItem13.Enabled = False
        MenuItem21.Enabled = False
        MenuItem17.Enabled = False
        MenuItem22.Enabled = False
        askDistanceMenu.Enabled = False
        MenuItem26.Enabled = False
        MenuItem29.Enabled = False
        renamePlotMenu.Enabled = False
        MenuItem30.Enabled = False
        MenuItem31.Enabled = False
        MenuItem32.Enabled = False
        MenuItem33.Enabled = False
    End Sub

    Private Sub EnableEditControls()
        MenuItem11.Enabled = True
        MenuItem9.Enabled = True
        MenuItem13.Enabled = True
        MenuItem21.Enabled = True
        MenuItem17.Enabled = True
        MenuItem22.Enabled = True
        askDistanceMenu.Enabled = True
        MenuItem26.Enabled = True
        MenuItem29.Enabled = True
        renamePlotMenu.Enabled = True
        MenuItem30.Enabled = True
        MenuItem31.Enabled = True
        MenuItem32.Enabled = True
        MenuItem33.Enabled = True
    End Sub

    Private Sub BeginAskDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles askDistanceMenu.Click
        SurveyCalculator.bb = "askdistaz"
        If SurveyCalculator.ptype = "" Then
            lblx.ForeColor = Color.Blue
        Else
            lblx.ForeColor = Color.OrangeRed
        End If
        lblx.Text = "x 1"
        lblx.Visible = True
        Call DisableEditControls()
        SurveyCalculator.askStep = 1
        SurveyCalculator.da = 1
        btnok.Visible = True
        Label1.Text = "ถามระยะ ภาคของทิศ"
        Label2.Text = "เลือกหมุดแรก"
        SurveyCalculator.firstPointX = -9999.999999
        SurveyCalculator.firstPointY = -9999.999999
    End Sub

    Private Sub SetLayoutLeftHeavy(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SurveyCalculator.adplanx = 60
        SurveyCalculator.adplanendx = 40
        SurveyCalculator.adplany = 0
        SurveyCalculator.adplanendy = 0
        SurveyCalculator.cpic = True
        SurveyCalculator.da = 1
        Me.Refresh()
    End Sub

    Private Sub SetLayoutRightHeavy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rightLayoutMenu.Click
        SurveyCalculator.adplanx = 40
        SurveyCalculator.adplanendx = 60
        SurveyCalculator.adplany = 0
        SurveyCalculator.adplanendy = 0
        SurveyCalculator.cpic = True
        SurveyCalculator.da = 1
        Me.Refresh()
    End Sub

    Private Sub SetLayoutTopHeavy(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SurveyCalculator.adplanx = 0
        SurveyCalculator.adplanendx = 0
        SurveyCalculator.adplany = 60
        SurveyCalculator.adplanendy = 40
        SurveyCalculator.cpic = True
        SurveyCalculator.da = 1
        Me.Refresh()
    End Sub

    Private Sub SetLayoutBottomHeavy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bottomLayoutMenu.Click
        SurveyCalculator.adplanx = 0
        SurveyCalculator.adplanendx = 0
        SurveyCalculator.adplany = 40
        SurveyCalculator.adplanendy = 60
        SurveyCalculator.cpic = True
        SurveyCalculator.da = 1
        Me.Refresh()
    End Sub

    Private Sub ZoomOut2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not SurveyCalculator.se AndAlso Not (SurveyCalculator.usepic < 0.4) Then
            SurveyCalculator.usepic = SurveyCalculator.usepic - 0.2
            SurveyCalculator.zoomdir = -1
            SurveyCalculator.da = 1
            Me.Refresh()
        End If
        SurveyCalculator.cpic = False
        SurveyCalculator.se = False
        SurveyCalculator.da = 1
        SurveyCalculator.zoomdir = 0
    End Sub

    Private Sub ZoomIn2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomInMenu.Click
        SurveyCalculator.se = False
        SurveyCalculator.usepic = SurveyCalculator.usepic + 0.2
        SurveyCalculator.zoomdir = 1
        SurveyCalculator.da = 1
        Me.Refresh()
        SurveyCalculator.zoomdir = 0
    End Sub

End Class
