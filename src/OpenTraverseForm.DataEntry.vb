Partial Public Class OpenTraverseForm
    Inherits Form

    ''' <summary>
    ''' Runs when a row text box is entered; sender is cast with CType, so attaching it to a
    ''' non-TextBox event throws InvalidCastException. After focusing the box, it hands the first
    ''' visible row panel to SelectRow, which works out which row now has focus.
    ''' </summary>
    Public Sub OnBoxEntered(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim found As Boolean
        Dim i As Integer
        Dim enteredBox As TextBox

        enteredBox = CType(sender, TextBox)
        enteredBox.Focus()

        found = False
        i = 0
        ' Scans RowPanels from index 0 and stops at the first visible one, so only that panel is
        ' searched for the focused box. At least one panel must be visible, or i runs past the end
        ' of RowPanels.
        Do
            If RowPanels(i).Visible Then
                SelectRow(i)
                found = True
            End If
            i += 1
        Loop Until found
    End Sub

    ''' <summary>
    ''' Sets CurrentIndex to the row whose station, angle or distance box has focus, searching from
    ''' the first row of panel pageIndex. Each panel holds four consecutive rows, so panel 2 starts
    ''' at row 8. If no probed box is focused, CurrentIndex keeps its old value.
    ''' </summary>
    Private Sub SelectRow(ByVal pageIndex As Integer)
        Dim angleBoxFocused As Boolean
        Dim staBoxFocused As Boolean
        Dim distBoxFocused As Boolean
        Dim found As Boolean
        Dim i As Integer
        Dim probeIndex As Integer

        found = False
        i = 0
        probeIndex = 4 * pageIndex ' หา id ของ textbox ใน array

        Do ' สร้าง loop ให้จับครบทุก textbox ใน Panel
            ' Probes at most five rows, 4*pageIndex through 4*pageIndex+4, because the loop ends
            ' once i passes 4. For pageIndex 2 that is rows 8 to 12.
            angleBoxFocused = AngleTextBoxes(probeIndex).Focused
            staBoxFocused = StationTextBoxes(probeIndex).Focused
            distBoxFocused = DistanceTextBoxes(probeIndex).Focused
            If angleBoxFocused Then
                CurrentIndex = probeIndex
                found = True
            ElseIf staBoxFocused Then
                CurrentIndex = probeIndex
                ' Acts as a one-time check rather than a loop: an empty station box is filled once
                ' with NameLine.Text, and Exit Do leaves straight after.
                Do While StationTextBoxes(probeIndex).Text = ""
                    StationTextBoxes(probeIndex).Text = NameLine.Text
                    Exit Do
                Loop
                found = True
            ElseIf distBoxFocused Then
                CurrentIndex = probeIndex
                found = True
            End If
            i += 1
            probeIndex += 1
        Loop Until found Or i > 4

        ' staBoxFocused still holds the result of the last probe, which is the matched one when a
        ' box was found. The panel is enabled only when a station box at the top of a panel was
        ' entered, e.g. CurrentIndex 8 (8 Mod 4 = 0).
        If CurrentIndex Mod 4 = 0 And staBoxFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty row at CurrentIndex by moving the nearest empty row up to it one step at a
    ''' time. Example with CurrentIndex 2, rows 2 to 4 filled and row 5 empty. The first pass moves
    ''' row 4 to 5, the next moves 3 to 4, and the last moves 2 to 3. Row 2 is then empty and the
    ''' loop ends.
    ''' </summary>
    Private Sub InsertRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btninsert.Click
        If CurrentIndex = -1 Then
            Exit Sub
        End If

        ' The scan offset is kept in RoundingModule.SharedLoopI, not a local, so any other code
        ' that reads that variable sees the value this handler leaves behind.
        RoundingModule.SharedLoopI = 0
        Do
            RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
            If CurrentIndex + RoundingModule.SharedLoopI > 59 Then Exit Do ' all 60 rows full: no row may be pushed out
            ' A row counts as empty only when its angle box is blank. Station and distance text
            ' are not checked.
            If AngleTextBoxes(CurrentIndex + RoundingModule.SharedLoopI).Text = "" Then
                'shift text to the next row
                StationTextBoxes(CurrentIndex + RoundingModule.SharedLoopI).Text = StationTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text
                AngleTextBoxes(CurrentIndex + RoundingModule.SharedLoopI).Text = AngleTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text
                DistanceTextBoxes(CurrentIndex + RoundingModule.SharedLoopI).Text = DistanceTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text

                ' clear last text
                StationTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text = ""
                AngleTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text = ""
                DistanceTextBoxes(CurrentIndex + RoundingModule.SharedLoopI - 1).Text = ""
                ' Resetting the offset to 0 restarts the scan from CurrentIndex+1 on the next
                ' pass, so the empty slot moves one row closer each time.
                RoundingModule.SharedLoopI = 0
            End If
        Loop Until AngleTextBoxes(CurrentIndex).Text = ""

        ' Clearing the selection means the user must re-enter a row, which sets CurrentIndex again
        ' through SelectRow, before the next insert or delete.
        CurrentIndex = -1
    End Sub

    ''' <summary>
    ''' Deletes the selected row and pulls every following row up by one. Example with CurrentIndex
    ''' 2, rows 2 to 5 filled and row 6 empty. Row 2 is cleared, then rows 3, 4, 5 and 6 are copied
    ''' into 2, 3, 4 and 5. Copying the empty row 6 blanks row 5, and the loop stops because row 6's
    ''' angle is empty.
    ''' </summary>
    Private Sub RemoveRow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btndel.Click
        Dim i As Integer

        If CurrentIndex = -1 Then
            Exit Sub
        End If

        ' Clear current row
        StationTextBoxes(CurrentIndex).Text = ""
        AngleTextBoxes(CurrentIndex).Text = ""
        DistanceTextBoxes(CurrentIndex).Text = ""

        'shift text up
        i = 0
        ' The post-test loop always copies at least one row. It stops after copying the first row
        ' whose angle box is blank.
        Do
            i = i + 1
            StationTextBoxes(CurrentIndex + i - 1).Text = StationTextBoxes(CurrentIndex + i).Text
            AngleTextBoxes(CurrentIndex + i - 1).Text = AngleTextBoxes(CurrentIndex + i).Text
            DistanceTextBoxes(CurrentIndex + i - 1).Text = DistanceTextBoxes(CurrentIndex + i).Text
        Loop Until AngleTextBoxes(CurrentIndex + i).Text = ""

        ' As in InsertRow, the selection is dropped, so a repeated click does nothing until a row
        ' is entered again.
        CurrentIndex = -1
    End Sub

    ''' <summary>
    ''' Shows MainForm, sets SurveyCalculator.RefreshFlag to 1 and disables InputPanel1 before
    ''' hiding this form. Disabling the panel fires InputPanel1_EnabledChanged, which restores the
    ''' normal window state.
    ''' </summary>
    Private Sub ReturnToMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        My.Forms.MainForm.Visible = True
        SurveyCalculator.RefreshFlag = 1
        InputPanel1.Enabled = False
        Me.Visible = False
    End Sub

    Private Sub CalculatorMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalculatorMenuItem.Click
        ' Only makes the Calculator form visible; this form stays shown.
        My.Forms.Calculator.Visible = True
    End Sub

    ''' <summary>
    ''' Calls BuildOtherTraversePages on every tick while Timer1 runs.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Call BuildOtherTraversePages()
    End Sub

    ''' <summary>
    ''' Maximizes the form when InputPanel1 becomes enabled while a row box or one of DataName3,
    ''' DataNIn or DataEIn has focus, and returns it to Normal when the panel is disabled. Other
    ''' header boxes also enable the panel but leave the window state as it is.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim i As Int16
        Dim j As Int16

        If InputPanel1.Enabled Then
            ' ถ้าหากมีการ Enable ปุ่ม "เพิ่ม" ให้ โปรแกรมจะทำการ Resize Form หลักให้ใหญ่ขึ้น เพื่อที่จะแสดง row ที่ใส่เพิ่ม
            If VScrollBar1.Enabled Then
                ' Rows are checked only when VScrollBar1 is enabled. i covers panels 0 to 14 and j
                ' the four rows in each, so 4*i+j spans rows 0 to 59. Only visible panels are
                ' tested.
                For i = 0 To 14
                    If RowPanels(i).Visible = True Then
                        For j = 0 To 3
                            If StationTextBoxes(4 * i + j).Focused = True Then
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

            ' These three checks are separate Ifs without Exit Sub. Setting Maximized again when
            ' it is already set has no further effect.
            If DataName3.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If DataNIn.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If DataEIn.Focused Then
                WindowState = FormWindowState.Maximized
            End If
        Else
            'If add button is false, this code executes
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' On Enter in a station box, moves to the angle box of the same row. The row comes from
    ''' CurrentIndex, not from sender, so SelectRow must already have run for this box. A blank name
    ''' shows a warning and keeps focus in the station box.
    ''' </summary>
    Public Sub OnPinNameKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            If StationTextBoxes(CurrentIndex).Text <> "" Then
                AngleTextBoxes(CurrentIndex).Focus()
            Else
                MessageBox.Show("กรุณาป้อนชื่อหมุด", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1455975007), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                StationTextBoxes(CurrentIndex).Text = ""
                StationTextBoxes(CurrentIndex).Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Enter, a non-numeric angle is cleared and refocused. Otherwise focus moves to the
    ''' distance box, except on row 0.
    ''' </summary>
    Public Sub OnRowAngleKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            If Not IsNumeric(box.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1350599770), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
            ElseIf CurrentIndex <> 0 Then
                DistanceTextBoxes(CurrentIndex).Focus()
            Else
                ' Row 0 is the starting row: its distance is forced to 0 and entry jumps straight
                ' to the station box of row 1.
                DistanceTextBoxes(0).Text = CStr(0)
                StationTextBoxes(1).Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Enter, validates the distance, converts it once for the current unit factor and moves
    ''' focus to the next row's station box. When the next row is on the following panel, it scrolls
    ''' first.
    ''' </summary>
    Public Sub OnRowDistanceKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim currentPage As Short
        Dim box As TextBox = CType(sender, TextBox)

        If e.KeyChar = ControlChars.Cr Then ' If Enter Pressed
            ' Row 0 skips validation and conversion, matching OnRowAngleKeyPress: its distance is
            ' always 0.
            If CurrentIndex = 0 Then
                DistanceTextBoxes(0).Text = CStr(0)
                StationTextBoxes(1).Focus()
                Exit Sub
            End If

            If Not IsNumeric(box.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1503804418), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
                Exit Sub
            End If

            ' Modified is true only after the user typed in the box. Resetting it stops a second
            ' Enter from scaling the same value again. With UnitFactor 40, a typed 2.5 becomes 100
            ' when ScaleUnit matches the resource string, and 0.0625 otherwise. With factor 1 the
            ' value is unchanged.
            If box.Modified Then ' typed since its last conversion
                If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1383041906) Then
                    box.Text = CStr(SurveyCalculator.UnitFactor * CDbl(box.Text))
                Else
                    box.Text = CStr(CDbl(box.Text) / SurveyCalculator.UnitFactor)
                End If
                box.Modified = False
            End If

            ' Checking the last row in the array
            If CurrentIndex <> 59 Then
                ' Stays on the same panel unless the next row index is a multiple of four. Row 59
                ' is last, so Enter there moves nowhere.
                If (CurrentIndex + 1) Mod 4 <> 0 Then
                    StationTextBoxes(CurrentIndex + 1).Focus()
                Else ' first row of the next panel
                    ' For CurrentIndex 7 the next row is 8, so currentPage is 8 / 4 - 1 = 1 and
                    ' the scroll bar is set to 2 before row 8's station box is focused. The
                    ' division is exact because CurrentIndex + 1 is a multiple of four here.
                    currentPage = CShort((CurrentIndex + 1) / 4 - 1) ' No of current suite
                    VScrollBar1.Value = currentPage + 1

                    StationTextBoxes(CurrentIndex + 1).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each header box enables InputPanel1 on GotFocus, and most disable it again on LostFocus, so
    ''' the panel is on while such a box has focus.
    ''' </summary>
    Private Sub DataName1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName1.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Header entry starts here. Enter moves through DataName1, DataName2, DataAzimuthOut,
    ''' DataNOut, DataEOut, DataName3, DataNIn and DataEIn, each step refusing a blank name or a
    ''' non-numeric value.
    ''' </summary>
    Private Sub OnRearFlagKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataName1.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            ' The Do While with Exit Sub works as an If: a non-blank name moves focus on, and a
            ' blank one falls through to the warning.
            Do While DataName1.Text <> ""
                DataName2.Focus()
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1887977250), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName1.Text = ""
            DataName1.Focus()
        End If
    End Sub

    Private Sub DataName2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName2.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataName2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataName2.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If DataName2.Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุดแรกออก", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 378863628), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataName2.Text = ""
                DataName2.Focus()
            Else
                DataAzimuthOut.Focus()
            End If
        End If
    End Sub

    Private Sub DataNOut_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataNOut.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataNOut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataNOut.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If IsNumeric(DataNOut.Text) Then
                DataEOut.Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 9304310), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataNOut.Text = ""
                DataNOut.Focus()
            End If
        End If
    End Sub

    Private Sub DataEOut_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataEOut.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataEOut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataEOut.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(DataEOut.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1678562654), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataEOut.Text = ""
                DataEOut.Focus()
                Exit Sub
            Loop
            ' Once the outgoing coordinates are valid, the first-out name in DataName2 becomes row
            ' 0's station and row 0's distance is set to 0, ready for the row table.
            StationTextBoxes(0).Text = DataName2.Text
            DistanceTextBoxes(0).Text = CStr(0)
            DataName3.Focus()
        End If
    End Sub

    Private Sub DataAzimuthOut_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataAzimuthOut.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataAzimuthOut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataAzimuthOut.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While IsNumeric(DataAzimuthOut.Text)
                DataNOut.Focus()
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1892692977), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataAzimuthOut.Text = ""
            DataAzimuthOut.Focus()
        End If
    End Sub

    Private Sub DataK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataK.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' DataK and DataHAv form a separate two-step chain. A numeric DataHAv ends it by disabling
    ''' InputPanel1, which returns the window to Normal through InputPanel1_EnabledChanged.
    ''' </summary>
    Private Sub DataK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataK.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(DataK.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1075242140), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataK.Text = ""
                DataK.Focus()
                Exit Sub
            Loop
            DataHAv.Focus()
        End If
    End Sub

    Private Sub DataHAv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataHAv.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataHAv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataHAv.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(DataHAv.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1151283932), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataHAv.Text = ""
                DataHAv.Focus()
            Else
                InputPanel1.Enabled = False
            End If
        End If
    End Sub

    Private Sub DataName3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName3.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataName3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataName3.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While DataName3.Text = ""
                MessageBox.Show("กรุณาป้อนชื่อหมุดเข้าบรรจบ", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1148394302), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataName3.Text = ""
                DataName3.Focus()
                Exit Sub
            Loop
            DataNIn.Focus()
        End If
    End Sub

    Private Sub DataName4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName4.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' A non-blank DataName4 just disables InputPanel1. A blank one warns, clears the box and sends
    ''' focus to btn1 instead of back to the box.
    ''' </summary>
    Private Sub DataName4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataName4.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do While DataName4.Text <> ""
                InputPanel1.Enabled = False
                Exit Sub
            Loop
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 481643253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            DataName4.Text = ""
            btn1.Focus()
            InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub DataNIn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataNIn.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataNIn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataNIn.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(DataNIn.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1011221960), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataNIn.Text = ""
                DataNIn.Focus()
            Else
                DataEIn.Focus()
            End If
        End If
    End Sub

    Private Sub DataEIn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataEIn.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub DataEIn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataEIn.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            If Not IsNumeric(DataEIn.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 793118476), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataEIn.Text = ""
                DataEIn.Focus()
            Else
                ' DataEIn is the end of the incoming chain. Disabling the panel triggers the
                ' resize back to Normal.
                InputPanel1.Enabled = False
            End If
        End If
    End Sub

    Private Sub DataAzimuthIn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataAzimuthIn.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Unlike the other numeric boxes, an invalid DataAzimuthIn is not refocused. Focus goes to
    ''' btn1 and the panel is disabled.
    ''' </summary>
    Private Sub DataAzimuthIn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataAzimuthIn.KeyPress
        If Asc(e.KeyChar) = 13 Then ' If Enter Pressed
            Do Until IsNumeric(DataAzimuthIn.Text)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", xb9d8bb5e6df032aa.ResourceStrings.GetString("", 352776655), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                DataAzimuthIn.Text = ""
                btn1.Focus()
                InputPanel1.Enabled = False
                Exit Sub
            Loop
            InputPanel1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' These LostFocus handlers undo the GotFocus enabling, each firing InputPanel1_EnabledChanged.
    ''' </summary>
    Private Sub DataName1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName1.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataName2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName2.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataNOut_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataNOut.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataEOut_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataEOut.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataAzimuthOut_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataAzimuthOut.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataK_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataK.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataName4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataName4.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataAzimuthIn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataAzimuthIn.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataNIn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataNIn.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub DataEIn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataEIn.LostFocus
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' NameLine follows the same enable/disable pattern. Its text is what SelectRow copies into an
    ''' empty station box.
    ''' </summary>
    Private Sub NameLine_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameLine.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub NameLine_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameLine.LostFocus
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Toggles between factor 1 and factor 40. The label shows "x40" or "/40" according to whether
    ''' ScaleUnit matches the resource string. The same comparison in OnRowDistanceKeyPress chooses
    ''' multiply or divide, so the label matches the conversion applied.
    ''' </summary>
    Private Sub OnUnitButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1.Click
        ' Changing the unit button between x1 and the scaled unit
        If btn1.Text = "x1" Then
            If SurveyCalculator.ScaleUnit = xb9d8bb5e6df032aa.ResourceStrings.GetString("", 1057577243) Then
                btn1.Text = "x40"
            Else
                btn1.Text = "/40"
            End If
            ' The new factor applies only to distances typed after this click. Values already
            ' converted keep the factor in force when Enter was pressed.
            SurveyCalculator.UnitFactor = 40
        Else
            btn1.Text = "x1"
            SurveyCalculator.UnitFactor = 1
        End If
    End Sub

End Class
