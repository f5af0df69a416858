Partial Public Class RD
    Inherits Form

#Region "Member Variables"
    Private RowPanels() As Panel
    Private PinNameTextBoxes() As TextBox
    Private AngleTextBoxes() As TextBox
    Private DistanceTextBoxes() As TextBox ' controls

    ' variable ที่ใช้เก็บตำแหน่ง row ปัจจุบันในการเรียกดูข้อมูล[ต้องเปลี่ยน เมื่อมีการ Edit ข้อมูลใน controls]
    Public CurrentIndex As Integer
#End Region

    Public Sub OnBoxEntered(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim found As Boolean
        Dim i As Integer
        Dim di_h As TextBox

        di_h = CType(sender, TextBox)
        di_h.Focus()

        found = False
        i = 0
        Do
            If RowPanels(i).Visible Then
                SelectRow(i)
                found = True
            End If
            i += 1
        Loop Until found
    End Sub

    Private Sub SelectRow(ByVal rowIndex As Integer)
        Dim k As Boolean
        Dim l As Boolean
        Dim ish As Boolean
        Dim found As Boolean
        Dim i As Integer
        Dim intControlReference As Integer

        found = False
        i = 0
        intControlReference = 4 * rowIndex ' หา id ของ textbox ใน array

        Do ' สร้าง loop ให้จับครบทุก textbox ใน Panel
            k = AngleTextBoxes(intControlReference).Focused
            l = PinNameTextBoxes(intControlReference).Focused
            ish = DistanceTextBoxes(intControlReference).Focused
            If k Then
                CurrentIndex = intControlReference
                found = True
            ElseIf l Then
                CurrentIndex = intControlReference
                Do While PinNameTextBoxes(intControlReference).Text = ""
                    PinNameTextBoxes(intControlReference).Text = txtDefaultPin.Text
                    Exit Do
                Loop
                found = True
            ElseIf ish Then
                CurrentIndex = intControlReference
                found = True
            End If
            i += 1
            intControlReference += 1
        Loop Until found Or i > 4

        If CurrentIndex Mod 4 = 0 And l And Not btnAdd.Enabled Then
            btnAdd.Enabled = True
        End If
    End Sub

    Private Sub InsertRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        If CurrentIndex = -1 Then
            Exit Sub
        End If

        RoundingModule.IntSlotF = 0
        Do
            RoundingModule.IntSlotF = RoundingModule.IntSlotF + 1
            If AngleTextBoxes(CurrentIndex + RoundingModule.IntSlotF).Text = "" Then
                'shift text to the next row
                PinNameTextBoxes(CurrentIndex + RoundingModule.IntSlotF).Text = PinNameTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text
                AngleTextBoxes(CurrentIndex + RoundingModule.IntSlotF).Text = AngleTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text
                DistanceTextBoxes(CurrentIndex + RoundingModule.IntSlotF).Text = DistanceTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text

                ' clear last text
                PinNameTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text = ""
                AngleTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text = ""
                DistanceTextBoxes(CurrentIndex + RoundingModule.IntSlotF - 1).Text = ""
                RoundingModule.IntSlotF = 0
            End If
        Loop Until AngleTextBoxes(CurrentIndex).Text = ""

        CurrentIndex = -1
    End Sub

    Private Sub RemoveRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim i As Integer

        If CurrentIndex = -1 Then
            Exit Sub
        End If

        ' Clear current row
        PinNameTextBoxes(CurrentIndex).Text = ""
        AngleTextBoxes(CurrentIndex).Text = ""
        DistanceTextBoxes(CurrentIndex).Text = ""

        'shift text up
        i = 0
        Do
            i = i + 1
            PinNameTextBoxes(CurrentIndex + i - 1).Text = PinNameTextBoxes(CurrentIndex + i).Text
            AngleTextBoxes(CurrentIndex + i - 1).Text = AngleTextBoxes(CurrentIndex + i).Text
            DistanceTextBoxes(CurrentIndex + i - 1).Text = DistanceTextBoxes(CurrentIndex + i).Text
        Loop Until AngleTextBoxes(CurrentIndex + i).Text = ""

        CurrentIndex = -1
    End Sub

    Private Sub ReturnToMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        My.AppContext.GetForms().MainMenu.Visible = True
        SurveyCalculator.ActivePage = 1
        btnAdd.Enabled = False
        Me.Visible = False
    End Sub

    Private Sub ShowInstructions(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        My.AppContext.GetForms().Instructions.Visible = True
    End Sub

    Private Sub ResetEntries(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReset.Tick
        Call BuildControls()
    End Sub

    Private Sub MaximizeWhenFilled(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.EnabledChanged
        Dim i As Int16
        Dim j As Int16

        If btnAdd.Enabled Then
            ' ถ้าหากมีการ Enable ปุ่ม "เพิ่ม" ให้ โปรแกรมจะทำการ Resize Form หลักให้ใหญ่ขึ้น เพื่อที่จะแสดง row ที่ใส่เพิ่ม
            If numRow.Enabled Then
                For i = 0 To 14
                    If RowPanels(i).Visible = True Then
                        For j = 0 To 3
                            If PinNameTextBoxes(4 * i + j).Focused = True Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If AngleTextBoxes(4 * i + j).Focused = True Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If DistanceTextBoxes(4 * i + j).Focused = True Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If

            If txtFrontFlag.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If txtTotal.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If txtLevel.Focused Then
                WindowState = FormWindowState.Maximized
            End If
        Else
            'If add button is false, this code executes
            WindowState = FormWindowState.Normal
        End If
    End Sub

    Public Sub OnPinNameKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            If PinNameTextBoxes(CurrentIndex).Text <> "" Then
                AngleTextBoxes(CurrentIndex).Focus()
            Else
                MessageBox.Show("กรุณาป้อนชื่อหมุด", xb9d8bb5e6df032aa.StringTable.GetString("", 1455975007), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinNameTextBoxes(CurrentIndex).Text = ""
                PinNameTextBoxes(CurrentIndex).Focus()
            End If
        End If
    End Sub

    Public Sub OnNumberKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            If Not IsNumeric(box.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1350599770), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
            ElseIf CurrentIndex <> 0 Then
                DistanceTextBoxes(CurrentIndex).Focus()
            Else
                DistanceTextBoxes(0).Text = CStr(0)
                PinNameTextBoxes(1).Focus()
            End If
        End If
    End Sub

    Public Sub OnValueKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim shortCurrentRDNo As Short
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            If CurrentIndex = 0 Then
                DistanceTextBoxes(0).Text = CStr(0)
                PinNameTextBoxes(1).Focus()
                Exit Sub
            End If

            If Not IsNumeric(box.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1503804418), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
                Exit Sub
            End If

            If SurveyCalculator.UnitType = xb9d8bb5e6df032aa.StringTable.GetString("", 1383041906) Then
                box.Text = CStr(SurveyCalculator.UnitFactor * CDbl(box.Text))
            Else
                box.Text = CStr(CDbl(box.Text) / SurveyCalculator.UnitFactor)
            End If

            ' Checking the last row in the array
            If CurrentIndex <> 59 Then
                If (CurrentIndex + 1) Mod 4 <> 0 Then
                    PinNameTextBoxes(CurrentIndex + 1).Focus()
                Else ' first row of the next panel
                    shortCurrentRDNo = CShort((CurrentIndex + 1) / 4 - 1) ' No of current suite
                    numRow.Value = shortCurrentRDNo + 1

                    PinNameTextBoxes(CurrentIndex + 1).Focus()
                End If
            End If
        End If
    End Sub

    Private Sub EnableTimerOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRearFlag.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnRearFlagKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRearFlag.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While txtRearFlag.Text <> ""
                txtFirstFlag.Focus()
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", xb9d8bb5e6df032aa.StringTable.GetString("", 1887977250), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            txtRearFlag.Text = ""
            txtRearFlag.Focus()
        End If
    End Sub

    Private Sub EnableTimerOnRearFlag(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstFlag.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnFirstFlagKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFirstFlag.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If txtFirstFlag.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุดแรกออก", xb9d8bb5e6df032aa.StringTable.GetString("", 378863628), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtFirstFlag.Text = ""
                txtFirstFlag.Focus()
            Else
                txtEntry.Focus()
            End If
        End If
    End Sub

    Private Sub EnableTimerOnFirstFlag(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = True
    End Sub

    Private Sub OnRowCountKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If IsNumeric(txtRowCount.Text) Then
                txtTarget.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 9304310), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtRowCount.Text = ""
                txtRowCount.Focus()
            End If
        End If
    End Sub

    Private Sub EnableTimerOnRowCount(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = True
    End Sub

    Private Sub OnTargetKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(txtTarget.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1678562654), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtTarget.Text = ""
                txtTarget.Focus()
                Exit Sub
            Loop
            PinNameTextBoxes(0).Text = txtFirstFlag.Text
            DistanceTextBoxes(0).Text = CStr(0)
            txtFrontFlag.Focus()
        End If
    End Sub

    Private Sub EnableTimerOnTarget(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnEntryKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEntry.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While IsNumeric(txtEntry.Text)
                txtRowCount.Focus()
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1892692977), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            txtEntry.Text = ""
            txtEntry.Focus()
        End If
    End Sub

    Private Sub EnableTimerOnEntry(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItem.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnItemKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(txtItem.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1075242140), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtItem.Text = ""
                txtItem.Focus()
                Exit Sub
            Loop
            txtScore.Focus()
        End If
    End Sub

    Private Sub EnableTimerOnItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScore.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnScoreKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScore.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(txtScore.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1151283932), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtScore.Text = ""
                txtScore.Focus()
            Else
                btnAdd.Enabled = False
            End If
        End If
    End Sub

    Private Sub EnableTimerOnScore(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = True
    End Sub

    Private Sub OnFrontFlagKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While txtFrontFlag.Text = ""
                MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", xb9d8bb5e6df032aa.StringTable.GetString("", 1148394302), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtFrontFlag.Text = ""
                txtFrontFlag.Focus()
                Exit Sub
            Loop
            txtTotal.Focus()
        End If
    End Sub

    Private Sub EnableTimerOnFrontFlag(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFinish.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnFinishKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFinish.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While txtFinish.Text <> ""
                btnAdd.Enabled = False
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนชื่อหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.StringTable.GetString("", 481643253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            txtFinish.Text = ""
            btnUnit.Focus()
            btnAdd.Enabled = False
        End If
    End Sub

    Private Sub EnableTimerOnFinish(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnTotalKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotal.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(txtTotal.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 1011221960), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtTotal.Text = ""
                txtTotal.Focus()
            Else
                txtLevel.Focus()
            End If
        End If
    End Sub

    Private Sub EnableTimerOnLevel(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLevel.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnLevelKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLevel.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(txtLevel.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 793118476), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtLevel.Text = ""
                txtLevel.Focus()
            Else
                btnAdd.Enabled = False
            End If
        End If
    End Sub

    Private Sub EnableTimerOnBonus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLast.GotFocus
        btnAdd.Enabled = True
    End Sub

    Private Sub OnLastKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLast.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(txtLast.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.StringTable.GetString("", 352776655), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txtLast.Text = ""
                btnUnit.Focus()
                btnAdd.Enabled = False
                Exit Sub
            Loop
            btnAdd.Enabled = False
        End If
    End Sub

    Private Sub DisableTimerOnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRearFlag.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnPaint(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstFlag.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnResize(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnMove(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntry.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnDeactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFinish.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLast.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub DisableTimerOnLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLevel.LostFocus
        btnAdd.Enabled = False
    End Sub

    Private Sub EnableTimerOnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = True
    End Sub

    Private Sub DisableTimerOnKeyDown(ByVal sender As Object, ByVal e As System.EventArgs)
        btnAdd.Enabled = False
    End Sub

    Private Sub OnUnitButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnit.Click
        ' Changing the unit button between x1 and the scaled unit
        If btnUnit.Text = "x1" Then
            If SurveyCalculator.UnitType = xb9d8bb5e6df032aa.StringTable.GetString("", 1057577243) Then
                btnUnit.Text = "x40"
            Else
                btnUnit.Text = "/40"
            End If
            SurveyCalculator.UnitFactor = 40
        Else
            btnUnit.Text = "x1"
            SurveyCalculator.UnitFactor = 1
        End If
    End Sub

End Class
