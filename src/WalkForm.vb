Partial Public Class WalkForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page panels, one per group of four rows. BuildFirstWalkPage creates slot 0 and
    ''' BuildOtherWalkPages creates slots 1 to 14. All pages share one location, and Scroller shows
    ''' just one at a time.
    ''' </summary>
    Private walkPagePanels(15) As System.Windows.Forms.Panel
    ''' <summary>
    ''' Per-row controls. Row k sits on page k \ 4 at line k Mod 4, so the 15 built pages cover rows
    ''' 0 to 59; for example, row 9 is the second line of page 2.
    ''' </summary>
    Private walkPinBoxes(60) As System.Windows.Forms.TextBox
    Private chainageBoxes(60) As System.Windows.Forms.TextBox
    Private segmentBoxes(60) As System.Windows.Forms.TextBox
    Private walkRowLabels(60) As System.Windows.Forms.Label
    ''' <summary>
    ''' Index of the row whose pin or chainage box last took focus, as set by SelectFocusedRow.
    ''' InsertButton_Click and DeleteButton_Click act only when it is not -1, and both reset it to
    ''' -1 afterwards.
    ''' </summary>
    Public _selectedRow As Integer
    ''' <summary>
    ''' Used as the scan counter in ComputeButton_Click; after the scan, _pinCount - 1 is the number
    ''' of leading rows with a pin name.
    ''' </summary>
    Public _pinCount As Integer
    Public _stepCount As Integer
    Public _dataRowCount As Integer
    ''' <summary>
    ''' ComputeButton_Click sets the 1/0 flags entryRejected, entryMissing and computeBlocked.
    ''' entryMissing gates the duplicate-name checks, entryRejected gates copying chainages into
    ''' WalkChainages, and computeBlocked decides whether coordinates are computed at all.
    ''' </summary>
    Dim entryRejected As Short
    Dim backspace As Object
    Dim tempdist As Long
    Dim entryMissing As Short
    ''' <summary>
    ''' Count of consecutive non-empty pin boxes starting at row 0, taken from the scan in
    ''' ComputeButton_Click.
    ''' </summary>
    Dim markCount As Integer
    Dim computeBlocked As Short
    ''' <summary>
    ''' True while OnChainageTextChanged writes into the segment boxes. Those writes raise
    ''' TextChanged, and OnSegmentTextChanged must then return at once rather than rewrite the
    ''' chainages again.
    ''' </summary>
    Dim updatingSegments As Boolean
    Dim flag As Boolean = False
    Dim z As Short = 0

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Only the designer controls exist after this; row controls are created later, page 0 in
    ''' Walk_Load and the other pages on the timer tick.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
#Region "การแสดงผลหน้าจอ"

    ''' <summary>
    ''' Runs on every activation, but only acts when the shared WalkRefreshFlag is 1, as set by
    ''' ComputeButton_Click and CloseButton_Click. It then reloads the start and end points and
    ''' clears rows 0 to 59.
    ''' </summary>
    Private Sub Walk_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim ss As Integer
        If SurveyCalculator.WalkRefreshFlag = 1 Then
            StartPinLabel.Text = SurveyCalculator.OnlineName1
            StartNorthingLabel.Text = Format(SurveyCalculator.OnlineN1, SurveyCalculator.DisplayText)
            StartEastingLabel.Text = Format(SurveyCalculator.OnlineE1, SurveyCalculator.DisplayText)
            EndPinLabel.Text = SurveyCalculator.OnlineName2
            EndNorthingLabel.Text = Format(SurveyCalculator.OnlineN2, SurveyCalculator.DisplayText)
            EndEastingLabel.Text = Format(SurveyCalculator.OnlineE2, SurveyCalculator.DisplayText)
            EndChainageTextBox.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
            For ss = 1 To 60
                walkPinBoxes(ss - 1).Text = ""
                chainageBoxes(ss - 1).Text = ""
                segmentBoxes(ss - 1).Text = ""
            Next
            ' Clearing the flag means later activations, such as returning from the calculator,
            ' keep what has been typed.
            SurveyCalculator.WalkRefreshFlag = 0
        End If
    End Sub

    Private Sub Walk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        ' When these two shared values differ, the form hides before any row control is built.
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
            Exit Sub
        End If
        ' Page 0 is built here, but its controls start hidden, so the next lines show the panel
        ' and its four rows.
        BuildFirstWalkPage()
        walkPagePanels(0).Visible = True
        For i = 0 To 3
            walkPinBoxes(i).Visible = True
            chainageBoxes(i).Visible = True
            segmentBoxes(i).Visible = True
        Next
        StartPinLabel.Text = SurveyCalculator.OnlineName1
        StartNorthingLabel.Text = Format(SurveyCalculator.OnlineN1, SurveyCalculator.DisplayText)
        StartEastingLabel.Text = Format(SurveyCalculator.OnlineE1, SurveyCalculator.DisplayText)
        EndPinLabel.Text = SurveyCalculator.OnlineName2
        EndNorthingLabel.Text = Format(SurveyCalculator.OnlineN2, SurveyCalculator.DisplayText)
        EndEastingLabel.Text = Format(SurveyCalculator.OnlineE2, SurveyCalculator.DisplayText)
        EndChainageTextBox.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
        ' No chainage has been entered yet, so the remaining segment starts as the whole online
        ' distance.
        FinalSegmentTextBox.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
    End Sub
