Partial Public Class ค่าพิกัดฉาก

    ''' <summary>
    ''' One panel per page of six rows; the build methods fill indices 0 to 9 and place every panel
    ''' at the same spot, so only the panel for the scroll bar's current value is shown.
    ''' </summary>
    Private RowPanels(10) As Panel
    ''' <summary>
    ''' Grid cells are indexed by 0-based row across all pages: row r lives on panel r \ 6 at
    ''' position r Mod 6, so row 14 is the third row of panel 2. The build methods create indices 0
    ''' to 59, and Station, North and East boxes with the same index form one point.
    ''' </summary>
    Private StationBoxes(60) As TextBox
    Private NorthBoxes(60) As TextBox
    Private EastBoxes(60) As TextBox
    ''' <summary>
    ''' Row number labels show the index plus one, so the user sees rows 1 to 60.
    ''' </summary>
    Private RowNumberLabels(60) As Label
    ''' <summary>
    ''' SelectedRow is the 0-based row of the cell that last took focus, set by FindFocusedRow.
    ''' Insert and Delete reset it to -1, so a second press does nothing until a cell is focused
    ''' again. ConfirmButton_Click sets the other three to the 1-based position of the first blank
    ''' Station, North and East box, or 61 when all 60 are filled.
    ''' </summary>
    Public SelectedRow, FirstBlankRow, FilledRowCount, LastFilledRow As Integer
    ''' <summary>
    ''' Set to 0 at the start of ConfirmButton_Click and to 1 when a header, row or duplicate-name
    ''' check fails. The header flag gates all row work, the row flag gates the copy and duplicate
    ''' checks, and the duplicate flag gates storing.
    ''' </summary>
    Dim DuplicateNameFlag, HeaderErrorFlag, RowErrorFlag As Object

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Reloads the grid only when EntryMode is 1, which CloseButton_Click sets, then sets it back
    ''' to 0 so later activations leave the user's edits alone. It clears and writes all 60 rows, so
    ''' every box must already exist from BuildOtherCoordinatePages.
    ''' </summary>
    Private Sub ค่าพิกัดฉาก_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        InsertButton.Focus()
        Dim topicName As String
        If SurveyCalculator.EntryMode = 1 Then
            topicName = SurveyCalculator.SelectedTopic
            ' The plain traverse topic hides the K and mean height inputs; the full coordinate
            ' topic shows them and restores the last text stored by ConfirmButton_Click.
            If topicName = "เดินรอบ" Then
                KValueBox.Visible = False
                AverageHeightBox.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf topicName = "เดินรอบ(พิกัดฉากสมบูรณ์)" Then
                KValueBox.Visible = True
                AverageHeightBox.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                If RoundingModule.KFactorText <> "" Then
                    KValueBox.Text = RoundingModule.KFactorText
                End If
                If RoundingModule.MeanHeightText <> "" Then
                    AverageHeightBox.Text = RoundingModule.MeanHeightText
                End If
            End If
            If SurveyCalculator.KnownPointCount > 0 Then
                ' Every row is cleared first so rows beyond the stored count do not keep old text.
                For RoundingModule.SharedLoopI = 1 To 60
                    StationBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    NorthBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    EastBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                Next
                For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                    ' Column 50 of the marker arrays holds this form's points with a 1-based
                    ' index, as written by ConfirmButton_Click. A point whose stored north equals
                    ' -9999.99999 is skipped and its row stays blank.
                    If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) <> -9999.99999 Then
                        StationBoxes(RoundingModule.SharedLoopI - 1).Text = RoundingModule.MarkerNames(RoundingModule.SharedLoopI, 50)
                    End If
                    If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) <> -9999.99999 Then
                        NorthBoxes(RoundingModule.SharedLoopI - 1).Text = CStr(RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50))
                    End If
                    If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) <> -9999.99999 Then
                        EastBoxes(RoundingModule.SharedLoopI - 1).Text = CStr(RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50))
                    End If
                Next
            Else
                ' With no stored points the grid, MarkerGroupBox and the format hint in Label1 are
                ' reset.
                For RoundingModule.SharedLoopI = 1 To 60
                    StationBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    NorthBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    EastBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                Next
                MarkerGroupBox.Text = ""
                Label1.Font = SurveyCalculator.TahomaRegularSmall
                Label1.Text = "รูปแบบ     ชื่อหมุด,N,E"
            End If
            SurveyCalculator.EntryMode = 0
        End If
    End Sub

    ''' <summary>
    ''' Runs only in home screen mode; otherwise the form hides before any row is built. It builds
    ''' page 0 at once and leaves pages 1 to 9 to BuildOtherCoordinatePages, which Timer1_Tick calls
    ''' later.
    ''' </summary>
    Private Sub ค่าพิกัดฉาก_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Int16
        If SurveyCalculator.ScreenMode <> SurveyCalculator.HomeMode Then
            Me.Visible = False
            Exit Sub
        End If
        Dim topic As String
        topic = SurveyCalculator.SelectedTopic
        If topic = "เดินรอบ" Then
            KValueBox.Visible = False
            AverageHeightBox.Visible = False
            Label5.Visible = False
            Label6.Visible = False
        ElseIf topic = "เดินรอบ(พิกัดฉากสมบูรณ์)" Then
            KValueBox.Visible = True
            AverageHeightBox.Visible = True
            Label5.Visible = True
            Label6.Visible = True
            If RoundingModule.KFactorText <> "" Then
                KValueBox.Text = RoundingModule.KFactorText
            End If
            If RoundingModule.MeanHeightText <> "" Then
                AverageHeightBox.Text = RoundingModule.MeanHeightText
            End If
        End If
        BuildFirstCoordinatePage()
        ' BuildFirstCoordinatePage leaves the first panel and its six rows hidden, so they are
        ' shown here.
        RowPanels(0).Visible = True
        For i = 0 To 5
            StationBoxes(i).Visible = True
            NorthBoxes(i).Visible = True
            EastBoxes(i).Visible = True
        Next
        ' The hint gives the line layout that ReadFileButton_Click parses: marker name, N and E
        ' separated by commas.
        Label1.Text = "รูปแบบ     ชื่อหมุด,N,E"
        InsertButton.Focus()
    End Sub

    ''' <summary>
    ''' Creates panel 0 and rows 0 to 5, wires each box's focus and Enter-key handlers, then fills
    ''' those rows with up to the first six stored points. BuildOtherCoordinatePages repeats the
    ''' same layout for panels 1 to 9, so a change to positions, sizes, handlers or tab order must
    ''' be made in both.
    ''' </summary>
    Public Sub BuildFirstCoordinatePage()
        Dim panelIndex, rowIndex, boxIndex, i As Int16
        PinScrollBar.Visible = True
        panelIndex = 0
        RowPanels(panelIndex) = New Panel
        Me.Controls.Add(RowPanels(panelIndex))
        RowPanels(panelIndex).BackColor = Color.FromArgb(192, 255, 255)
        ' Every panel shares this location, so pages overlap and visibility alone decides which
        ' one the user sees.
        RowPanels(panelIndex).Location = New Point(6, 30)
        RowPanels(panelIndex).Name = "Panel(" & CStr(panelIndex) & ")"
        RowPanels(panelIndex).Size = New System.Drawing.Size(215, 191)
        RowPanels(panelIndex).Visible = False
        ' Dpi scaling with a 96 dpi base makes the pixel positions below scale with the screen's
        ' resolution.
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        For rowIndex = 0 To 5
            boxIndex = panelIndex * 6 + rowIndex
            RowNumberLabels(boxIndex) = New Label
            StationBoxes(boxIndex) = New TextBox
            NorthBoxes(boxIndex) = New TextBox
            EastBoxes(boxIndex) = New TextBox
            RowPanels(panelIndex).Controls.Add(RowNumberLabels(boxIndex))
            RowPanels(panelIndex).Controls.Add(StationBoxes(boxIndex))
            RowPanels(panelIndex).Controls.Add(NorthBoxes(boxIndex))
            RowPanels(panelIndex).Controls.Add(EastBoxes(boxIndex))
            ' All boxes share one focus handler, which works out the row from whichever box is
            ' focused. The Enter handlers then move along the row and on to the next row.
            AddHandler StationBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
            AddHandler NorthBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
            AddHandler EastBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
            AddHandler StationBoxes(boxIndex).KeyPress, AddressOf OnStationNameKeyPress
            AddHandler NorthBoxes(boxIndex).KeyPress, AddressOf OnNorthKeyPress
            AddHandler EastBoxes(boxIndex).KeyPress, AddressOf OnEastKeyPress
            RowNumberLabels(boxIndex).BackColor = SystemColors.Control
            RowNumberLabels(boxIndex).ForeColor = SystemColors.WindowText
            ' Rows stack 24 pixels apart from y=32, so the sixth row sits at y=152 inside the 191
            ' pixel panel.
            RowNumberLabels(boxIndex).Location = New Point(0, 32 + rowIndex * 24)
            RowNumberLabels(boxIndex).Name = "lblno" & CStr(boxIndex)
            RowNumberLabels(boxIndex).Size = New System.Drawing.Size(23, 21)
            RowNumberLabels(boxIndex).Text = CStr(boxIndex + 1)
            RowNumberLabels(boxIndex).TextAlign = ContentAlignment.TopCenter
            StationBoxes(boxIndex).AcceptsReturn = True
            StationBoxes(boxIndex).Location = New Point(24, 32 + rowIndex * 24)
            StationBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
            ' A MaxLength of 0 removes the length limit for names, while the North and East boxes
            ' cap at 12 characters.
            StationBoxes(boxIndex).MaxLength = 0
            StationBoxes(boxIndex).Name = "txtsta" & CStr(boxIndex)
            StationBoxes(boxIndex).Size = New System.Drawing.Size(55, 21)
            ' Tab order runs Station, North, East within a row. Station gets 3*boxIndex+8, North
            ' one more and East two more, so row 0 is 8, 9, 10 and row 1 is 11, 12, 13.
            StationBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1)
            StationBoxes(boxIndex).Visible = False
            ' The East column is set up before the North column, but its x of 147 places it
            ' rightmost, after North at 78.
            EastBoxes(boxIndex).AcceptsReturn = True
            EastBoxes(boxIndex).Location = New Point(147, 32 + rowIndex * 24)
            EastBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
            EastBoxes(boxIndex).MaxLength = 12
            EastBoxes(boxIndex).Name = "txtdist" & CStr(boxIndex)
            EastBoxes(boxIndex).Size = New System.Drawing.Size(67, 21)
            EastBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 2
            EastBoxes(boxIndex).Visible = False
            NorthBoxes(boxIndex).AcceptsReturn = True
            NorthBoxes(boxIndex).Location = New Point(78, 32 + rowIndex * 24)
            NorthBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
            NorthBoxes(boxIndex).MaxLength = 12
            NorthBoxes(boxIndex).Name = "txtangle" & CStr(boxIndex)
            NorthBoxes(boxIndex).Size = New System.Drawing.Size(70, 21)
            NorthBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 1
            NorthBoxes(boxIndex).Visible = False
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' Only the first six stored points fit on page 0. With nine points, rows 0 to 5 are filled
        ' here and rows 6 to 8 in BuildOtherCoordinatePages. Unlike Activated, no -9999.99999
        ' check is made here.
        If SurveyCalculator.KnownPointCount > 0 Then
            If SurveyCalculator.KnownPointCount > 6 Then
                For i = 1 To 6
                    StationBoxes(i - 1).Text = RoundingModule.MarkerNames(i, 50)
                    NorthBoxes(i - 1).Text = CStr(RoundingModule.MarkerNorth(i, 50))
                    EastBoxes(i - 1).Text = CStr(RoundingModule.MarkerEast(i, 50))
                Next
            Else
                For i = 1 To SurveyCalculator.KnownPointCount
                    StationBoxes(i - 1).Text = RoundingModule.MarkerNames(i, 50)
                    NorthBoxes(i - 1).Text = CStr(RoundingModule.MarkerNorth(i, 50))
                    EastBoxes(i - 1).Text = CStr(RoundingModule.MarkerEast(i, 50))
                Next
            End If
        End If
        ' Newly added controls go to the bottom of the z-order, so the panel and the column header
        ' labels are raised above the form's other controls.
        RowPanels(0).BringToFront()
        PinLabel.BringToFront()
        EastLabel.BringToFront()
        NorthLabel.BringToFront()
    End Sub

    ''' <summary>
    ''' Builds panels 1 to 9 (rows 6 to 59) with the same layout as page 0, stepping the progress
    ''' bar as it goes. It then fills rows from the seventh stored point onward and enables the
    ''' scroll bar. It raises RowPanels(0) at the end, so BuildFirstCoordinatePage must have run
    ''' first.
    ''' </summary>
    Public Sub BuildOtherCoordinatePages()
        Dim panelIndex, rowIndex, boxIndex, i As Int16
        ' Disposing the timer stops further ticks, so this build runs once.
        Timer1.Dispose()
        PinScrollBar.Visible = True
        RowBuildProgressBar.Value = 10
        For panelIndex = 1 To 9
            ' The progress bar advances on every even panel and reaches 100 only after the rows
            ' are filled, just before it is hidden.
            Select Case panelIndex
                Case 2
                    RowBuildProgressBar.Value = 20
                Case 4
                    RowBuildProgressBar.Value = 40
                Case 6
                    RowBuildProgressBar.Value = 60
                Case 8
                    RowBuildProgressBar.Value = 80
            End Select
            RowPanels(panelIndex) = New Panel
            Me.Controls.Add(RowPanels(panelIndex))
            RowPanels(panelIndex).BackColor = Color.FromArgb(192, 255, 255)
            RowPanels(panelIndex).Location = New Point(6, 30)
            RowPanels(panelIndex).Name = "Panel(" & CStr(panelIndex) & ")"
            RowPanels(panelIndex).Size = New System.Drawing.Size(215, 191)
            RowPanels(panelIndex).Visible = False
            Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            For rowIndex = 0 To 5
                boxIndex = panelIndex * 6 + rowIndex
                RowNumberLabels(boxIndex) = New Label
                StationBoxes(boxIndex) = New TextBox
                NorthBoxes(boxIndex) = New TextBox
                EastBoxes(boxIndex) = New TextBox
                RowPanels(panelIndex).Controls.Add(RowNumberLabels(boxIndex))
                RowPanels(panelIndex).Controls.Add(StationBoxes(boxIndex))
                RowPanels(panelIndex).Controls.Add(NorthBoxes(boxIndex))
                RowPanels(panelIndex).Controls.Add(EastBoxes(boxIndex))
                AddHandler StationBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
                AddHandler NorthBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
                AddHandler EastBoxes(boxIndex).GotFocus, AddressOf OnCellGotFocus
                AddHandler StationBoxes(boxIndex).KeyPress, AddressOf OnStationNameKeyPress
                AddHandler NorthBoxes(boxIndex).KeyPress, AddressOf OnNorthKeyPress
                AddHandler EastBoxes(boxIndex).KeyPress, AddressOf OnEastKeyPress
                RowNumberLabels(boxIndex).BackColor = SystemColors.Control
                RowNumberLabels(boxIndex).ForeColor = SystemColors.WindowText
                RowNumberLabels(boxIndex).Location = New Point(0, 32 + rowIndex * 24)
                RowNumberLabels(boxIndex).Name = "lblno" & CStr(boxIndex)
                RowNumberLabels(boxIndex).Size = New System.Drawing.Size(23, 21)
                RowNumberLabels(boxIndex).Text = CStr(boxIndex + 1)
                RowNumberLabels(boxIndex).TextAlign = ContentAlignment.TopCenter
                StationBoxes(boxIndex).AcceptsReturn = True
                StationBoxes(boxIndex).Location = New Point(24, 32 + rowIndex * 24)
                StationBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
                StationBoxes(boxIndex).MaxLength = 0
                StationBoxes(boxIndex).Name = "txtsta" & CStr(boxIndex)
                StationBoxes(boxIndex).Size = New System.Drawing.Size(55, 21)
                StationBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1)
                StationBoxes(boxIndex).Visible = False
                EastBoxes(boxIndex).AcceptsReturn = True
                EastBoxes(boxIndex).Location = New Point(147, 32 + rowIndex * 24)
                EastBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
                EastBoxes(boxIndex).MaxLength = 12
                EastBoxes(boxIndex).Name = "txtdist" & CStr(boxIndex)
                EastBoxes(boxIndex).Size = New System.Drawing.Size(67, 21)
                EastBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 2
                EastBoxes(boxIndex).Visible = False
                NorthBoxes(boxIndex).AcceptsReturn = True
                NorthBoxes(boxIndex).Location = New Point(78, 32 + rowIndex * 24)
                NorthBoxes(boxIndex).Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular)
                NorthBoxes(boxIndex).MaxLength = 12
                NorthBoxes(boxIndex).Name = "txtangle" & CStr(boxIndex)
                NorthBoxes(boxIndex).Size = New System.Drawing.Size(70, 21)
                NorthBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 1
                NorthBoxes(boxIndex).Visible = False
            Next
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        If SurveyCalculator.KnownPointCount > 6 Then
            For i = 7 To SurveyCalculator.KnownPointCount
                StationBoxes(i - 1).Text = RoundingModule.MarkerNames(i, 50)
                NorthBoxes(i - 1).Text = CStr(RoundingModule.MarkerNorth(i, 50))
                EastBoxes(i - 1).Text = CStr(RoundingModule.MarkerEast(i, 50))
            Next
        End If
        RowBuildProgressBar.Value = 90
        ' The scroll bar is enabled only once all ten panels exist, since
        ' PinScrollBar_ValueChanged touches every panel.
        PinScrollBar.Enabled = True
        RowBuildProgressBar.Value = 100
        RowBuildProgressBar.Visible = False
        RowPanels(0).BringToFront()
        PinLabel.BringToFront()
        EastLabel.BringToFront()
        NorthLabel.BringToFront()
    End Sub

    ''' <summary>
    ''' Validates the grid and, when it passes, stores the points for the rest of the program. The
    ''' steps run in order: count rows, check K and mean height, check each row, copy to the Point
    ''' arrays, check names for duplicates, then compute the scale factor and write column 50 of the
    ''' marker arrays. Each failure message moves the scroll bar to the failing row's page and
    ''' focuses its box.
    ''' </summary>
    Private Sub ConfirmButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        For RoundingModule.SharedLoopI = 1 To 5
            Beep()
        Next
        ' Each of the three scans stops at the first blank box in its own column; when all 60
        ' boxes of a column are filled the scan stops at 61.
        FirstBlankRow = 0
        FilledRowCount = 0
        LastFilledRow = 0
        Do
            FirstBlankRow = FirstBlankRow + 1
            If FirstBlankRow = 61 And StationBoxes(59).Text <> "" Then
                Exit Do
            End If
        Loop Until StationBoxes(FirstBlankRow - 1).Text = ""
        Do
            FilledRowCount = FilledRowCount + 1
            If FilledRowCount = 61 And NorthBoxes(59).Text <> "" Then
                Exit Do
            End If
        Loop Until NorthBoxes(FilledRowCount - 1).Text = ""
        Do
            LastFilledRow = LastFilledRow + 1
            If LastFilledRow = 61 And EastBoxes(59).Text <> "" Then
                Exit Do
            End If
        Loop Until EastBoxes(LastFilledRow - 1).Text = "" Or LastFilledRow > 60
        ' The point count is the largest of the three positions minus one, so a row filled in any
        ' column counts. With names blank at row 4, North at row 5 and East at row 3, the
        ' positions are 4, 5 and 3 and the count is 4. The row checks below then report the blank
        ' cells.
        If FirstBlankRow < FilledRowCount Then
            If FilledRowCount < LastFilledRow Then
                SurveyCalculator.KnownPointCount = LastFilledRow - 1
            Else
                SurveyCalculator.KnownPointCount = FilledRowCount - 1
            End If
        ElseIf FirstBlankRow < LastFilledRow Then
            SurveyCalculator.KnownPointCount = LastFilledRow - 1
        Else
            SurveyCalculator.KnownPointCount = FirstBlankRow - 1
        End If
        If SurveyCalculator.KnownPointCount < 1 Then
            MessageBox.Show("กรุณาป้อนหมุดตั้งแต่ 1 หมุดขึ้นไป", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        DuplicateNameFlag = 0
        RowErrorFlag = 0
        HeaderErrorFlag = 0
        ' The header text is saved before it is checked, so Activated can restore it even when it
        ' fails validation.
        RoundingModule.KFactorText = KValueBox.Text
        RoundingModule.MeanHeightText = AverageHeightBox.Text
        ' Each array gets KnownPointCount+1 elements, but only indices 0 to count-1 are filled
        ' below.
        ReDim SurveyCalculator.PointNames(SurveyCalculator.KnownPointCount)
        ReDim SurveyCalculator.PointNorths(SurveyCalculator.KnownPointCount)
        ReDim SurveyCalculator.PointEasts(SurveyCalculator.KnownPointCount)
        ' Both header boxes are checked, so up to two messages can appear and focus ends on the
        ' last box that failed.
        If SurveyCalculator.SelectedTopic = "เดินรอบ(พิกัดฉากสมบูรณ์)" Then
            If KValueBox.Text = "" Then
                HeaderErrorFlag = 1
                MessageBox.Show("กรุณาป้อนค่า K", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KValueBox.Focus()
            ElseIf Not IsNumeric(KValueBox.Text) Then
                HeaderErrorFlag = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KValueBox.Focus()
            End If
            If AverageHeightBox.Text = "" Then
                HeaderErrorFlag = 1
                MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                AverageHeightBox.Focus()
            ElseIf Not IsNumeric(AverageHeightBox.Text) Then
                HeaderErrorFlag = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                AverageHeightBox.Focus()
            End If
        End If
        If SurveyCalculator.ScreenMode <> SurveyCalculator.HomeMode Then
            Me.Visible = False
        End If
        ' A header error stops all further work: no row is checked, copied or stored.
        If HeaderErrorFlag <> 1 Then
            ' Every cell of every counted row is checked, and the loop does not stop at the first
            ' failure. Several messages can appear, and focus ends on the last failing cell.
            For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                If StationBoxes(RoundingModule.SharedLoopI - 1).Text = "" Then
                    RowErrorFlag = 1
                    MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    ' The page of a 1-based row is Fix((row-1)/6). Row 14 gives Fix(13/6) = 2, so
                    ' the scroll bar shows rows 12 to 17. InputPanel1 is then enabled if it was
                    ' off.
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 6))
                    StationBoxes(RoundingModule.SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
                If NorthBoxes(RoundingModule.SharedLoopI - 1).Text = "" Then
                    RowErrorFlag = 1
                    MessageBox.Show("กรุณาป้อนค่า N ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 6))
                    NorthBoxes(RoundingModule.SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                ElseIf Not IsNumeric(NorthBoxes(RoundingModule.SharedLoopI - 1).Text) Then
                    RowErrorFlag = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 6))
                    NorthBoxes(RoundingModule.SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
                If EastBoxes(RoundingModule.SharedLoopI - 1).Text = "" Then
                    RowErrorFlag = 1
                    MessageBox.Show("กรุณาป้อนค่า E ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 6))
                    EastBoxes(RoundingModule.SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                ElseIf Not IsNumeric(EastBoxes(RoundingModule.SharedLoopI - 1).Text) Then
                    RowErrorFlag = 1
                    MessageBox.Show("กรุณาค่าตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 6))
                    EastBoxes(RoundingModule.SharedLoopI - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
            Next
            If SurveyCalculator.ScreenMode <> SurveyCalculator.HomeMode Then
                Me.Visible = False
            End If
            ' CDbl below runs only after every North and East text has passed IsNumeric.
            If RowErrorFlag <> 1 Then
                For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                    SurveyCalculator.PointNames(RoundingModule.SharedLoopI - 1) = StationBoxes(RoundingModule.SharedLoopI - 1).Text
                    SurveyCalculator.PointNorths(RoundingModule.SharedLoopI - 1) = CDbl(NorthBoxes(RoundingModule.SharedLoopI - 1).Text)
                    SurveyCalculator.PointEasts(RoundingModule.SharedLoopI - 1) = CDbl(EastBoxes(RoundingModule.SharedLoopI - 1).Text)
                Next
                ' Each pair of rows is compared once: the name at index i-1 against index j, for j
                ' from i to count-1. With three points this compares 0-1, 0-2 and 1-2. On a match
                ' the scroll bar moves to Fix(j/6) and the later row of the pair gets focus.
                For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount - 1
                    For RoundingModule.SharedLoopJ = RoundingModule.SharedLoopI To SurveyCalculator.KnownPointCount - 1
                        If SurveyCalculator.PointNames(RoundingModule.SharedLoopI - 1) = SurveyCalculator.PointNames(RoundingModule.SharedLoopJ) Then
                            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาเปลี่ยนชื่อใหม่", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            PinScrollBar.Value = CInt(Fix(RoundingModule.SharedLoopJ / 6))
                            StationBoxes(RoundingModule.SharedLoopJ).Focus()
                            If Not InputPanel1.Enabled Then
                                InputPanel1.Enabled = True
                            End If
                            DuplicateNameFlag = 1
                        End If
                    Next
                Next
                ' Names are also compared against the marker names held for each setup from 1 to
                ' TieSetupCount, reading TiesPerSetup(setup) entries from row index 0. Any shared
                ' name is treated as a duplicate too.
                For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                    For RoundingModule.SharedLoopI = 1 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ)
                        For RoundingModule.SharedLoopK = 1 To SurveyCalculator.KnownPointCount
                            If RoundingModule.MarkerNames(RoundingModule.SharedLoopI - 1, RoundingModule.SharedLoopJ) = SurveyCalculator.PointNames(RoundingModule.SharedLoopK - 1) Then
                                MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                DuplicateNameFlag = 1
                                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopK - 1) / 6))
                                StationBoxes(RoundingModule.SharedLoopK - 1).Focus()
                                If Not InputPanel1.Enabled Then
                                    InputPanel1.Enabled = True
                                End If
                            End If
                        Next
                    Next
                Next
            End If
            If SurveyCalculator.ScreenMode <> SurveyCalculator.HomeMode Then
                Me.Visible = False
            End If
            ' Storing happens only when no duplicate was flagged in this call.
            If DuplicateNameFlag <> 1 Then
                If SurveyCalculator.SelectedTopic = "เดินรอบ(พิกัดฉากสมบูรณ์)" Then
                    RoundingModule.ScaleFactorK = CDbl(KValueBox.Text)
                    RoundingModule.MeanHeight = CDbl(AverageHeightBox.Text)
                    ' HeightFactor is 6358211.105 / (6358211.105 + MeanHeight). A mean height of
                    ' 100 gives about 0.9999843, and with K of 0.9996 the combined factor is about
                    ' 0.9995843. Other topics use a combined factor of 1.
                    RoundingModule.HeightFactor = 6358211.105 / (6358211.105 + RoundingModule.MeanHeight)
                    RoundingModule.CombinedScaleFactor = RoundingModule.HeightFactor * RoundingModule.ScaleFactorK
                Else
                    RoundingModule.CombinedScaleFactor = 1
                End If
                ' Column 50 is written with a 1-based index, the layout that Activated and
                ' BuildFirstCoordinatePage read back. Val is used here, while the Point arrays
                ' above use CDbl.
                For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                    RoundingModule.MarkerNames(RoundingModule.SharedLoopI, 50) = StationBoxes(RoundingModule.SharedLoopI - 1).Text
                    RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) = Val(NorthBoxes(RoundingModule.SharedLoopI - 1).Text)
                    RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) = Val(EastBoxes(RoundingModule.SharedLoopI - 1).Text)
                Next
                ' The check mark on the main form's KnownCoordinatesMenuItem is set once points
                ' are stored.
                My.Forms.MainForm.KnownCoordinatesMenuItem.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a blank row at SelectedRow by shifting the rows below it down by one. The search walks
    ''' down to the first row whose North box is empty, moves the row above into it and clears that
    ''' row, then restarts from SelectedRow+1 until SelectedRow itself is empty. A row counts as
    ''' empty by its North box alone, so Station and East text in it are overwritten.
    ''' </summary>
    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        If SelectedRow <> -1 Then
            RoundingModule.SharedLoopI = 0
            ' Trace with rows 2 to 4 filled, row 5 empty and SelectedRow 2: row 4 moves to 5, then
            ' 3 to 4, then 2 to 3, and the loop ends with row 2 blank.
            Do
                RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
                If SelectedRow + RoundingModule.SharedLoopI > 59 Then Exit Do ' no empty row below: nothing moves
                If NorthBoxes(SelectedRow + RoundingModule.SharedLoopI).Text = "" Then
                    StationBoxes(SelectedRow + RoundingModule.SharedLoopI).Text = StationBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text
                    NorthBoxes(SelectedRow + RoundingModule.SharedLoopI).Text = NorthBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text
                    EastBoxes(SelectedRow + RoundingModule.SharedLoopI).Text = EastBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text
                    StationBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    NorthBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    EastBoxes(SelectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    RoundingModule.SharedLoopI = 0
                End If
            Loop While NorthBoxes(SelectedRow).Text <> ""
        End If
        SelectedRow = -1
    End Sub

    ''' <summary>
    ''' Removes the selected row and pulls the rows below it up by one. Each pass copies row
    ''' SelectedRow+k into row SelectedRow+k-1, with blank text standing in past row 59. AndAlso
    ''' keeps index 60 from being read. With rows 2 to 4 filled and row 2 deleted, rows 3 and 4 move
    ''' up and row 4 takes row 5's blank text.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim k As Integer
        If SelectedRow <> -1 Then
            StationBoxes(SelectedRow).Text = ""
            NorthBoxes(SelectedRow).Text = ""
            EastBoxes(SelectedRow).Text = ""
            k = 0
            Do
                k = k + 1
                StationBoxes(SelectedRow + k - 1).Text = If(SelectedRow + k < 60, StationBoxes(SelectedRow + k).Text, "")
                NorthBoxes(SelectedRow + k - 1).Text = If(SelectedRow + k < 60, NorthBoxes(SelectedRow + k).Text, "")
                EastBoxes(SelectedRow + k - 1).Text = If(SelectedRow + k < 60, EastBoxes(SelectedRow + k).Text, "")
            Loop While SelectedRow + k < 60 AndAlso NorthBoxes(SelectedRow + k).Text <> ""
        End If
        SelectedRow = -1
    End Sub

    ''' <summary>
    ''' Sets SelectedRow to the 0-based row on the given panel whose Station, North or East box has
    ''' focus, checking from the panel's first row 6*panelIndex. When a blank Station box has focus,
    ''' it is filled with MarkerGroupBox's text as a starting name.
    ''' </summary>
    Private Sub FindFocusedRow(ByVal panelIndex As Integer)
        Dim northFocused, stationFocused As Boolean
        Dim found As Boolean = False
        Dim eastFocused As Boolean
        Dim count As Integer
        Dim boxIndex As Integer
        count = 0
        boxIndex = 6 * panelIndex
        Do
            northFocused = NorthBoxes(boxIndex).Focused
            stationFocused = StationBoxes(boxIndex).Focused
            eastFocused = EastBoxes(boxIndex).Focused
            If northFocused Then
                SelectedRow = boxIndex
                found = True
            ElseIf stationFocused Then
                SelectedRow = boxIndex
                If StationBoxes(boxIndex).Text = "" Then
                    StationBoxes(boxIndex).Text = MarkerGroupBox.Text
                End If
                found = True
            ElseIf eastFocused Then
                SelectedRow = boxIndex
                found = True
            End If
            count = count + 1
            boxIndex = boxIndex + 1
        Loop Until found Or count > 6
        ' Enables InputPanel1 when the focused box is a Station box on the first row of a page.
        If SelectedRow Mod 6 = 0 And stationFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disabling InputPanel1 returns the window to normal size. Enabling it maximizes the window
    ''' only when the scroll bar is enabled and a grid box on a visible panel has focus.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim panelIndex, rowIndex As Int16
        If Not InputPanel1.Enabled Then
            Me.WindowState = FormWindowState.Normal
        ElseIf PinScrollBar.Enabled Then
            For panelIndex = 0 To 9
                If RowPanels(panelIndex).Visible Then
                    For rowIndex = 0 To 5
                        If StationBoxes(6 * panelIndex + rowIndex).Focused Then
                            Me.WindowState = FormWindowState.Maximized
                            Exit Sub
                        End If
                        If NorthBoxes(6 * panelIndex + rowIndex).Focused Then
                            Me.WindowState = FormWindowState.Maximized
                            Exit Sub
                        End If
                        If EastBoxes(6 * panelIndex + rowIndex).Focused Then
                            Me.WindowState = FormWindowState.Maximized
                            Exit Sub
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shared focus handler for every grid box. Only the current page's panel is visible, so it
    ''' finds the first visible panel and lets FindFocusedRow work out the selected row on it.
    ''' </summary>
    Public Sub OnCellGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim found As Boolean
        Dim panelIndex As Integer
        Dim box As TextBox = CType(sender, TextBox)
        box.Focus()
        found = False
        panelIndex = 0
        Do
            If RowPanels(panelIndex).Visible Then
                FindFocusedRow(panelIndex)
                found = True
            End If
            panelIndex = panelIndex + 1
        Loop Until found Or panelIndex > 15
    End Sub

    ''' <summary>
    ''' Shows one page: all ten panels are hidden, then the panel at the scroll bar's value and its
    ''' six rows are made visible, so value 3 shows rows 18 to 23. Every panel must exist for this
    ''' to work.
    ''' </summary>
    Private Sub PinScrollBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PinScrollBar.ValueChanged
        Dim i As Integer
        For i = 0 To 9
            RowPanels(i).Visible = False
        Next
        For i = PinScrollBar.Value * 6 To PinScrollBar.Value * 6 + 5
            RowPanels(PinScrollBar.Value).Visible = True
            StationBoxes(i).Visible = True
            NorthBoxes(i).Visible = True
            EastBoxes(i).Visible = True
        Next
        ' Focus returns to the scroll bar after the page switch.
        PinScrollBar.Focus()
    End Sub

    ''' <summary>
    ''' Shows the Calculator form without hiding this one.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        My.Forms.Calculator.Visible = True
    End Sub

    ''' <summary>
    ''' Loads up to 60 points from a text file, after clearing the grid. Each line holds a name,
    ''' north and east separated by commas. For the line A1,1000.5,2000.25 the first comma is at
    ''' position 3, giving name A1 and the rest 1000.5,2000.25; the comma in the rest is at 7,
    ''' giving north 1000.5 and east 2000.25. No numeric check is made here; ConfirmButton_Click
    ''' does that.
    ''' </summary>
    Private Sub ReadFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadFileButton.Click
        Dim fileLine, stationName, northText, rest, eastText As String
        Dim position As Long
        Dim coordFileDialog As System.Windows.Forms.OpenFileDialog
        Dim commaPosition As Long
        Dim ch As String
        Dim lineReader As System.IO.StreamReader
        Dim formatError As Int16 = 0
        Dim result As DialogResult
        coordFileDialog = New System.Windows.Forms.OpenFileDialog
        coordFileDialog.Filter = "txt files (*.txt)|*.txt"
        result = coordFileDialog.ShowDialog
        Select Case result
            ' Cancelling the dialog shows a message and leaves the grid unchanged.
            Case DialogResult.Cancel
                MessageBox.Show("ไม่มีไฟล์นี้ในระบบ", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Case DialogResult.OK
                ' The file is read with the system's default text encoding.
                lineReader = New System.IO.StreamReader(coordFileDialog.FileName, System.Text.Encoding.Default)
                For RoundingModule.SharedLoopI = 1 To 60
                    StationBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    NorthBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                    EastBoxes(RoundingModule.SharedLoopI - 1).Text = ""
                Next
                RoundingModule.SharedLoopJ = 0
                ' Reading stops at end of file or after 60 lines, since the grid has 60 rows;
                ' SharedLoopJ is the 0-based row to fill next.
                While lineReader.EndOfStream = False And RoundingModule.SharedLoopJ < 60
                    fileLine = lineReader.ReadLine
                    position = 1
                    ch = ""
                    northText = ""
                    eastText = ""
                    ' Scans 1-based character positions for the first comma. Reaching the end
                    ' without one sets formatError, and an empty line does this too.
                    Do While ch <> ","
                        ch = Mid(fileLine, CInt(position), 1)
                        If ch = "," Then
                            commaPosition = position
                        Else
                            position = position + 1
                            If position > Len(fileLine) Then
                                formatError = 1
                                Exit Do
                            End If
                        End If
                    Loop
                    ' On a format error the message names the file and reading stops. Rows already
                    ' read stay in the grid, and Label1 is not updated.
                    If formatError = 1 Then
                        MessageBox.Show("รูปแบบข้อมูลในไฟล์" & coordFileDialog.FileName & " ไม่ถูกต้อง", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        lineReader.Close()
                        Exit Sub
                    End If
                    ' Substring is 0-based while commaPosition is 1-based, so a length of
                    ' commaPosition-1 takes exactly the text before the comma.
                    stationName = fileLine.Substring(0, CInt(commaPosition - 1))
                    rest = Mid(fileLine, CInt(commaPosition + 1), CInt(Len(fileLine) - commaPosition))
                    position = 1
                    ch = ""
                    Do While ch <> ","
                        ch = Mid(rest, CInt(position), 1)
                        If ch = "," Then
                            commaPosition = position
                        Else
                            position = position + 1
                            If position > Len(rest) Then
                                formatError = 1
                                Exit Do
                            End If
                        End If
                    Loop
                    If formatError = 1 Then
                        MessageBox.Show("รูปแบบข้อมูลในไฟล์" & coordFileDialog.FileName & " ไม่ถูกต้อง", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        lineReader.Close()
                        Exit Sub
                    End If
                    ' At this point northText and eastText still hold the empty strings set at the
                    ' start of the line. Reading therefore ends at the first line with nothing
                    ' before its first comma, such as ,1,2.
                    If stationName = "" And northText = "" And eastText = "" Then
                        lineReader.Close()
                        Exit Sub
                    End If
                    ' Anything after the second comma, including further commas, becomes the east
                    ' text.
                    northText = rest.Substring(0, CInt(commaPosition - 1))
                    eastText = Mid(rest, CInt(commaPosition + 1), CInt(Len(rest) - commaPosition))
                    StationBoxes(RoundingModule.SharedLoopJ).Text = stationName
                    NorthBoxes(RoundingModule.SharedLoopJ).Text = northText
                    EastBoxes(RoundingModule.SharedLoopJ).Text = eastText
                    RoundingModule.SharedLoopJ = RoundingModule.SharedLoopJ + 1
                End While
                lineReader.Close()
                ' Label1 shows the loaded file's path in a smaller font, replacing the format
                ' hint.
                Label1.Font = SurveyCalculator.TahomaRegularTiny
                Label1.Text = coordFileDialog.FileName
                coordFileDialog.Dispose()
        End Select
    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub

    ''' <summary>
    ''' Timer1 defers building pages 1 to 9 until after the form has loaded with page 0.
    ''' BuildOtherCoordinatePages disposes the timer, so this fires once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        BuildOtherCoordinatePages()
    End Sub

    ''' <summary>
    ''' Enter in a Station box moves to the North box of SelectedRow, which the focus handler set
    ''' when this box took focus.
    ''' </summary>
    Public Sub OnStationNameKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cellBox As TextBox
        cellBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            NorthBoxes(SelectedRow).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in a North box moves to the same row's East box only when the text is numeric.
    ''' Otherwise a message shows, and the box is cleared and keeps focus.
    ''' </summary>
    Public Sub OnNorthKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cellBox As TextBox
        cellBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            If IsNumeric(cellBox.Text) Then
                EastBoxes(SelectedRow).Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                cellBox.Text = ""
                cellBox.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in a numeric East box moves to the next row's Station box, and does nothing on row 59,
    ''' the last row. Non-numeric text is cleared after a message.
    ''' </summary>
    Public Sub OnEastKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Int16
        Dim eastCell As TextBox
        eastCell = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            If IsNumeric(eastCell.Text) Then
                If SelectedRow <> 59 Then
                    If (SelectedRow + 1) Mod 6 <> 0 Then
                        StationBoxes(SelectedRow + 1).Focus()
                    Else
                        ' On a page's last row, page works out to the current page and the scroll
                        ' bar moves to the next one. For SelectedRow 11, (11+1)/6-1 is 1, so page
                        ' 2 with rows 12 to 17 is shown before row 12 takes focus.
                        page = CShort((SelectedRow + 1) / 6 - 1)
                        PinScrollBar.Value = page + 1
                        StationBoxes(SelectedRow + 1).Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                eastCell.Text = ""
                eastCell.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The K and mean height boxes enable InputPanel1 while they have focus and disable it when
    ''' they lose it.
    ''' </summary>
    Private Sub KValueBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KValueBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter moves from K to the mean height box when K is numeric; otherwise K is cleared and
    ''' keeps focus.
    ''' </summary>
    Private Sub KValueBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles KValueBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(KValueBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KValueBox.Text = ""
                KValueBox.Focus()
            Else
                AverageHeightBox.Focus()
            End If
        End If
    End Sub

    Private Sub KValueBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KValueBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub AverageHeightBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AverageHeightBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter on a numeric mean height moves to the first grid row's Station box.
    ''' </summary>
    Private Sub AverageHeightBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AverageHeightBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(AverageHeightBox.Text) Then
                StationBoxes(0).Focus()
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "แจ้งเตือน", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                AverageHeightBox.Text = ""
                AverageHeightBox.Focus()
            End If
        End If
    End Sub

    Private Sub AverageHeightBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AverageHeightBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets EntryMode to 1, so the next activation rewrites the grid from the stored points and
    ''' drops edits that were never confirmed. It then shows the main form, resets the process flags
    ''' and hides this form.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        SurveyCalculator.EntryMode = 1
        My.Forms.MainForm.Visible = True
        SurveyCalculator.ProcessStep = 0
        SurveyCalculator.ProcessDone = False
        SurveyCalculator.ResultShown = False
        InputPanel1.Enabled = False
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' MarkerGroupBox's text becomes the default name for a blank Station box, as set in
    ''' FindFocusedRow; focusing it enables InputPanel1 and leaving it disables it.
    ''' </summary>
    Private Sub MarkerGroupBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkerGroupBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub MarkerGroupBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkerGroupBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub MarkerGroupBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkerGroupBox.TextChanged

    End Sub

End Class
