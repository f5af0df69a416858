Partial Public Class MainForm

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Looks through every active total parcel for the directed edge from point 1 to point 2,
    ''' stored as vertex j followed by vertex j+1. It reports through isEdge (1 found, 0 not found)
    ''' and exits at the first hit. The reversed edge does not match.
    ''' </summary>
    Public Sub TestTotalParcelEdge(ByVal east1 As Double, ByVal north1 As Double, ByVal east2 As Double, ByVal north2 As Double, ByRef isEdge As Short)
        Dim i As Short
        Dim j As Short
        isEdge = 0
        For i = 1 To SurveyCalculator.TotalParcelCount
            If SurveyCalculator.TotalActive(i) <> 0 Then
                For j = 1 To SurveyCalculator.TotalVertexCount(i)
                    ' Coordinates are compared with exact Double equality, so a point that differs
                    ' only by rounding (for example 100.0001 against 100.0) is not treated as the
                    ' same vertex.
                    If east1 = SurveyCalculator.TotalVertexE(i, j) And north1 = SurveyCalculator.TotalVertexN(i, j) Then
                        If east2 = SurveyCalculator.TotalVertexE(i, j + 1) And north2 = SurveyCalculator.TotalVertexN(i, j + 1) Then
                            isEdge = 1
                            Exit Sub
                        End If
                    End If
                Next j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Checks only parcels numbered below currentParcel, and only active ones. It walks each
    ''' parcel's vertices backwards and matches vertex j followed by vertex j-1. So point 1 to point
    ''' 2 is found when an earlier parcel stores the same edge in the opposite order, as point 2
    ''' then point 1.
    ''' </summary>
    Public Sub TestSeparateParcelEdge(ByVal east1 As Double, ByVal north1 As Double, ByVal east2 As Double, ByVal north2 As Double, ByVal currentParcel As Short, ByRef isEdge As Short)
        Dim i As Short
        Dim j As Short
        isEdge = 0
        For i = 1 To currentParcel - 1
            If SurveyCalculator.SeparateActive(i) <> 0 Then
                ' The loop stops at 2 so that j-1 never drops below the first vertex. A parcel
                ' with fewer than 2 vertices is skipped.
                For j = SurveyCalculator.SeparateVertexCount(i) To 2 Step -1
                    If east1 = SurveyCalculator.SeparateVertexE(i, j) And north1 = SurveyCalculator.SeparateVertexN(i, j) Then
                        If east2 = SurveyCalculator.SeparateVertexE(i, j - 1) And north2 = SurveyCalculator.SeparateVertexN(i, j - 1) Then
                            isEdge = 1
                            Exit Sub
                        End If
                    End If
                Next j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' The soft input panel is on only while InputTextBox has focus; the three LostFocus handlers
    ''' below turn it off again.
    ''' </summary>
    Private Sub EnableInputPanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputTextBox.GotFocus
        SoftInputPanel.Enabled = True
    End Sub
    Private Sub ShowSidePanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk35.Click
        SidePanel.Visible = True
        SidePanel.BringToFront()
        ' KeepView is set to 1 here, as in every other view or edit command in this class; only
        ' the Enter key handler sets it back to 0.
        SurveyCalculator.KeepView = 1
    End Sub
    ''' <summary>
    ''' Sets ptype to the empty mode with three decimals in DisplayText, the same values the
    ''' No-to-Yes branch of ConfirmModeChange sets. It does not set Button1's colours as that branch
    ''' does.
    ''' </summary>
    Private Sub SwitchToLineWork(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        MenuItem11.Enabled = True
        MenuItem9.Enabled = True
        MenuItem13.Enabled = True
        MenuItem15.Enabled = True
        MenuItem17.Enabled = True
        MenuItem21.Enabled = True
        lblpochange.Visible = False
        MenuItem25.Text = "เปลี่ยนเป็นงานเส้น"
        lblScale.ForeColor = Color.Blue
        SurveyCalculator.ptype = ""
        SurveyCalculator.DisplayText = "0.000"
        lblpochange.Visible = False
        btnnu.Visible = True
        btnde.Visible = True
        Button1.Visible = True
        Button1.Text = "เมตร"
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached or called from elsewhere. It sets ptype
    ''' to "m" with four decimals in DisplayText.
    ''' </summary>
    Private Sub SwitchToMeterWork(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuItem11.Enabled = True
        MenuItem9.Enabled = True
        MenuItem13.Enabled = True
        MenuItem15.Enabled = True
        MenuItem17.Enabled = True
        MenuItem21.Enabled = True
        lblpochange.Visible = False
        MenuItem25.Text = "เปลี่ยนเป็นงานเมตร"
        lblScale.ForeColor = Color.Orange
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
    ''' <summary>
    ''' Flips ptype between the empty mode and "m" after a Yes/No prompt that defaults to No. On
    ''' Yes, SaveAndClearJob runs before ptype changes, so the save dialog still offers the old
    ''' mode's file type and the job is cleared before the new mode starts.
    ''' </summary>
    Private Sub ConfirmModeChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim mymsgbtn As MessageBoxButtons = MessageBoxButtons.YesNo
        If SurveyCalculator.ptype = "" Then
            Select Case MessageBox.Show("เปลี่ยนเป็นงานเส้น", "ยืนยันการเปลี่ยนระบบงาน", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Yes

                    lblScale.ForeColor = Color.OrangeRed
                    lblScale.Text = "x 1"
                    SurveyCalculator.DisplayText = "0.0000"
                    lblpochange.Visible = False
                    menuTotal.Checked = False
                    mnBuatPlangSeparate.Checked = False
                    mnBuatPlangRamim.Checked = False
                    seriesCheck.Checked = False
                    OpenTraverseJobMenuItem.Checked = False
                    KnownCoordinatesMenuItem.Checked = False
                    ClosedTraverseMenuItem.Checked = False
                    SideShotMenuItem.Checked = False
                    DetailMenuItem.Checked = False
                    table52Check.Checked = False
                    WalkFormMenuItem.Checked = False
                    ' The job-type menu checks are cleared before the save so that no job mode
                    ' stays checked after the data is cleared.
                    Call SaveAndClearJob()
                    SurveyCalculator.ptype = "m"
                    Button1.Visible = True
                    Button1.Text = "เส้น"
                    MenuItem25.Text = "เปลี่ยนเป็นงานเมตร"
                    Button1.BackColor = Color.OrangeRed
                    Button1.ForeColor = Color.Black
                    ' Disabling SaveMenuItem forces the next save through SaveFileAs, because the
                    ' old file name belonged to the other mode.
                    SaveMenuItem.Enabled = False
                Case Windows.Forms.DialogResult.No
                    MessageBox.Show("ทำงานเมตรเหมือนเดิม", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            End Select
        Else
            Select Case MessageBox.Show("ยืนยันการเปลี่ยนระบบงาน", "เปลี่ยนเป็นงานเมตร", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Yes

                    lblScale.ForeColor = Color.Blue
                    lblScale.Text = "x 1"
                    SurveyCalculator.DisplayText = "0.000"
                    lblpochange.Visible = False
                    menuTotal.Checked = False
                    mnBuatPlangSeparate.Checked = False
                    mnBuatPlangRamim.Checked = False
                    seriesCheck.Checked = False
                    OpenTraverseJobMenuItem.Checked = False
                    KnownCoordinatesMenuItem.Checked = False
                    ClosedTraverseMenuItem.Checked = False
                    SideShotMenuItem.Checked = False
                    DetailMenuItem.Checked = False
                    table52Check.Checked = False
                    WalkFormMenuItem.Checked = False
                    Call SaveAndClearJob()
                    SurveyCalculator.ptype = ""
                    MenuItem25.Text = "เปลี่ยนเป็นงานเส้น"
                    Button1.Visible = True
                    Button1.Text = "เมตร"
                    Button1.BackColor = Color.Blue
                    Button1.ForeColor = Color.White
                    SaveMenuItem.Enabled = False
                Case Windows.Forms.DialogResult.No
                    MessageBox.Show("ทำงานเส้นเหมือนเดิม", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Offers to save the job under placename, using the file filter that matches ptype, and then
    ''' clears the job. OK writes and clears. Cancel clears without writing and says so, so the data
    ''' is lost. Any other dialog result returns without clearing. The dialog is disposed on every
    ''' path.
    ''' </summary>
    Public Sub SaveAndClearJob()
        Dim myDialog As New SaveFileDialog
        If SurveyCalculator.ptype = "" Then
            myDialog.Filter = "ไฟล์อักษร (*.txt)|*.txt"
        Else
            myDialog.Filter = "ไฟล์เมตร (*.m)|*.m"
        End If
        myDialog.FileName = SurveyCalculator.placename

        Select Case myDialog.ShowDialog()
            Case Windows.Forms.DialogResult.OK
                ' placename takes the chosen path before WriteSurveyFile runs, so the file is
                ' written to the new name.
                SurveyCalculator.placename = myDialog.FileName
                WriteSurveyFile()
            Case Windows.Forms.DialogResult.Cancel
                Call ClearJobData()
                MessageBox.Show("ยังไม่ได้บันทึก", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                myDialog.Dispose()
                Exit Sub
            Case Else
                myDialog.Dispose()
                Exit Sub
        End Select
        myDialog.Dispose()
        SaveMenuItem.Enabled = False

        Call ClearJobData()
    End Sub
    ''' <summary>
    ''' The exit menu item goes through the same save prompt as ConfirmExit.
    ''' </summary>
    Private Sub HandleExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Call ConfirmExit()

    End Sub
    ''' <summary>
    ''' The form is disposed whatever the user answers, even when Yes leads to a cancelled save
    ''' dialog, and in that case SaveAndClearJob has already discarded the job.
    ''' </summary>
    Public Sub ConfirmExit()
        Dim mymsgbtn As MessageBoxButtons = MessageBoxButtons.YesNo
        Select Case MessageBox.Show("จัดเก็บข้อมูลก่อนเลิกทำงาน", "เลิกทำงาน", mymsgbtn, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            Case Windows.Forms.DialogResult.Yes
                Call SaveAndClearJob()

        End Select
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Enter (character code 13) with an empty box warns and keeps focus. Otherwise focus moves on
    ''' to txtField2 when it is visible. No other key is handled.
    ''' </summary>
    Private Sub HandleInputKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles InputTextBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If InputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนข้อมูล", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                InputTextBox.Focus()
                Exit Sub
            End If
            If txtField2.Visible = True Then
                txtField2.Focus()
                Exit Sub
            End If


        End If
    End Sub

    Private Sub DisableInputPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputTextBox.LostFocus
        SoftInputPanel.Enabled = False

    End Sub

    ''' <summary>
    ''' The focus chain is SecondInputTextBox, then InputTextBox, then txtField2, and
    ''' ConfigureDistanceInputs starts it at SecondInputTextBox.
    ''' </summary>
    Private Sub HandleSecondInputKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SecondInputTextBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If SecondInputTextBox.Text = "" Then
                MessageBox.Show("กรุณาป้อนข้อมูล", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                SecondInputTextBox.Focus()
                Exit Sub
            End If
            If InputTextBox.Visible = True Then
                InputTextBox.Focus()
                Exit Sub
            End If
        End If
    End Sub
    Private Sub DisableInputPanelOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondInputTextBox.LostFocus
        SoftInputPanel.Enabled = False
    End Sub
    Private Sub txtField2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField2.LostFocus
        SoftInputPanel.Enabled = False

    End Sub

    ''' <summary>
    ''' Traverse names are stored from index 0 while the count loop runs from 1, hence the i - 1. A
    ''' count of 0 returns False without reading the array.
    ''' </summary>
    Public Function ContainsTraverseName(ByVal soughtName As String) As Boolean
        Dim condition As Boolean
        Dim i As Integer
        condition = False
        For i = 1 To RoundingModule.TraverseCount
            If RoundingModule.TraverseNames(i - 1) = soughtName Then
                condition = True
                Exit For
            End If
        Next i
        ContainsTraverseName = condition
    End Function
    ''' <summary>
    ''' SideShotNames takes the shot index from 0 (hence j - 1) and the station index from 1. The
    ''' function returns True at the first match and False when nothing matches or the station count
    ''' is 0.
    ''' </summary>
    Public Function ContainsSideShotName(ByVal soughtName As String) As Boolean
        Dim condition As Boolean
        Dim i As Integer
        Dim j As Integer
        condition = False
        For i = 1 To RoundingModule.SideShotStationCount
            For j = 1 To RoundingModule.ShotsPerStation(i)
                If RoundingModule.SideShotNames(j - 1, i) = soughtName Then
                    condition = True
                    ContainsSideShotName = condition
                    Exit Function
                End If
            Next j
        Next i
        ContainsSideShotName = condition
    End Function

    ''' <summary>
    ''' Button1 also shows the unit label, so during the write its text is swapped for the save
    ''' caption and then restored from ptype. SaveMenuItem.Enabled marks whether a file name is
    ''' already set: when it is off, the user is warned and sent to SaveFileAs.
    ''' </summary>
    Private Sub SaveDocument(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, SaveMenuItem.Click
        If SaveMenuItem.Enabled Then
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

    ''' <summary>
    ''' Unlike SaveAndClearJob, this keeps the job data. Only a confirmed save enables SaveMenuItem,
    ''' which lets later saves write straight to placename.
    ''' </summary>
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
                SaveMenuItem.Enabled = True
            Case Windows.Forms.DialogResult.Cancel
                MessageBox.Show("ยังไม่ได้บันทึก", "คำร้อง", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Select
        myDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Each arrow sets a start/end pan pair 20 units apart on one axis: Up 60 to 40 in Y, Down 40
    ''' to 60, Left 60 to 40 in X, Right 40 to 60. It then sets PanPending and refreshes, using the
    ''' same values as the pan buttons.
    ''' </summary>
    Private Sub HandleArrowKey(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Up Then

            SurveyCalculator.PanStartX = 0
            SurveyCalculator.PanEndX = 0
            SurveyCalculator.PanStartY = 60
            SurveyCalculator.PanEndY = 40
            SurveyCalculator.PanPending = True
            SurveyCalculator.KeepView = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Down Then

            SurveyCalculator.PanStartX = 0
            SurveyCalculator.PanEndX = 0
            SurveyCalculator.PanStartY = 40
            SurveyCalculator.PanEndY = 60
            SurveyCalculator.PanPending = True
            SurveyCalculator.KeepView = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Left Then

            SurveyCalculator.PanStartX = 60
            SurveyCalculator.PanEndX = 40
            SurveyCalculator.PanStartY = 0
            SurveyCalculator.PanEndY = 0
            SurveyCalculator.PanPending = True
            SurveyCalculator.KeepView = 1
            Me.Refresh()
        End If
        If e.KeyCode = Keys.Right Then

            SurveyCalculator.PanStartX = 40
            SurveyCalculator.PanEndX = 60
            SurveyCalculator.PanStartY = 0
            SurveyCalculator.PanEndY = 0
            SurveyCalculator.PanPending = True
            SurveyCalculator.KeepView = 1
            Me.Refresh()
        End If
        ' Enter resets the view: zoom goes back to 1, the pending pan and zoom flags are cleared,
        ' KeepView drops to 0, and the history index moves up one step, the step GoBackOneStep
        ' walks back.
        If e.KeyCode = Keys.Enter Then

            SurveyCalculator.PanPending = False
            SurveyCalculator.ZoomFactor = 1
            SurveyCalculator.ZoomDone = False
            SurveyCalculator.KeepView = 0
            SurveyCalculator.ViewHistoryIndex = SurveyCalculator.ViewHistoryIndex + 1
            Me.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Starts the change-parcel command at step 1 with the edit menus disabled. btnCancelCommand is
    ''' shown because the menus stay disabled until the command ends.
    ''' </summary>
    Private Sub BeginChangePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        SurveyCalculator.CurrentCommand = "changenoplang"
        Call DisableEditControls()
        Label1.Text = "เลือกแปลงแยกที่ต้องการแก้ไข"
        Label2.Text = ""
        SurveyCalculator.KeepView = 1
        SurveyCalculator.ChangeParcelStep = 1
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub
    ''' <summary>
    ''' Same set-up as the change and rename commands but for deleting: the command name,
    ''' DeleteParcelStep = 1 and the prompt text.
    ''' </summary>
    Private Sub BeginDeletePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        SurveyCalculator.CurrentCommand = "delplang"
        Call DisableEditControls()
        SurveyCalculator.DeleteParcelStep = 1
        SurveyCalculator.KeepView = 1
        btnCancelCommand.Visible = True
        Label1.Text = "ลบแปลง"
        Label2.Text = "เลือกแปลงที่ต้องการ"
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
    End Sub

    ''' <summary>
    ''' chk27 and chk28 form a toggle pair in which exactly one is visible: chk27 sets initpllab to
    ''' 1 and shows chk28, and chk28 reverses both.
    ''' </summary>
    Private Sub chk27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk27.Click
        chk28.Visible = True
        chk27.Visible = False
        SurveyCalculator.initpllab = 1
    End Sub

    Private Sub chk28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk28.Click
        chk28.Visible = False
        chk27.Visible = True
        SurveyCalculator.initpllab = 0
    End Sub
    Private Sub ShowHelpForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        My.Forms.HelpForm.Visible = True

    End Sub
    ''' <summary>
    ''' Acts only when the current command is "angdist" or "azdist" and does nothing otherwise. The
    ''' two branches differ only in the first field's caption.
    ''' </summary>
    Private Sub ConfigureDistanceInputs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk22.Click
        If SurveyCalculator.CurrentCommand = "angdist" Then
            pnlInput.Visible = True
            TitleLabel.Text = "กรุณาป้อนข้อมูล"
            lblField1.Text = "มุมราบ"
            lblField2.Visible = True
            lblField2.Text = "ระยะราบ"
            Me.txtField2.Width = 73
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            lblScaleField1.Visible = True
            ' The scale hint reads "x40" in the "m" mode and "/40" in the other mode.
            If SurveyCalculator.ptype = "m" Then
                lblScaleField1.Text = "x40"
            Else
                lblScaleField1.Text = "/40"
            End If

            txtField2.Visible = True
            txtField2.Text = ""
            InputTextBox.Text = ""
            SecondInputTextBox.Text = ""
            lblField3.Visible = True
            lblField3.Text = "ชื่อหมุด"
            SecondInputTextBox.Visible = True
            Label7.Visible = True
            Label9.Visible = True
            Label12.Visible = False
            Label11.Visible = False
            SecondInputTextBox.Focus()

        ElseIf SurveyCalculator.CurrentCommand = "azdist" Then
            pnlInput.Visible = True
            TitleLabel.Text = "กรุณาป้อนข้อมูล"
            lblField1.Text = "ภาคทิศ"
            lblField2.Visible = True
            lblField2.Text = "ระยะราบ"
            Me.txtField2.Width = 73
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            lblScaleField1.Visible = True

            If SurveyCalculator.ptype = "m" Then
                lblScaleField1.Text = "x40"
            Else
                lblScaleField1.Text = "/40"
            End If

            txtField2.Visible = True
            lblField3.Visible = True
            lblField3.Text = "ชื่อหมุด"
            SecondInputTextBox.Visible = True
            txtField2.Text = ""
            InputTextBox.Text = ""
            SecondInputTextBox.Text = ""
            Label7.Visible = True
            Label9.Visible = True
            Label12.Visible = False
            Label11.Visible = False
            SecondInputTextBox.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Steps back one entry in the view history and restores span, extents and zoom from the arrays
    ''' at the new index. Index 3 becomes 2 and restores entry 2. Nothing happens at index 1 or
    ''' below, so entry 1 is the oldest that can be reached.
    ''' </summary>
    Private Sub GoBackOneStep(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbackview.Click
        If SurveyCalculator.ViewHistoryIndex > 1 Then
            SurveyCalculator.ViewHistoryIndex = SurveyCalculator.ViewHistoryIndex - 1
            SurveyCalculator.ViewSpan = SurveyCalculator.ViewSpanHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.ViewLeftE = SurveyCalculator.ViewLeftEHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.ViewBottomN = SurveyCalculator.ViewBottomNHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.ViewRightE = SurveyCalculator.ViewRightEHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.ViewTopN = SurveyCalculator.ViewTopNHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.ZoomFactor = SurveyCalculator.ZoomFactorHistory(SurveyCalculator.ViewHistoryIndex)
            SurveyCalculator.KeepView = 1
            SurveyCalculator.PanPending = False
            SurveyCalculator.ZoomDone = False
            SurveyCalculator.undoFlag = 1
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same set-up as the change and delete commands, but the parcel is picked for renaming,
    ''' starting at RenameParcelStep = 1.
    ''' </summary>
    Private Sub BeginRenamePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renamePlotMenu.Click
        SurveyCalculator.CurrentCommand = "renameplang"
        Call DisableEditControls()
        Label1.Text = "เลือกแปลงที่ดินที่ต้องการแก้ไข"
        Label2.Text = ""
        SurveyCalculator.KeepView = 1
        SurveyCalculator.RenameParcelStep = 1
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub

    ''' <summary>
    ''' Disables the same fourteen menu items that EnableEditControls enables, so the two lists must
    ''' be changed together.
    ''' </summary>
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

    ''' <summary>
    ''' Starts the distance and azimuth query at askStep 1. The scale label is reset to "x 1" in the
    ''' current mode's colour, and the target coordinates are set to a fixed negative value before
    ''' any point is picked.
    ''' </summary>
    Private Sub BeginAskDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles askDistanceMenu.Click, askdist.Click
        SurveyCalculator.CurrentCommand = "askdistaz"
        If SurveyCalculator.ptype = "" Then
            lblScale.ForeColor = Color.Blue
        Else
            lblScale.ForeColor = Color.OrangeRed
        End If
        lblScale.Text = "x 1"
        lblScale.Visible = True
        Call DisableEditControls()
        SurveyCalculator.askStep = 1
        SurveyCalculator.KeepView = 1
        btnCancelCommand.Visible = True
        Label1.Text = "ถามระยะ ภาคของทิศ"
        Label2.Text = "เลือกหมุดแรก"
        SurveyCalculator.AskToE = -9999.999999
        SurveyCalculator.AskToN = -9999.999999
    End Sub

    ''' <summary>
    ''' The buttons and pan menu items use the same pan vectors as the arrow keys in HandleArrowKey.
    ''' </summary>
    Private Sub btnleft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnleft.Click
        SurveyCalculator.PanStartX = 60
        SurveyCalculator.PanEndX = 40
        SurveyCalculator.PanStartY = 0
        SurveyCalculator.PanEndY = 0
        SurveyCalculator.PanPending = True
        SurveyCalculator.KeepView = 1
        Me.Refresh()
    End Sub

    Private Sub PanRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panRightMenu.Click, btnright.Click
        SurveyCalculator.PanStartX = 40
        SurveyCalculator.PanEndX = 60
        SurveyCalculator.PanStartY = 0
        SurveyCalculator.PanEndY = 0
        SurveyCalculator.PanPending = True
        SurveyCalculator.KeepView = 1
        Me.Refresh()
    End Sub

    Private Sub btnup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnup.Click
        SurveyCalculator.PanStartX = 0
        SurveyCalculator.PanEndX = 0
        SurveyCalculator.PanStartY = 60
        SurveyCalculator.PanEndY = 40
        SurveyCalculator.PanPending = True
        SurveyCalculator.KeepView = 1
        Me.Refresh()
    End Sub

    Private Sub PanDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panDownMenu.Click, btndown.Click
        SurveyCalculator.PanStartX = 0
        SurveyCalculator.PanEndX = 0
        SurveyCalculator.PanStartY = 40
        SurveyCalculator.PanEndY = 60
        SurveyCalculator.PanPending = True
        SurveyCalculator.KeepView = 1
        Me.Refresh()
    End Sub

End Class