#End Region
#Region "การตั้งข้อความกรอก"
    ''' <summary>
    ''' Builds page 0 (rows 0 to 3) and wires each row's handlers. BuildOtherWalkPages repeats the
    ''' same layout for pages 1 to 14 when Timer1 ticks.
    ''' </summary>
    Public Sub BuildFirstWalkPage()
        Dim i As Short
        Dim j As Short
        Dim k As Short
        PinScrollBar.Visible = True
        i = 0
        walkPagePanels(i) = New System.Windows.Forms.Panel
        Me.Controls.Add(walkPagePanels(i))
        walkPagePanels(i).BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        walkPagePanels(i).Location = New System.Drawing.Point(7, 47)
        walkPagePanels(i).Name = "vsz1(" & i & ")"
        walkPagePanels(i).Size = New System.Drawing.Size(216, 130)
        walkPagePanels(i).Visible = False
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        For j = 0 To 3
            ' Maps page i and line j to a row index; with i fixed at 0, k runs 0 to 3.
            k = CShort(i * 4 + j)
            walkRowLabels(k) = New System.Windows.Forms.Label
            walkPinBoxes(k) = New System.Windows.Forms.TextBox
            chainageBoxes(k) = New System.Windows.Forms.TextBox
            segmentBoxes(k) = New System.Windows.Forms.TextBox
            walkPagePanels(i).Controls.Add(walkRowLabels(k))
            walkPagePanels(i).Controls.Add(walkPinBoxes(k))
            walkPagePanels(i).Controls.Add(chainageBoxes(k))
            walkPagePanels(i).Controls.Add(segmentBoxes(k))
            ' Focus on a pin or chainage box routes through OnWalkBoxGotFocus into
            ' SelectFocusedRow. Segment boxes get no GotFocus handler, so focusing one leaves
            ' _selectedRow unchanged.
            AddHandler walkPinBoxes(k).GotFocus, AddressOf OnWalkBoxGotFocus
            AddHandler chainageBoxes(k).GotFocus, AddressOf OnWalkBoxGotFocus
            ' These two TextChanged handlers keep the chainage and segment columns consistent with
            ' each other, guarded by updatingSegments.
            AddHandler chainageBoxes(k).TextChanged, AddressOf OnChainageTextChanged
            AddHandler segmentBoxes(k).TextChanged, AddressOf OnSegmentTextChanged
            AddHandler walkPinBoxes(k).KeyPress, AddressOf OnWalkPinKeyPress
            AddHandler chainageBoxes(k).KeyPress, AddressOf OnChainageKeyPress
            AddHandler segmentBoxes(k).KeyPress, AddressOf OnSegmentKeyPress
            walkRowLabels(k).BackColor = System.Drawing.SystemColors.Control
            walkRowLabels(k).ForeColor = System.Drawing.SystemColors.WindowText
            ' Lines are stacked 24 pixels apart starting at y = 32, giving y = 32, 56, 80 and 104
            ' on a 130-pixel panel.
            walkRowLabels(k).Location = New Point(0, 32 + j * 24)
            walkRowLabels(k).Name = "lblCommU" & k
            walkRowLabels(k).Size = New System.Drawing.Size(23, 21)
            walkRowLabels(k).Text = CStr(k + 1)
            walkRowLabels(k).TextAlign = System.Drawing.ContentAlignment.TopCenter
            walkPinBoxes(k).AcceptsReturn = True
            ' On screen the order is pin at x = 24, segment at x = 80 and chainage at x = 144,
            ' which differs from the order of creation.
            walkPinBoxes(k).Location = New Point(24, 32 + j * 24)
            walkPinBoxes(k).MaxLength = 0
            walkPinBoxes(k).Name = "txtsta" & k
            walkPinBoxes(k).Size = New System.Drawing.Size(57, 21)
            ' This works out to 3k + 8 for the pin box and 3k + 9 for the chainage box: row 0 gets
            ' 8 and 9, row 1 gets 11 and 12. Segment boxes get no TabIndex here.
            walkPinBoxes(k).TabIndex = 7 + k + (2 * k + 1)
            walkPinBoxes(k).Visible = False
            chainageBoxes(k).AcceptsReturn = False
            chainageBoxes(k).Location = New Point(144, 32 + j * 24)
            chainageBoxes(k).MaxLength = 0
            chainageBoxes(k).Name = "txtangle" & k
            chainageBoxes(k).Size = New System.Drawing.Size(57, 21)
            chainageBoxes(k).TabIndex = 7 + k + (2 * k + 1) + 1
            chainageBoxes(k).Visible = False
            segmentBoxes(k).AcceptsReturn = True
            segmentBoxes(k).Location = New Point(80, 32 + j * 24)
            segmentBoxes(k).MaxLength = 0
            segmentBoxes(k).Name = "txtdist" & k
            segmentBoxes(k).Size = New System.Drawing.Size(65, 21)
            segmentBoxes(k).Visible = False
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' Every page panel sits at the same location, so page 0 and then the three header labels
        ' are raised to keep the headers on top.
        walkPagePanels(0).BringToFront()
        PinHeaderLabel.BringToFront()
        DistanceHeaderLabel.BringToFront()
        SegmentHeaderLabel.BringToFront()
    End Sub

    ''' <summary>
    ''' Builds pages 1 to 14 (rows 4 to 59) with the same layout and handlers as page 0, stepping
    ''' the progress bar as it goes. It disposes Timer1 first, so the tick that called it does not
    ''' call it again.
    ''' </summary>
    Public Sub BuildOtherWalkPages()
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Timer1.Dispose()
        PinScrollBar.Visible = True
        ProgressBar.Value = 10
        ' The progress bar reads 10 before the loop, 20, 40, 60 and 80 at pages 3, 6, 9 and 12,
        ' then 90 and 100 afterwards, after which it is hidden.
        For i = 1 To 14
            Select Case i
                Case 3
                    ProgressBar.Value = 20
                Case 6
                    ProgressBar.Value = 40
                Case 9
                    ProgressBar.Value = 60
                Case 12
                    ProgressBar.Value = 80
            End Select
            walkPagePanels(i) = New System.Windows.Forms.Panel
            Me.Controls.Add(walkPagePanels(i))
            walkPagePanels(i).BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
            walkPagePanels(i).Location = New System.Drawing.Point(7, 47)
            walkPagePanels(i).Name = "vsz1(" & i & ")"
            walkPagePanels(i).Size = New System.Drawing.Size(216, 130)
            walkPagePanels(i).Visible = False
            Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            For j = 0 To 3
                k = CShort(i * 4 + j)
                walkRowLabels(k) = New System.Windows.Forms.Label
                walkPinBoxes(k) = New System.Windows.Forms.TextBox
                chainageBoxes(k) = New System.Windows.Forms.TextBox
                segmentBoxes(k) = New System.Windows.Forms.TextBox
                walkPagePanels(i).Controls.Add(walkRowLabels(k))
                walkPagePanels(i).Controls.Add(walkPinBoxes(k))
                walkPagePanels(i).Controls.Add(chainageBoxes(k))
                walkPagePanels(i).Controls.Add(segmentBoxes(k))
                AddHandler walkPinBoxes(k).GotFocus, AddressOf OnWalkBoxGotFocus
                AddHandler chainageBoxes(k).GotFocus, AddressOf OnWalkBoxGotFocus
                AddHandler chainageBoxes(k).TextChanged, AddressOf OnChainageTextChanged
                AddHandler segmentBoxes(k).TextChanged, AddressOf OnSegmentTextChanged
                AddHandler walkPinBoxes(k).KeyPress, AddressOf OnWalkPinKeyPress
                AddHandler chainageBoxes(k).KeyPress, AddressOf OnChainageKeyPress
                AddHandler segmentBoxes(k).KeyPress, AddressOf OnSegmentKeyPress
                walkRowLabels(k).BackColor = System.Drawing.SystemColors.Control
                walkRowLabels(k).ForeColor = System.Drawing.SystemColors.WindowText
                walkRowLabels(k).Location = New Point(0, 32 + j * 24)
                walkRowLabels(k).Name = "lblCommU" & k
                walkRowLabels(k).Size = New System.Drawing.Size(23, 21)
                walkRowLabels(k).Text = CStr(k + 1)
                walkRowLabels(k).TextAlign = System.Drawing.ContentAlignment.TopCenter
                walkPinBoxes(k).AcceptsReturn = True
                walkPinBoxes(k).Location = New Point(24, 32 + j * 24)
                walkPinBoxes(k).MaxLength = 0
                walkPinBoxes(k).Name = "txtsta" & k
                walkPinBoxes(k).Size = New System.Drawing.Size(57, 21)
                walkPinBoxes(k).TabIndex = 7 + k + (2 * k + 1)
                walkPinBoxes(k).Visible = False
                chainageBoxes(k).AcceptsReturn = False
                chainageBoxes(k).Location = New Point(144, 32 + j * 24)
                chainageBoxes(k).MaxLength = 0
                chainageBoxes(k).Name = "txtangle" & k
                chainageBoxes(k).Size = New System.Drawing.Size(57, 21)
                chainageBoxes(k).TabIndex = 7 + k + (2 * k + 1) + 1
                chainageBoxes(k).Visible = False
                segmentBoxes(k).AcceptsReturn = True
                segmentBoxes(k).Location = New Point(80, 32 + j * 24)
                segmentBoxes(k).MaxLength = 0
                segmentBoxes(k).Name = "txtdist" & k
                segmentBoxes(k).Size = New System.Drawing.Size(65, 21)
                segmentBoxes(k).Visible = False
            Next
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ProgressBar.Value = 90
        ' The scrollbar is enabled only once every page exists, because Scroller reads up to page
        ' 14. InputPanel1_EnabledChanged also tests Enabled before it scans the pages.
        PinScrollBar.Enabled = True
        ProgressBar.Value = 100
        ProgressBar.Visible = False
        walkPagePanels(0).BringToFront()
        PinHeaderLabel.BringToFront()
        DistanceHeaderLabel.BringToFront()
        SegmentHeaderLabel.BringToFront()
    End Sub

    ''' <summary>
    ''' Finds the first visible page panel and hands its index to SelectFocusedRow, which works out
    ''' which row on that page holds focus.
    ''' </summary>
    Public Sub OnWalkBoxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As System.Windows.Forms.TextBox
        Dim found As Boolean
        Dim i As Integer
        txt = CType(sender, System.Windows.Forms.TextBox)
        txt.Focus()
        found = False
        i = 0
        Do
            If walkPagePanels(i).Visible Then
                SelectFocusedRow(i)
                found = True
            End If
            i = i + 1
        Loop Until found Or i > 15
    End Sub

    ''' <summary>
    ''' Counts the leading pin rows, then validates names and chainages and checks names for
    ''' duplicates among themselves and against stored markers. If everything passes, it may rescale
    ''' the chainages to the online distance, interpolates each pin's north and east between the two
    ''' online points, and appends them at WalkPointCount.
    ''' </summary>
    Private Sub ComputeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeButton.Click
        ' RoundingModule.SharedLoopI and its siblings are module-level counters shared by every
        ' loop in this method, and each loop reassigns them from its start value.
        For RoundingModule.SharedLoopI = 1 To 5
            Beep()
        Next
        _pinCount = 0
        _stepCount = 0
        _dataRowCount = 0
        ' Increments while the box at _pinCount - 1 has text. For example, with rows 0 to 2 filled
        ' and row 3 empty, _pinCount stops at 4, so markCount is 3.
        Do
            _pinCount = _pinCount + 1
            If _pinCount = 61 And Not (walkPinBoxes(59).Text = "") Then
                Exit Do
            End If
        Loop While walkPinBoxes(_pinCount - 1).Text <> ""
        markCount = _pinCount - 1
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
        End If
        ' Every flag is reset on each click, so a previous failed attempt does not block this one.
        If markCount <= 0 Then
            MessageBox.Show("กรุณาป้อนค่าตั้งแต่ 1 ค่าขึ้นไป", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            backspace = 1
            entryRejected = 1
            entryMissing = 1
            computeBlocked = 1
        Else
            backspace = 0
            entryRejected = 0
            entryMissing = 0
            computeBlocked = 0
        End If

        ' Checks each counted row for an empty or non-numeric chainage. Each failure shows a
        ' message and scrolls to page Fix(row / 4), which raises Scroller; row index 5, for
        ' instance, goes to page 1. It then focuses the box and enables the soft keyboard.
        For RoundingModule.SharedLoopI = 1 To markCount
            If walkPinBoxes(RoundingModule.SharedLoopI - 1).Text = "" Then
                entryMissing = 1
                entryRejected = 1
                computeBlocked = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & RoundingModule.SharedLoopI, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                walkPinBoxes(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If chainageBoxes(RoundingModule.SharedLoopI - 1).Text = "" Then
                entryMissing = 1
                entryRejected = 1
                computeBlocked = 1
                MessageBox.Show("กรุณาป้อนระยะเดินลำดับที่ " & RoundingModule.SharedLoopI, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                chainageBoxes(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(chainageBoxes(RoundingModule.SharedLoopI - 1).Text) Then
                entryMissing = 1
                entryRejected = 1
                computeBlocked = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                chainageBoxes(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
        Next
        ' The end chainage must be numeric because the rescale step below divides by CDbl of it.
        If Not IsNumeric(EndChainageTextBox.Text) Then
            entryMissing = 1
            entryRejected = 1
            computeBlocked = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            EndChainageTextBox.Focus()
        End If

        ' Runs only when every required entry is present. Names are copied into WalkMarkNames
        ' first because the stored-marker check further down compares against that array.
        If entryMissing <> 1 Then
            For RoundingModule.SharedLoopI = 1 To markCount
                SurveyCalculator.WalkMarkNames(RoundingModule.SharedLoopI - 1) = walkPinBoxes(RoundingModule.SharedLoopI - 1).Text
                SurveyCalculator.WalkEnteredChainages(RoundingModule.SharedLoopI - 1) = CDbl(chainageBoxes(RoundingModule.SharedLoopI - 1).Text)
            Next

            For RoundingModule.SharedLoopI = 1 To markCount
                For RoundingModule.SharedLoopJ = RoundingModule.SharedLoopI To markCount - 1
                    If walkPinBoxes(RoundingModule.SharedLoopI - 1).Text = walkPinBoxes(RoundingModule.SharedLoopJ).Text Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        PinScrollBar.Value = CInt(Fix(RoundingModule.SharedLoopJ / 4))
                        walkPinBoxes(RoundingModule.SharedLoopJ).Focus()
                        If Not InputPanel1.Enabled Then
                            InputPanel1.Enabled = True
                        End If
                        entryRejected = 1
                        computeBlocked = 1
                    End If
                Next
            Next

            ' Checks each new name against the stored names of every setup J, using entries 0 to
            ' TiesPerSetup(J) - 1.
            For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                For RoundingModule.SharedLoopI = 1 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ)
                    For RoundingModule.SharedLoopK = 1 To markCount
                        If RoundingModule.MarkerNames(RoundingModule.SharedLoopI - 1, RoundingModule.SharedLoopJ) = SurveyCalculator.WalkMarkNames(RoundingModule.SharedLoopK - 1) Then
                            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            entryRejected = 1
                            computeBlocked = 1
                            PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopK - 1) / 4))
                            walkPinBoxes(RoundingModule.SharedLoopK - 1).Focus()
                            If Not InputPanel1.Enabled Then
                                InputPanel1.Enabled = True
                            End If
                        End If
                    Next
                Next
            Next

            For RoundingModule.SharedLoopK = 1 To markCount
                ' And does not short-circuit, so MarkerNameExists is called for every row even
                ' when AllowDuplicateNames is not 0; only a 0 setting rejects the name.
                If SurveyCalculator.MarkerNameExists(51, RoundingModule.SharedLoopK, SurveyCalculator.WalkMarkNames(RoundingModule.SharedLoopK - 1)) And SurveyCalculator.AllowDuplicateNames = 0 Then
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    entryRejected = 1
                    computeBlocked = 1
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopK - 1) / 4))
                    walkPinBoxes(RoundingModule.SharedLoopK - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
            Next
        End If

        ' Chainage of row r goes to WalkChainages(r + 1), leaving index 0 for the start point.
        If entryRejected <> 1 Then
            For RoundingModule.SharedLoopI = 1 To markCount
                SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) = CDbl(chainageBoxes(RoundingModule.SharedLoopI - 1).Text)
            Next
            computeBlocked = 0
        End If
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
        End If
        ' Any failed check returns here, before anything is written to the marker arrays or
        ' WalkPointCount.
        If computeBlocked = 1 Then
            Exit Sub
        End If

        ' When the entered end chainage differs from the online distance, cumulative chainages are
        ' rebuilt from the segment boxes, scaled by OnlineDistance / end chainage. For example,
        ' distance 100, end 50 and segments 10 and 20 give 20 and 60.
        If Val(EndChainageTextBox.Text) <> SurveyCalculator.OnlineDistance Then
            SurveyCalculator.WalkChainages(0) = 0
            For RoundingModule.SharedLoopI = 1 To markCount
                SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) = SurveyCalculator.OnlineDistance / CDbl(EndChainageTextBox.Text) * Val(segmentBoxes(RoundingModule.SharedLoopI - 1).Text) + SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI - 1)
            Next
        End If

        If markCount = 1 Then
            RoundingModule.MarkerNames(SurveyCalculator.WalkPointCount, 51) = walkPinBoxes(0).Text
            ' Both branches reduce to N1 + c / D × (N2 − N1), with Abs and Sign only restoring the
            ' sign when c > D. For example, D = 100, N1 = 0, N2 = 200 gives 50 at c = 25 and 300
            ' at c = 150.
            SurveyCalculator.WalkDistanceToEnd = Math.Abs(SurveyCalculator.OnlineDistance - SurveyCalculator.WalkChainages(1))
            If Math.Sign(SurveyCalculator.OnlineDistance - SurveyCalculator.WalkChainages(1)) <> -1 Then
                RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(1) * SurveyCalculator.OnlineN2 + SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(1) * SurveyCalculator.OnlineE2 + SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
            Else
                RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(1) * SurveyCalculator.OnlineN2 - SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(1) * SurveyCalculator.OnlineE2 - SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
            End If
            ' Advancing the shared count makes the next stored point go to the following slot
            ' instead of overwriting this one.
            SurveyCalculator.WalkPointCount = SurveyCalculator.WalkPointCount + 1
        Else
            ' Same interpolation as the single-mark branch above, applied to each pin in row
            ' order.
            For RoundingModule.SharedLoopI = 1 To markCount
                RoundingModule.MarkerNames(SurveyCalculator.WalkPointCount, 51) = walkPinBoxes(RoundingModule.SharedLoopI - 1).Text
                SurveyCalculator.WalkDistanceToEnd = Math.Abs(SurveyCalculator.OnlineDistance - SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI))
                If Math.Sign(SurveyCalculator.OnlineDistance - SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI)) <> -1 Then
                    RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineN2 + SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                    RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineE2 + SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
                Else
                    RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineN2 - SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                    RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.WalkChainages(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineE2 - SurveyCalculator.WalkDistanceToEnd * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
                End If
                SurveyCalculator.WalkPointCount = SurveyCalculator.WalkPointCount + 1
            Next
        End If

        ' On success, control returns to the main form. WalkRefreshFlag = 1 makes the next
        ' activation of this form reload the line and clear the rows.
        My.Forms.MainForm.WalkFormMenuItem.Checked = True
        SurveyCalculator.CurrentCommand = ""
        My.Forms.MainForm.btnCancelCommand.Visible = False
        SurveyCalculator.KeepView = 1
        SurveyCalculator.WalkRefreshFlag = 1
        My.Forms.MainForm.Visible = True
        Me.Visible = False
        InputPanel1.Enabled = False
    End Sub

#End Region

    ''' <summary>
    ''' Returns to the main form without storing anything. The refresh flag still clears the rows on
    ''' the next activation.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        SurveyCalculator.CurrentCommand = ""
        My.Forms.MainForm.btnCancelCommand.Visible = False
        SurveyCalculator.WalkRefreshFlag = 1
        InputPanel1.Enabled = False
        My.Forms.MainForm.Visible = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds each segment as the difference between consecutive chainages, working from row 1
    ''' while pin names continue, and shows a zero difference as blank. It uses WalkChainages as
    ''' scratch, which ComputeButton_Click overwrites before use. For example, chainages 10, 25 and
    ''' 40 give segments 10, 15 and 15.
    ''' </summary>
    Public Sub OnChainageTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        updatingSegments = True
        segmentBoxes(0).Text = chainageBoxes(0).Text
        SurveyCalculator.WalkChainages(0) = Val(chainageBoxes(0).Text)
        i = 1
        Do While i < 60 AndAlso walkPinBoxes(i).Text <> ""
            SurveyCalculator.WalkChainages(i) = Val(chainageBoxes(i).Text) - Val(chainageBoxes(i - 1).Text)
            If SurveyCalculator.WalkChainages(i) = 0 Then
                segmentBoxes(i).Text = ""
            Else
                segmentBoxes(i).Text = CStr(SurveyCalculator.WalkChainages(i))
            End If
            i = i + 1
        Loop
        updatingSegments = False
        ' The remaining segment is the online distance minus the last row's chainage: with
        ' distance 50 and last chainage 40 it shows 10. When row 1 has no pin, i stays 1 and row 0
        ' is used.
        FinalSegmentTextBox.Text = Format(SurveyCalculator.OnlineDistance - Val(chainageBoxes(i - 1).Text), SurveyCalculator.DisplayText)
    End Sub

    ''' <summary>
    ''' Works the reverse way, rebuilding chainages as running sums of segments: chainage 10
    ''' followed by segments 15 and 15 gives 25 and 40. Writing a chainage raises
    ''' OnChainageTextChanged, which rewrites segments under the updatingSegments guard.
    ''' </summary>
    Public Sub OnSegmentTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim k As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If updatingSegments Then Exit Sub
        segmentBoxes(0).Text = chainageBoxes(0).Text
        SurveyCalculator.WalkChainages(0) = Val(chainageBoxes(0).Text)
        k = 1
        Do While k < 60 AndAlso walkPinBoxes(k).Text <> ""
            SurveyCalculator.WalkChainages(k) = Val(segmentBoxes(k).Text)
            ' A zero or empty segment blanks that chainage, and the next row then sums from Val of
            ' an empty string.
            If SurveyCalculator.WalkChainages(k) = 0 Then
                chainageBoxes(k).Text = ""
            Else
                chainageBoxes(k).Text = CStr(Val(chainageBoxes(k - 1).Text) + SurveyCalculator.WalkChainages(k))
            End If
            k = k + 1
        Loop
        FinalSegmentTextBox.Text = Format(SurveyCalculator.OnlineDistance - Val(chainageBoxes(k - 1).Text), SurveyCalculator.DisplayText)
    End Sub

    ''' <summary>
    ''' Scans rows upward from 4 × page and records the first one with a focused pin, chainage or
    ''' segment box. When none is focused, _selectedRow keeps its previous value.
    ''' </summary>
    Private Sub SelectFocusedRow(ByVal page As Integer)
        Dim angleFocused As Boolean
        Dim staFocused As Boolean
        Dim distFocused As Boolean
        Dim found As Boolean = False
        Dim row As Integer
        Dim idx As Integer
        row = 0
        idx = 4 * page
        Do
            angleFocused = chainageBoxes(idx).Focused
            staFocused = walkPinBoxes(idx).Focused
            distFocused = segmentBoxes(idx).Focused
            If angleFocused Then
                _selectedRow = idx
                found = True
            ElseIf staFocused Then
                _selectedRow = idx
                found = True
            ElseIf distFocused Then
                _selectedRow = idx
                found = True
            End If
            row = row + 1
            idx = idx + 1
        Loop Until found Or row > 4
        ' The soft keyboard is turned on only when the focus is on the pin box of a page's first
        ' line, meaning an index that is a multiple of 4.
        If _selectedRow Mod 4 = 0 And staFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

#Region "Insert Data"

    ''' <summary>
    ''' Opens a blank at _selectedRow by moving the nearest row with an empty chainage upward, one
    ''' step at a time. Each time the offset row is empty, the row above moves into it and the
    ''' offset restarts at 0. With rows 0 to 4 filled, row 5 empty and row 2 selected, rows 4, 3 and
    ''' 2 move down and row 2 is left blank.
    ''' </summary>
    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        If _selectedRow <> -1 Then
            RoundingModule.SharedLoopI = 0
            Do
                RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
                If _selectedRow + RoundingModule.SharedLoopI > 59 Then Exit Do ' no empty row below: nothing moves
                If chainageBoxes(_selectedRow + RoundingModule.SharedLoopI).Text = "" Then
                    walkPinBoxes(_selectedRow + RoundingModule.SharedLoopI).Text = walkPinBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    chainageBoxes(_selectedRow + RoundingModule.SharedLoopI).Text = chainageBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    segmentBoxes(_selectedRow + RoundingModule.SharedLoopI).Text = segmentBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    walkPinBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    chainageBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    segmentBoxes(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    RoundingModule.SharedLoopI = 0
                End If
            Loop While chainageBoxes(_selectedRow).Text <> ""
        End If
        ' Resetting means a second press does nothing until a row is focused again.
        _selectedRow = -1
    End Sub

    ''' <summary>
    ''' Clears the selected row, then moves each following row up by one until an empty-chainage row
    ''' has been moved or row 59 is reached, which takes blanks. With rows 0 to 3 filled and row 1
    ''' selected, rows 2 and 3 move up and the empty row 4 is copied into row 3.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim i As Integer
        If _selectedRow <> -1 Then
            walkPinBoxes(_selectedRow).Text = ""
            chainageBoxes(_selectedRow).Text = ""
            segmentBoxes(_selectedRow).Text = ""
            i = 0
            Do
                i = i + 1
                walkPinBoxes(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, walkPinBoxes(_selectedRow + i).Text, "")
                chainageBoxes(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, chainageBoxes(_selectedRow + i).Text, "")
                segmentBoxes(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, segmentBoxes(_selectedRow + i).Text, "")
            Loop While _selectedRow + i < 60 AndAlso chainageBoxes(_selectedRow + i).Text <> ""
        End If
        _selectedRow = -1
    End Sub

#End Region

#Region "เลื่อน สกอลล์บาร์"

    ''' <summary>
    ''' Hides pages 0 to 14, then shows page Value along with its four rows' boxes, which are hidden
    ''' when created; value 3, for example, shows rows 12 to 15.
    ''' </summary>
    Private Sub Scroller(ByVal sender As System.Object, ByVal e As EventArgs) Handles PinScrollBar.ValueChanged
        Dim i As Integer
        For i = 0 To 14
            walkPagePanels(i).Visible = False
        Next
        For i = PinScrollBar.Value * 4 To PinScrollBar.Value * 4 + 3
            walkPagePanels(PinScrollBar.Value).Visible = True
            walkPinBoxes(i).Visible = True
            chainageBoxes(i).Visible = True
            segmentBoxes(i).Visible = True
        Next
        PinScrollBar.Focus()
    End Sub
#End Region

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        My.Forms.Calculator.Visible = True
    End Sub

    ''' <summary>
    ''' Called by the timer; BuildOtherWalkPages disposes Timer1 before doing anything else.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        BuildOtherWalkPages()
    End Sub

    ''' <summary>
    ''' When the soft keyboard appears while a row box on a visible page or either end box has
    ''' focus, the form is maximized; it returns to Normal when the keyboard is hidden. Pages are
    ''' scanned only after the scrollbar is enabled, which is when all pages exist.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim j, i As Short
        If InputPanel1.Enabled Then
            If PinScrollBar.Enabled Then
                For i = 0 To 14
                    If walkPagePanels(i).Visible Then
                        For j = 0 To 3
                            If walkPinBoxes(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If chainageBoxes(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If segmentBoxes(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
            If EndChainageTextBox.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If FinalSegmentTextBox.Focused Then
                WindowState = FormWindowState.Maximized
            End If
        Else
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the chainage box of _selectedRow, which this box's GotFocus has already set
    ''' through SelectFocusedRow.
    ''' </summary>
    Public Sub OnWalkPinKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            chainageBoxes(_selectedRow).Focus()
        End If
    End Sub

    ''' <summary>
    ''' On Enter, a non-numeric entry is cleared and refocused; otherwise focus moves to the next
    ''' row's pin box. From the last line of a page the scrollbar advances first: row 7 gives page
    ''' 1, so the value becomes 2 and row 8 is focused. Row 59 has no next row.
    ''' </summary>
    Public Sub OnChainageKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            ElseIf _selectedRow <> 59 Then
                If (_selectedRow + 1) Mod 4 = 0 Then
                    page = CShort((_selectedRow + 1) / 4 - 1)
                    PinScrollBar.Value = page + 1
                    walkPinBoxes(_selectedRow + 1).Focus()
                Else
                    walkPinBoxes(_selectedRow + 1).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Enter handling as the chainage box. Because segment boxes do not update _selectedRow on
    ''' focus, the row used is the last one focused through a pin or chainage box.
    ''' </summary>
    Public Sub OnSegmentKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        'create a variable to refer to the text box
        Dim txt As System.Windows.Forms.TextBox

        'this assumes that the sender object is the textbox that the user types in
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            ElseIf _selectedRow <> 59 Then
                If (_selectedRow + 1) Mod 4 = 0 Then
                    page = CShort((_selectedRow + 1) / 4 - 1)
                    PinScrollBar.Value = page + 1
                    walkPinBoxes(_selectedRow + 1).Focus()
                Else
                    walkPinBoxes(_selectedRow + 1).Focus()
                End If
            End If
        End If
    End Sub

    Private Sub FinalSegmentTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinalSegmentTextBox.GotFocus
        ' Enabling the keyboard raises InputPanel1_EnabledChanged, which maximizes the form
        ' because this box is focused.
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' On a numeric Enter, finds the last row with a pin name and sets the end chainage to that
    ''' row's chainage plus this value, then runs the tolerance check. For example, last chainage 40
    ''' plus 12 gives 52.
    ''' </summary>
    Private Sub FinalSegmentTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FinalSegmentTextBox.KeyPress
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            Else
                i = 1
                Do While i < 60 AndAlso walkPinBoxes(i).Text <> ""
                    i = i + 1
                Loop
                EndChainageTextBox.Text = Format(Val(FinalSegmentTextBox.Text) + Val(chainageBoxes(i - 1).Text), SurveyCalculator.DisplayText)
                ShowResultMessage()
            End If
        End If
    End Sub

    Private Sub EndChainageTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndChainageTextBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' The inverse of FinalSegmentTextBox_KeyPress: the remaining segment becomes the end chainage
    ''' minus the last row's chainage, followed by the same tolerance check.
    ''' </summary>
    Private Sub EndChainageTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EndChainageTextBox.KeyPress
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            Else
                i = 1
                Do While i < 60 AndAlso walkPinBoxes(i).Text <> ""
                    i = i + 1
                Loop
                FinalSegmentTextBox.Text = Format(Val(EndChainageTextBox.Text) - Val(chainageBoxes(i - 1).Text), SurveyCalculator.DisplayText)
                ShowResultMessage()
            End If
        End If
    End Sub

#Region "Result and comparing"

    ''' <summary>
    ''' Compares the end chainage with the online distance. A non-empty UnitMode divides both by 40
    ''' first. Tolerance = 0.0013 √m + 0.0003 m + 0.00125; for m = 100 that is 0.013 + 0.03 +
    ''' 0.00125 = 0.04425.
    ''' </summary>
    Public Sub ShowResultMessage()
        Dim tolerance As Double
        Dim expected As Double
        Dim measured As Double
        If SurveyCalculator.UnitMode <> "" Then
            measured = CDbl(EndChainageTextBox.Text) / 40
            expected = SurveyCalculator.OnlineDistance / 40
        Else
            measured = CDbl(EndChainageTextBox.Text)
            expected = SurveyCalculator.OnlineDistance
        End If
        tolerance = 0.0013 * Math.Sqrt(measured) + 0.0003 * measured + 0.00125
        If Math.Abs(measured - expected) <= tolerance Then
            MessageBox.Show("ความคลาดเคลื่อนอยู่ในเกณฑ์", "ผ่านเกณฑ์", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
        Else
            ' With an empty UnitMode the tolerance and limits are shown unscaled; otherwise they
            ' are multiplied by 40 back to the entered scale.
            If SurveyCalculator.UnitMode = "" Then
                MessageBox.Show("ความคลาดเคลื่อนเกินเกณฑ์" & vbCrLf & "ค่าแตกต่างที่ยอมรับได้ " & vbCrLf & _
                    Format(tolerance, "0.000000") & " เส้น" & vbCrLf & vbCrLf & "ระยะที่คำนวณได้" & vbCrLf & _
                    Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText) & "เส้น" & vbCrLf & vbCrLf & "ระยะที่วัดได้ต้องมีค่า " & vbCrLf & "ระหว่าง " & _
                    Format(expected - tolerance, SurveyCalculator.DisplayText) & " เส้น" & vbCrLf & "    ถึง " & _
                    Format(expected + tolerance, SurveyCalculator.DisplayText) & " เส้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("ความคลาดเคลื่อนเกินเกณฑ์" & vbCrLf & "ค่าแตกต่างที่ยอมรับได้ " & vbCrLf & _
                    Format(tolerance * 40, "0.000000") & " เมตร" & vbCrLf & vbCrLf & "ระยะที่คำนวณได้" & vbCrLf & _
                    Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText) & "เมตร" & vbCrLf & vbCrLf & "ระยะที่วัดได้ต้องมีค่า " & vbCrLf & "ระหว่าง " & _
                    Format(40 * (expected - tolerance), SurveyCalculator.DisplayText) & " เมตร" & vbCrLf & "    ถึง " & _
                    Format(40 * (expected + tolerance), SurveyCalculator.DisplayText) & " เมตร", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
            ' After a failed check, focus returns to the end chainage so it can be re-entered.
            EndChainageTextBox.Focus()
        End If
    End Sub

#End Region

End Class
