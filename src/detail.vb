''' <summary>
''' Collects and computes tie shots for a series of instrument setups: each setup has a station, a
''' backsight, a back azimuth and station coordinates, plus up to 20 rows of point name, horizontal
''' angle and distance. The row boxes are created at run time in five-row panels: page 0 by
''' BuildFirstTiePage during Load, and pages 1 to 3 by BuildOtherTiePages on a Timer1 tick.
''' PointScrollBar chooses which page is visible. ComputeButton checks the screen, writes it into
''' shared arrays indexed by row and setup number, and derives each point's azimuth and coordinates.
''' Focus handlers keep _activeRow current for Enter-key movement, insert and delete.
''' </summary>
Public Class detail
    ''' <summary>
    ''' Five slots (0 to 4), but the shown code builds only panels 0 to 3, each holding five rows;
    ''' panel n shows rows 5*n to 5*n+4.
    ''' </summary>
    Private pagePanels(4) As Panel
    ''' <summary>
    ''' Re-sized to 22 slots by BuildFirstTiePage; indexes 0 to 19 are the 20 screen rows, and row k
    ''' sits on page k \ 5. angleText and distText follow the same layout.
    ''' </summary>
    Private pointText() As TextBox
    Private angleText() As TextBox
    Private distText() As TextBox
    ''' <summary>
    ''' Holds the row-number captions 1 to 20 in slots 0 to 19, created alongside the row boxes.
    ''' </summary>
    Private rowLabels(20) As Label
    ''' <summary>
    ''' Only element 0 is ever created; it is the station box of the setup header, and the other
    ''' header arrays below are used the same way.
    ''' </summary>
    Private stationCombo() As ComboBox
    Private backsightCombo() As ComboBox
    Private azimuthText() As TextBox
    Private eastText() As TextBox
    Private northText() As TextBox
    ''' <summary>
    ''' Zero-based index (0 to 19) of the row whose box last took focus, set by FindActiveRow.
    ''' Insert and delete set it back to -1, and the Enter-key handlers use it to pick the next box.
    ''' </summary>
    Public _activeRow As Integer
    ''' <summary>
    ''' One-based position of the first empty point box, filled in by ComputeButton; it is 21 when
    ''' all 20 rows are filled. The two fields below do the same for the angle and distance columns.
    ''' </summary>
    Public _blankPointRow As Integer
    Public _blankAngleRow As Integer
    Public _blankDistRow As Integer
    ''' <summary>
    ''' Set to 1 by ComputeButton's check across setups when a point name repeats between setups; it
    ''' blocks the final store and compute. inputError plays the same role for the screen checks.
    ''' </summary>
    Dim duplicateFound As Object
    Dim inputError As Object
    Dim fl As Long
    Dim spareValue As Object
    ''' <summary>
    ''' Counts successful computes; incremented once per run that passes every check.
    ''' </summary>
    Dim computeCount As Integer
    ''' <summary>
    ''' One-based side-shot station number whose first shot name is empty, found by
    ''' StationCombo_GotFocus. StationCombo_LostFocus reuses it as the upper bound of its search, so
    ''' GotFocus must run first.
    ''' </summary>
    Dim firstEmptyShotStation As Integer
    ''' <summary>
    ''' Row and station of the side shot matched by StationCombo_LostFocus; a foundColumn of 0 means
    ''' no match, because side-shot stations start at 1.
    ''' </summary>
    Dim foundRow As Integer
    Dim foundColumn As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub detail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub

    ''' <summary>
    ''' Runs on every activation, but reloads the screen only when DetailResetFlag is 1, which
    ''' CloseButton sets. It then puts setup 1 back on the header and rows, resets the distance
    ''' scale to 1, and clears the flag.
    ''' </summary>
    Private Sub detail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim i As Integer
        Dim sta As Integer
        If SurveyCalculator.DetailResetFlag = 1 Then
            ScaleButton.Text = "x1"
            SurveyCalculator.ScaleFactor = 1
            backsightCombo(0).Text = "เลือก2"
            stationCombo(0).Text = "เลือก1"
            SetupNumberLabel.Text = "1"
            ' Setup arrays are indexed from 1, so index 1 is the first setup. An empty stored name
            ' leaves the combo blank instead of showing a placeholder.
            If TieBacksightNames(1) <> "" Then
                backsightCombo(0).Text = TieBacksightNames(1)
            Else
                backsightCombo(0).Text = ""
            End If
            If TieStationNames(1) <> "" Then
                stationCombo(0).Text = TieStationNames(1)
            Else
                stationCombo(0).Text = ""
            End If
            ' A stored coordinate or azimuth of exactly 0 is treated as not entered and shows as a
            ' blank box.
            If TieStationEast(1) <> 0 Then
                eastText(0).Text = CStr(TieStationEast(1))
            Else
                eastText(0).Text = ""
            End If
            If TieStationNorth(1) <> 0 Then
                northText(0).Text = CStr(TieStationNorth(1))
            Else
                northText(0).Text = ""
            End If
            If TieBackAzimuths(1) <> 0 Then
                ' The back azimuth is kept as a D.MMSS number, so four decimals show minutes and
                ' seconds, e.g. 45.3015.
                azimuthText(0).Text = Format(TieBackAzimuths(1), "0.0000")
            Else
                azimuthText(0).Text = ""
            End If
            ' Refills the rows of setup 1 up to its stored count. Rows past the fifth are controls
            ' made by BuildOtherTiePages, so that method must already have run when more than five
            ' rows are stored.
            If TieSetupCount > 0 Then
                sta = 1
                If TiesPerSetup(sta) > 0 Then
                    For i = 1 To TiesPerSetup(sta)
                        pointText(i - 1).Text = MarkerNames(i - 1, sta)
                        angleText(i - 1).Text = Format(TieAngles(i - 1, sta), "0.0000")
                        distText(i - 1).Text = Format(TieDistances(i - 1, sta), SurveyCalculator.DisplayText)
                    Next
                End If
                AddStationButton.Visible = True
            Else
                ' With no setups stored, every one of the 20 rows is blanked.
                For i = 1 To 20
                    pointText(i - 1).Text = ""
                    angleText(i - 1).Text = ""
                    distText(i - 1).Text = ""
                Next
            End If
            ' TieLastSetup is the highest setup number that ForwardButton can reach and the base
            ' that AddStationButton counts up from; it never drops below 1.
            If TieSetupCount <= 0 Then
                TieLastSetup = 1
            Else
                TieLastSetup = TieSetupCount
            End If
            ' Clearing the flag makes later activations, such as returning from another form, keep
            ' what the user has typed.
            SurveyCalculator.DetailResetFlag = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds page 0 and fills the header from setup 1 when the entered code matches the registered
    ''' code; otherwise it hides the form.
    ''' </summary>
    Private Sub detail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SurveyCalculator.EnteredCode = SurveyCalculator.RegisteredCode Then
            BuildFirstTiePage()
            ' BuildFirstTiePage creates the panel and its rows hidden, so they are shown here for
            ' the first page.
            pagePanels(0).Visible = True
            For SharedLoopI = 0 To 4
                pointText(SharedLoopI).Visible = True
                angleText(SharedLoopI).Visible = True
                distText(SharedLoopI).Visible = True
            Next
            ' The station and backsight combos start with placeholder texts that
            ' BacksightCombo_GotFocus and BacksightCombo_SelectedIndexChanged test for; stored
            ' names then replace them.
            backsightCombo(0).Text = "เลือก2"
            stationCombo(0).Text = "เลือก1"
            ' Focus goes to ScaleButton rather than the station combo, whose GotFocus handler
            ' would clear the azimuth and coordinates filled in below.
            ScaleButton.Focus()
            If TieBacksightNames(1) <> "" Then
                backsightCombo(0).Text = TieBacksightNames(1)
            End If
            If TieStationNames(1) <> "" Then
                stationCombo(0).Text = TieStationNames(1)
            End If
            If TieStationEast(1) <> 0 Then
                eastText(0).Text = CStr(TieStationEast(1))
            End If
            If TieStationNorth(1) <> 0 Then
                northText(0).Text = CStr(TieStationNorth(1))
            End If
            If TieBackAzimuths(1) <> 0 Then
                azimuthText(0).Text = Format(TieBackAzimuths(1), "0.0000")
            End If
            ' With stored setups, paging forward is allowed up to the last one computed.
            If TieSetupCount > 0 Then
                TieLastSetup = TieSetupCount
            End If
            SurveyCalculator.ScaleFactor = 1
        Else
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Creates the single set of header controls and the first page of five entry rows, wires their
    ''' events, and fills those rows from setup 1. The ReDims without Preserve replace the row
    ''' arrays, so this must run before BuildOtherTiePages adds indexes 5 to 19.
    ''' </summary>
    Public Sub BuildFirstTiePage()
        Dim n As Short
        Dim sta As Short
        Dim k As Short
        PointScrollBar.Visible = True
        ReDim pointText(21)
        ReDim angleText(21)
        ReDim distText(21)
        ReDim stationCombo(1)
        ReDim backsightCombo(1)
        ReDim azimuthText(1)
        ReDim eastText(1)
        ReDim northText(1)
        stationCombo(0) = New ComboBox
        backsightCombo(0) = New ComboBox
        azimuthText(0) = New TextBox
        eastText(0) = New TextBox
        northText(0) = New TextBox
        Me.Controls.Add(stationCombo(0))
        Me.Controls.Add(backsightCombo(0))
        Me.Controls.Add(azimuthText(0))
        Me.Controls.Add(eastText(0))
        Me.Controls.Add(northText(0))
        ' Station GotFocus rebuilds the station list, station LostFocus fills the backsight
        ' choices and coordinates, and a backsight selection derives the back azimuth.
        AddHandler stationCombo(0).GotFocus, AddressOf StationCombo_GotFocus
        AddHandler backsightCombo(0).SelectedIndexChanged, AddressOf BacksightCombo_SelectedIndexChanged
        AddHandler backsightCombo(0).GotFocus, AddressOf BacksightCombo_GotFocus
        AddHandler stationCombo(0).LostFocus, AddressOf StationCombo_LostFocus
        'จุดตั้งกล้อง
        stationCombo(0).BackColor = Color.FromArgb(255, 192, 255)
        stationCombo(0).Location = New Point(52, 24)
        stationCombo(0).Name = ""
        stationCombo(0).Size = New Size(78, 22)
        stationCombo(0).TabIndex = 11
        stationCombo(0).TabStop = False
        stationCombo(0).DropDownStyle = ComboBoxStyle.DropDown
        'ธงหลัง
        backsightCombo(0).BackColor = Color.FromArgb(224, 224, 224)
        backsightCombo(0).Font = New Font("Tahoma", 8.0!, FontStyle.Regular)
        backsightCombo(0).Location = New Point(52, 3)
        backsightCombo(0).Name = ""
        backsightCombo(0).Size = New Size(78, 22)
        backsightCombo(0).TabIndex = 12
        backsightCombo(0).DropDownStyle = ComboBoxStyle.DropDown
        'ภาคทิศ
        azimuthText(0).AcceptsReturn = True
        azimuthText(0).BackColor = Color.FromArgb(192, 255, 192)
        azimuthText(0).Font = New Font("Tahoma", 9.0!, FontStyle.Regular)
        azimuthText(0).ForeColor = Color.Navy
        azimuthText(0).Location = New Point(170, 23)
        ' The back azimuth box accepts at most eight characters, enough for a D.MMSS value such as
        ' 359.5959.
        azimuthText(0).MaxLength = 8
        azimuthText(0).Name = ""
        azimuthText(0).Size = New Size(70, 19)
        azimuthText(0).TabIndex = 13
        'พิกัดตะวันออก
        eastText(0).AcceptsReturn = True
        eastText(0).BackColor = Color.FromArgb(255, 192, 255)
        eastText(0).ForeColor = Color.Navy
        eastText(0).Location = New Point(151, 48)
        eastText(0).MaxLength = 0
        eastText(0).Name = ""
        eastText(0).Size = New Size(89, 21)
        eastText(0).TabIndex = 17
        'พิกัดเหนือ
        northText(0).AcceptsReturn = True
        northText(0).BackColor = Color.FromArgb(255, 192, 255)
        northText(0).ForeColor = Color.Navy
        northText(0).Location = New Point(18, 48)
        northText(0).MaxLength = 0
        northText(0).Name = ""
        northText(0).Size = New Size(113, 21)
        northText(0).TabIndex = 15
        ' Dpi scaling at 96 dpi lets the pixel positions below scale with the screen; the same
        ' pair is set again after each batch of controls is added.
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = AutoScaleMode.Dpi
        ' n is the page number; only page 0 is built here.
        n = 0
        pagePanels(n) = New Panel
        Me.Controls.Add(pagePanels(n))
        pagePanels(n).BackColor = Color.FromArgb(192, 255, 255)
        pagePanels(n).Location = New Point(11, 75)
        pagePanels(n).Name = "" & CStr(n) & ")"
        pagePanels(n).Size = New Size(209, 169)
        pagePanels(n).Visible = False
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = AutoScaleMode.Dpi
        For sta = 0 To 4
            ' Row index from page and slot: page 0 slot 3 gives k = 3, and page 2 slot 1 gives k =
            ' 11.
            k = n * 5 + sta
            rowLabels(k) = New Label
            pointText(k) = New TextBox
            angleText(k) = New TextBox
            distText(k) = New TextBox
            AddHandler pointText(k).GotFocus, AddressOf OnTextBoxGotFocus
            AddHandler angleText(k).GotFocus, AddressOf OnTextBoxGotFocus
            AddHandler distText(k).GotFocus, AddressOf OnTextBoxGotFocus
            AddHandler pointText(k).KeyPress, AddressOf OnStaKeyPress
            AddHandler angleText(k).KeyPress, AddressOf OnAngleKeyPress
            AddHandler distText(k).KeyPress, AddressOf OnDistanceKeyPress
            pagePanels(n).Controls.Add(rowLabels(k))
            pagePanels(n).Controls.Add(pointText(k))
            pagePanels(n).Controls.Add(angleText(k))
            pagePanels(n).Controls.Add(distText(k))
            rowLabels(k).BackColor = SystemColors.Control
            rowLabels(k).ForeColor = SystemColors.WindowText
            ' Rows are 24 pixels apart starting at 32, so slots 0 to 4 sit at y = 32, 56, 80, 104
            ' and 128 in every panel.
            rowLabels(k).Location = New Point(0, 32 + sta * 24)
            rowLabels(k).Name = "" & CStr(k)
            rowLabels(k).Size = New Size(23, 21)
            rowLabels(k).Text = CStr(k + 1)
            rowLabels(k).TextAlign = ContentAlignment.TopCenter
            pointText(k).AcceptsReturn = True
            pointText(k).Location = New Point(24, 32 + sta * 24)
            pointText(k).MaxLength = 0
            pointText(k).Name = "txtsta" & CStr(k)
            pointText(k).Size = New Size(57, 21)
            ' The three TabIndex values come to 3k+8, 3k+9 and 3k+10 for point, angle and
            ' distance, so Tab crosses a row before moving down: row 0 uses 8, 9, 10 and row 1
            ' uses 11, 12, 13.
            pointText(k).TabIndex = 7 + k + (2 * k + 1)
            ' Rows start hidden; detail_Load shows page 0 and PointScrollBar_ValueChanged shows
            ' the page it selects.
            pointText(k).Visible = False
            distText(k).AcceptsReturn = True
            distText(k).Location = New Point(144, 32 + sta * 24)
            distText(k).MaxLength = 0
            distText(k).Name = "txtdist" & CStr(k)
            distText(k).Size = New Size(57, 21)
            distText(k).TabIndex = 7 + k + (2 * k + 1) + 2
            distText(k).Visible = False
            angleText(k).AcceptsReturn = True
            angleText(k).Location = New Point(80, 32 + sta * 24)
            angleText(k).MaxLength = 0
            angleText(k).Name = "txtangle" & CStr(k)
            angleText(k).Size = New Size(65, 21)
            angleText(k).TabIndex = 7 + k + (2 * k + 1) + 1
            angleText(k).Visible = False
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = AutoScaleMode.Dpi
        ' Keeps the panel and the column captions above any designer controls that overlap them.
        pagePanels(0).BringToFront()
        PinLabel.BringToFront()
        DistanceLabel.BringToFront()
        AngleLabel.BringToFront()
        ' With nothing computed yet, the add-setup button stays hidden until ComputeButton
        ' succeeds.
        If TieSetupCount <= 0 Then
            AddStationButton.Visible = False
        Else
            sta = 1
            If TiesPerSetup(sta) > 0 Then
                ' Fills at most rows 0 to 3 here. BuildOtherTiePages fills from index 4 upward, so
                ' seven stored rows end up split as 0 to 3 here and 4 to 6 there.
                If TiesPerSetup(sta) <= 4 Then
                    k = TiesPerSetup(sta)
                Else
                    k = 4
                End If
                For n = 1 To k
                    pointText(n - 1).Text = MarkerNames(n - 1, sta)
                    angleText(n - 1).Text = Format(TieAngles(n - 1, sta), "0.0000")
                    distText(n - 1).Text = Format(TieDistances(n - 1, sta), SurveyCalculator.DisplayText)
                Next
            End If
            AddStationButton.Visible = True
        End If
    End Sub

    Private Sub detail_Paint(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' Builds pages 1 to 3 (rows 5 to 19) with the same layout as the first page, shows progress
    ''' while doing so, and then fills setup 1's rows from index 4 upward. It runs from Timer1's
    ''' tick after the form is up and depends on the arrays that BuildFirstTiePage sized.
    ''' </summary>
    Public Sub BuildOtherTiePages()
        Dim n As Short
        Dim sta As Short
        Dim k As Short
        ' Disposing the timer stops further ticks, so these panels are built once; a second run
        ' would add duplicate panels and rebind the arrays.
        Timer1.Dispose()
        PointScrollBar.Visible = True
        StatusProgress.BringToFront()
        StatusProgress.Value = 10
        ' Progress steps are 20, 50 and 80 for pages 1, 2 and 3, then 90 and 100 below.
        For n = 1 To 3
            Select Case n
                Case 1
                    StatusProgress.Value = 20
                Case 2
                    StatusProgress.Value = 50
                Case 3
                    StatusProgress.Value = 80
            End Select
            pagePanels(n) = New Panel
            Me.Controls.Add(pagePanels(n))
            pagePanels(n).BackColor = Color.FromArgb(192, 255, 255)
            pagePanels(n).Location = New Point(11, 75)
            pagePanels(n).Name = "" & CStr(n) & ")"
            pagePanels(n).Size = New Size(209, 169)
            pagePanels(n).Visible = False
            Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = AutoScaleMode.Dpi
            For sta = 0 To 4
                ' Row indexes are 5 to 9 on page 1, 10 to 14 on page 2 and 15 to 19 on page 3.
                k = n * 5 + sta
                rowLabels(k) = New Label
                pointText(k) = New TextBox
                angleText(k) = New TextBox
                distText(k) = New TextBox
                AddHandler pointText(k).GotFocus, AddressOf OnTextBoxGotFocus
                AddHandler angleText(k).GotFocus, AddressOf OnTextBoxGotFocus
                AddHandler distText(k).GotFocus, AddressOf OnTextBoxGotFocus
                AddHandler pointText(k).KeyPress, AddressOf OnStaKeyPress
                AddHandler angleText(k).KeyPress, AddressOf OnAngleKeyPress
                AddHandler distText(k).KeyPress, AddressOf OnDistanceKeyPress
                pagePanels(n).Controls.Add(rowLabels(k))
                pagePanels(n).Controls.Add(pointText(k))
                pagePanels(n).Controls.Add(angleText(k))
                pagePanels(n).Controls.Add(distText(k))
                rowLabels(k).BackColor = SystemColors.Control
                rowLabels(k).ForeColor = SystemColors.WindowText
                rowLabels(k).Location = New Point(0, 32 + sta * 24)
                rowLabels(k).Name = "" & CStr(k)
                rowLabels(k).Size = New Size(23, 21)
                rowLabels(k).Text = CStr(k + 1)
                rowLabels(k).TextAlign = ContentAlignment.TopCenter
                pointText(k).AcceptsReturn = True
                pointText(k).Location = New Point(24, 32 + sta * 24)
                pointText(k).MaxLength = 0
                pointText(k).Name = "txtsta" & CStr(k)
                pointText(k).Size = New Size(57, 21)
                pointText(k).TabIndex = 7 + k + (2 * k + 1)
                pointText(k).Visible = False
                distText(k).AcceptsReturn = True
                distText(k).Location = New Point(144, 32 + sta * 24)
                distText(k).MaxLength = 0
                distText(k).Name = "txtdist" & CStr(k)
                distText(k).Size = New Size(57, 21)
                distText(k).TabIndex = 7 + k + (2 * k + 1) + 2
                distText(k).Visible = False
                angleText(k).AcceptsReturn = True
                angleText(k).Location = New Point(80, 32 + sta * 24)
                angleText(k).MaxLength = 0
                angleText(k).Name = "txtangle" & CStr(k)
                angleText(k).Size = New Size(65, 21)
                angleText(k).TabIndex = 7 + k + (2 * k + 1) + 1
                angleText(k).Visible = False
            Next
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = AutoScaleMode.Dpi
        pagePanels(0).BringToFront()
        PinLabel.BringToFront()
        DistanceLabel.BringToFront()
        AngleLabel.BringToFront()
        ' The scroll bar is enabled only after all four panels exist. PointScrollBar_ValueChanged
        ' and InputPanel1_EnabledChanged both walk panels 0 to 3.
        PointScrollBar.Enabled = True
        StatusProgress.Value = 90
        sta = 1
        ' Picks up where BuildFirstTiePage stopped: n = 5 is row index 4, the fifth row.
        If TiesPerSetup(sta) > 4 Then
            For n = 5 To TiesPerSetup(sta)
                pointText(n - 1).Text = MarkerNames(n - 1, sta)
                angleText(n - 1).Text = Format(TieAngles(n - 1, sta), "0.0000")
                distText(n - 1).Text = Format(TieDistances(n - 1, sta), SurveyCalculator.DisplayText)
            Next
        End If
        StatusProgress.Value = 100
        StatusProgress.Visible = False
    End Sub

    ''' <summary>
    ''' Refills the station list each time it gains focus: first every traverse station, then, when
    ''' SideShotFlag is 3, the side-shot names of each station that has any. It also blanks the
    ''' azimuth and coordinates and puts the backsight back to its placeholder, so choosing a
    ''' station always starts the header afresh.
    ''' </summary>
    Private Sub StationCombo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim j As Integer
        Dim cbo As ComboBox = CType(sender, ComboBox)
        cbo.Items.Clear()
        backsightCombo(0).Enabled = True
        For i = 1 To TraverseCount
            cbo.Items.Add(TraverseNames(i - 1))
        Next
        ' Counts up from 1 until a station's first side-shot name is empty. If stations 1 and 2
        ' have shots and 3 has none, the value is 3 and stations 1 to 2 are listed. The scan needs
        ' an empty entry to stop.
        If SideShotFlag = 3 Then
            firstEmptyShotStation = 0
            Do
                firstEmptyShotStation = firstEmptyShotStation + 1
            Loop While SideShotNames(0, firstEmptyShotStation) <> ""
            For j = 1 To firstEmptyShotStation - 1
                ' Side-shot names are stored with the shot row first (zero-based) and the station
                ' second (one-based).
                For i = 1 To ShotsPerStation(j)
                    cbo.Items.Add(SideShotNames(i - 1, j))
                Next
            Next
        End If
        azimuthText(0).Text = ""
        northText(0).Text = ""
        eastText(0).Text = ""
        backsightCombo(0).Text = "เลือก2"
    End Sub

    ''' <summary>
    ''' Works out what the entered station is and fills the backsight choices and station
    ''' coordinates to match. A traverse station takes its neighbours as choices; a side shot takes
    ''' its own station and stored azimuth. Nothing happens when the list is empty, and an empty
    ''' entry only resets the backsight text.
    ''' </summary>
    Private Sub StationCombo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim j As Integer
        Dim cbo As ComboBox = CType(sender, ComboBox)
        ' Starting at -1 sends names not found among traverse stations on to the side-shot search
        ' below, and makes BacksightCombo_SelectedIndexChanged stop early.
        SelectedStationIndex = -1
        backsightCombo(0).Text = "เลือก"
        If cbo.Items.Count > 0 Then
            If cbo.Text <> "" Then
                ' The whole list is scanned, so if a name repeats the last match wins.
                For i = 1 To TraverseCount
                    If stationCombo(0).Text = TraverseNames(i - 1) Then
                        SelectedStationIndex = i - 1
                    End If
                Next
                backsightCombo(0).Items.Clear()
                If SelectedStationIndex = -1 Then
                    ' Column 0 is the not-found marker, since side-shot stations are numbered from
                    ' 1.
                    foundColumn = 0
                    ' Bounded by firstEmptyShotStation from the preceding GotFocus.
                    For j = 1 To firstEmptyShotStation - 1
                        For i = 1 To ShotsPerStation(j)
                            If stationCombo(0).Text = SideShotNames(i - 1, j) Then
                                foundRow = i - 1
                                foundColumn = j
                            End If
                        Next
                    Next
                    If foundColumn <> 0 Then
                        backsightCombo(0).Items.Add(SideShotStationNames(foundColumn))
                        backsightCombo(0).Text = SideShotStationNames(foundColumn)
                        ' Turns decimal degrees into D.MMSS text: whole degrees, then minutes to
                        ' two digits, then seconds passed through RoundToNearestWhole to two
                        ' digits. For 123.5125: 123, then 0.5125*60 = 30.75 gives 30, and 0.75*60
                        ' = 45 gives 45, so the text is 123.3045.
                        azimuthText(0).Text = Fix(SideShotAzimuths(foundRow, foundColumn)) & "." & Format(Fix((SideShotAzimuths(foundRow, foundColumn) - Fix(SideShotAzimuths(foundRow, foundColumn))) * 60), "00") & Format(RoundToNearestWhole(((SideShotAzimuths(foundRow, foundColumn) - Fix(SideShotAzimuths(foundRow, foundColumn))) * 60 - Fix((SideShotAzimuths(foundRow, foundColumn) - Fix(SideShotAzimuths(foundRow, foundColumn))) * 60)) * 60), "00")
                        northText(0).Text = Format(SideShotNorth(foundRow, foundColumn), SurveyCalculator.DisplayText)
                        eastText(0).Text = Format(SideShotEast(foundRow, foundColumn), SurveyCalculator.DisplayText)
                    End If
                ElseIf TraverseKind = 1 Then
                    If SelectedStationIndex = 0 Then
                        backsightCombo(0).Items.Add(TraverseNames(TraverseCount - 1))
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex + 1))
                    ElseIf SelectedStationIndex = TraverseCount - 1 Then
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex - 1))
                        backsightCombo(0).Items.Add(TraverseNames(0))
                    Else
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex - 1))
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex + 1))
                    End If
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                ElseIf TraverseKind = 2 Then
                    If SelectedStationIndex = 0 Then
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex + 1))
                        If OpenBacksightName <> "" Then
                            backsightCombo(0).Items.Add(OpenBacksightName)
                        End If
                    ElseIf SelectedStationIndex = TraverseCount - 1 Then
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex - 1))
                        If OpenForesightName <> "" Then
                            backsightCombo(0).Items.Add(OpenForesightName)
                        End If
                    Else
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex - 1))
                        backsightCombo(0).Items.Add(TraverseNames(SelectedStationIndex + 1))
                    End If
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            Else
                ' Station left empty: the backsight goes back to its placeholder and no choices
                ' are listed.
                backsightCombo(0).Text = "เลือก"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the user from working on the backsight while the station still shows its placeholder,
    ''' by moving focus to ScaleButton and warning.
    ''' </summary>
    Private Sub BacksightCombo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If stationCombo(0).Text = "เลือก1" Then
            ScaleButton.Focus()
            MessageBox.Show("กรุณาเลือกจุดตั้งกล้องก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Derives the back azimuth for the chosen backsight and writes it, with the station
    ''' coordinates, into the header. It stops early on a station placeholder, a backsight
    ''' placeholder or empty text, a backsight equal to the station, or a station that is not a
    ''' traverse point. When LookupMode is 1 the azimuth comes from coordinates; otherwise it comes
    ''' from the stored traverse or open-end azimuths, which the last step turns by 180 degrees.
    ''' </summary>
    Private Sub BacksightCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bearing As Double
        Dim cbo As ComboBox = CType(sender, ComboBox)
        If stationCombo(0).Text = "เลือก1" Then
            cbo.Text = "เลือก2"
            MessageBox.Show("กรุณาเลือกจุดตั้งกล้องก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' Cleared before the early exits, so a rejected choice leaves BacksightAzimuth at 0 rather
        ' than a previous value.
        BacksightAzimuth = 0
        If cbo.Text = "เลือก2" Then
            Exit Sub
        End If
        If cbo.Text = "" Then
            Exit Sub
        End If
        If stationCombo(0).Text = backsightCombo(0).Text Then
            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            backsightCombo(0).Focus()
            Exit Sub
        End If
        If SelectedStationIndex = -1 Then
            Exit Sub
        End If
        ' Coordinate route: FindTraversePoint supplies the backsight's north and east,
        ' CalculateBearing works from those and the station boxes, and the result is scaled by
        ' 180/PiValue into degrees before FormatDegreesMinutes. CDbl on the east and north boxes
        ' throws if they are empty or not numeric.
        If SurveyCalculator.LookupMode = 1 Then
            If SurveyCalculator.FindTraversePoint(backsightCombo(0).Text, SurveyCalculator.LookupIndex, SurveyCalculator.LookupNorth, SurveyCalculator.LookupEast) Then
                bearing = SurveyCalculator.CalculateBearing(SurveyCalculator.LookupEast, SurveyCalculator.LookupNorth, CDbl(eastText(0).Text), CDbl(northText(0).Text))
            Else
                azimuthText(0).Text = ""
                MessageBox.Show("กรุณาป้อนค่าภาคทิศ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                azimuthText(0).Focus()
                Exit Sub
            End If
            azimuthText(0).Text = SurveyCalculator.FormatDegreesMinutes(bearing * 180 / PiValue)
            Exit Sub
        End If
        If TraverseKind = 1 Then
            ' Backsight is the next station, so the stored azimuth of the next station index is
            ' shown as D.MMSS, using the same conversion as in StationCombo_LostFocus.
            If backsightCombo(0).Text = TraverseNames(SelectedStationIndex + 1) Then
                azimuthText(0).Text = CStr(TraverseAzimuths(SelectedStationIndex + 1))
                azimuthText(0).Text = Fix(TraverseAzimuths(SelectedStationIndex + 1)) & "." & Format(Fix((TraverseAzimuths(SelectedStationIndex + 1) - Fix(TraverseAzimuths(SelectedStationIndex + 1))) * 60), "00") & Format(RoundToNearestWhole(((TraverseAzimuths(SelectedStationIndex + 1) - Fix(TraverseAzimuths(SelectedStationIndex + 1))) * 60 - Fix((TraverseAzimuths(SelectedStationIndex + 1) - Fix(TraverseAzimuths(SelectedStationIndex + 1))) * 60)) * 60), "00")
                northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
            ElseIf SelectedStationIndex <> 0 Then
                ' Backsight is the previous station, so the station's own azimuth is reversed by
                ' 180 and kept below 360: 250.5 becomes 70.5, shown as 70.3000.
                If backsightCombo(0).Text = TraverseNames(SelectedStationIndex - 1) Then
                    If TraverseAzimuths(SelectedStationIndex) + 180 >= 360 Then
                        BacksightAzimuth = TraverseAzimuths(SelectedStationIndex) - 180
                    Else
                        BacksightAzimuth = TraverseAzimuths(SelectedStationIndex) + 180
                    End If
                    azimuthText(0).Text = CStr(TraverseAzimuths(SelectedStationIndex))
                    azimuthText(0).Text = Fix(BacksightAzimuth) & "." & Format(Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60), "00") & Format(RoundToNearestWhole(((BacksightAzimuth - Fix(BacksightAzimuth)) * 60 - Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60)) * 60), "00")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            End If
            ' Ring ends: station first with backsight last reverses TraverseAzimuths(0); station
            ' last with backsight first shows TraverseAzimuths(0) unchanged.
            If stationCombo(0).Text = TraverseNames(0) Then
                If backsightCombo(0).Text = TraverseNames(TraverseCount - 1) Then
                    If TraverseAzimuths(0) + 180 >= 360 Then
                        BacksightAzimuth = TraverseAzimuths(0) - 180
                    Else
                        BacksightAzimuth = TraverseAzimuths(0) + 180
                    End If
                    azimuthText(0).Text = CStr(TraverseAzimuths(0))
                    azimuthText(0).Text = Fix(BacksightAzimuth) & "." & Format(Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60), "00") & Format(RoundToNearestWhole(((BacksightAzimuth - Fix(BacksightAzimuth)) * 60 - Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60)) * 60), "00")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            ElseIf stationCombo(0).Text = TraverseNames(TraverseCount - 1) Then
                If backsightCombo(0).Text = TraverseNames(0) Then
                    azimuthText(0).Text = CStr(TraverseAzimuths(0))
                    azimuthText(0).Text = Fix(TraverseAzimuths(0)) & "." & Format(Fix((TraverseAzimuths(0) - Fix(TraverseAzimuths(0))) * 60), "00") & Format(RoundToNearestWhole(((TraverseAzimuths(0) - Fix(TraverseAzimuths(0))) * 60 - Fix((TraverseAzimuths(0) - Fix(TraverseAzimuths(0))) * 60)) * 60), "00")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            End If
        End If
        If TraverseKind = 2 Then
            ' For TraverseKind 2 the next-station case uses the station's own azimuth, one index
            ' lower than the TraverseKind 1 case.
            If backsightCombo(0).Text = TraverseNames(SelectedStationIndex + 1) Then
                azimuthText(0).Text = CStr(TraverseAzimuths(SelectedStationIndex))
                azimuthText(0).Text = Fix(TraverseAzimuths(SelectedStationIndex)) & "." & Format(Fix((TraverseAzimuths(SelectedStationIndex) - Fix(TraverseAzimuths(SelectedStationIndex))) * 60), "00") & Format(RoundToNearestWhole(((TraverseAzimuths(SelectedStationIndex) - Fix(TraverseAzimuths(SelectedStationIndex))) * 60 - Fix((TraverseAzimuths(SelectedStationIndex) - Fix(TraverseAzimuths(SelectedStationIndex))) * 60)) * 60), "00")
                northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
            ElseIf SelectedStationIndex <> 0 Then
                If backsightCombo(0).Text = TraverseNames(SelectedStationIndex - 1) Then
                    ' Previous-station case: 180 is added to the previous leg's azimuth, and 360
                    ' is taken off when the sum reaches 360, so 300 becomes 480 and then 120.
                    azimuthText(0).Text = CStr(TraverseAzimuths(SelectedStationIndex - 1) + 180)
                    If CDbl(azimuthText(0).Text) < 360 Then
                        BacksightAzimuth = CDbl(azimuthText(0).Text)
                    Else
                        BacksightAzimuth = CDbl(azimuthText(0).Text) - 360
                    End If
                    azimuthText(0).Text = Fix(BacksightAzimuth) & "." & Format(Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60), "00") & Format(RoundToNearestWhole(((BacksightAzimuth - Fix(BacksightAzimuth)) * 60 - Fix((BacksightAzimuth - Fix(BacksightAzimuth)) * 60)) * 60), "00")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            End If
            ' The open ends take their azimuth from OpenStartAzimuth, or from OpenEndAzimuth
            ' reversed, and leave through Exit Sub, so the final 180 turn below does not touch
            ' them.
            If stationCombo(0).Text = TraverseNames(0) Then
                If backsightCombo(0).Text = OpenBacksightName Then
                    BacksightAzimuth = OpenStartAzimuth
                    azimuthText(0).Text = Format(BacksightAzimuth, "0.0000")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                    Exit Sub
                End If
            ElseIf stationCombo(0).Text = TraverseNames(TraverseCount - 1) Then
                If backsightCombo(0).Text = OpenForesightName Then
                    If OpenEndAzimuth + 180 >= 360 Then
                        BacksightAzimuth = OpenEndAzimuth - 180
                    Else
                        BacksightAzimuth = OpenEndAzimuth + 180
                    End If
                    azimuthText(0).Text = Format(BacksightAzimuth, "0.0000")
                    northText(0).Text = Format(TraverseNorth(SelectedStationIndex), SurveyCalculator.DisplayText)
                    eastText(0).Text = Format(TraverseEast(SelectedStationIndex), SurveyCalculator.DisplayText)
                    Exit Sub
                End If
            End If
        End If
        ' Every traverse case that gets this far has its shown azimuth turned by 180 again, kept
        ' below 360. The D.MMSS text is treated as a plain number, so the minutes and seconds
        ' digits stay the same: 70.3000 becomes 250.3000.
        If CDbl(azimuthText(0).Text) + 180 >= 360 Then
            azimuthText(0).Text = Format(CDbl(azimuthText(0).Text) - 180, "0.0000")
        Else
            azimuthText(0).Text = Format(CDbl(azimuthText(0).Text) + 180, "0.0000")
        End If
    End Sub

    ''' <summary>
    ''' Checks the header and the filled rows of the setup numbered in SetupNumberLabel, stores
    ''' them, and computes coordinates for each tie point. The screen checks collect every failure
    ''' before deciding, each with its own message. The store and compute run only when no check
    ''' failed and no point name repeats across setups.
    ''' </summary>
    Private Sub ComputeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeButton.Click
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim sta As Integer
        Dim currentSetup As Integer
        Beep()
        ' TieSetupCount is raised to the shown setup number before any check runs, so it grows
        ' even when the compute is later rejected.
        If TieSetupCount < CDbl(SetupNumberLabel.Text) Then
            TieSetupCount = CInt(Val(SetupNumberLabel.Text))
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        currentSetup = CInt(Val(SetupNumberLabel.Text))
        backsightCombo(0).Enabled = True
        _blankPointRow = 0
        _blankAngleRow = 0
        _blankDistRow = 0
        inputError = 0
        duplicateFound = 0
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        ' Finds the one-based position of the first empty point box. With rows 0 to 6 filled the
        ' loop stops at 8. With all 20 filled it ends at 21 through the Exit Do, because row 19 is
        ' not empty. The angle and distance scans below work the same way.
        Do
            _blankPointRow = _blankPointRow + 1
            If _blankPointRow = 21 And Not pointText(19).Text = "" Then Exit Do
        Loop While pointText(_blankPointRow - 1).Text <> ""
        Do
            _blankAngleRow = _blankAngleRow + 1
            If _blankAngleRow = 21 And Not angleText(19).Text = "" Then Exit Do
        Loop While angleText(_blankAngleRow - 1).Text <> ""
        Do
            _blankDistRow = _blankDistRow + 1
            If _blankDistRow = 21 And Not distText(19).Text = "" Then Exit Do
        Loop While distText(_blankDistRow - 1).Text <> ""
        ' TieRowCount is the largest of the three positions minus 1, so a row with anything in any
        ' column counts. Blanks at 4, 6 and 5 give 5 rows, and the missing entries in rows 4 and 5
        ' are then reported one by one.
        If _blankPointRow < _blankAngleRow Then
            If _blankAngleRow < _blankDistRow Then
                TieRowCount = _blankDistRow - 1
            Else
                TieRowCount = _blankAngleRow - 1
            End If
        ElseIf _blankPointRow < _blankDistRow Then
            TieRowCount = _blankDistRow - 1
        Else
            TieRowCount = _blankPointRow - 1
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        ' Zero rows is the only check that leaves at once; the header and row checks below keep
        ' going and just set inputError.
        If TieRowCount = 0 Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุด", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            pointText(0).Focus()
            Exit Sub
        End If
        If backsightCombo(0).Text = "" Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            backsightCombo(0).Focus()
        End If
        If stationCombo(0).Text = "" Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        If azimuthText(0).Text = "" Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            azimuthText(0).Focus()
        ElseIf Not IsNumeric(azimuthText(0).Text) Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            azimuthText(0).Focus()
        End If
        If northText(0).Text = "" Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดเหนือ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            northText(0).Focus()
        ElseIf Not IsNumeric(northText(0).Text) Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            northText(0).Focus()
        End If
        If eastText(0).Text = "" Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัดตะวันออก", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            eastText(0).Focus()
        ElseIf Not IsNumeric(eastText(0).Text) Then
            inputError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            eastText(0).Focus()
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        'ตรวจชื่อหมุดซ้ำในจุดตั้งนี้
        For i = 1 To TieRowCount - 1
            For j = i To TieRowCount - 1
                If pointText(i - 1).Text = pointText(j).Text Then
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PointScrollBar.Value = CInt(Fix(j / 5))
                    pointText(j).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                    inputError = 1
                End If
            Next
        Next
        ' Each of the first TieRowCount rows must have a name and a numeric angle and distance.
        ' Fix((i-1)/5) scrolls to the row's page, so row 6 (index 5) opens page 1.
        For i = 1 To TieRowCount
            If pointText(i - 1).Text = "" Then
                inputError = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุด  ลำดับที่" & i, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PointScrollBar.Value = CInt(Fix((i - 1) / 5))
                pointText(i - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If angleText(i - 1).Text = "" Then
                inputError = 1
                MessageBox.Show("กรุณาป้อนค่ามุมราบ  ลำดับที่" & i, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PointScrollBar.Value = CInt(Fix((i - 1) / 5))
                angleText(i - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(angleText(i - 1).Text) Then
                inputError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PointScrollBar.Value = CInt(Fix((i - 1) / 5))
                angleText(i - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If distText(i - 1).Text = "" Then
                inputError = 1
                MessageBox.Show("กรุณาป้อนค่าระยะทาง  ลำดับที่" & i, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PointScrollBar.Value = CInt(Fix((i - 1) / 5))
                distText(i - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(distText(i - 1).Text) Then
                inputError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PointScrollBar.Value = CInt(Fix((i - 1) / 5))
                distText(i - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
        Next
        If inputError <> 1 Then
            ' The rows are written into the setup arrays before the check across setups, so they
            ' stay stored even when that check finds a repeated name.
            TiesPerSetup(CInt(SetupNumberLabel.Text)) = TieRowCount
            For i = 1 To TieRowCount
                For sta = currentSetup To currentSetup
                    MarkerNames(i - 1, sta) = pointText(i - 1).Text
                    TieAngles(i - 1, sta) = CDbl(angleText(i - 1).Text)
                    TieDistances(i - 1, sta) = CDbl(distText(i - 1).Text)
                Next
            Next
            'ตรวจชื่อหมุดซ้ำกับจุดตั้งอื่น
            For sta = 1 To currentSetup
                For i = 1 To TiesPerSetup(sta)
                    For k = sta To currentSetup
                        For j = 1 To TiesPerSetup(k)
                            If k <> sta Then
                                If MarkerNames(i - 1, sta) = MarkerNames(j - 1, k) Then
                                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                    duplicateFound = 1
                                    PointScrollBar.Value = CInt(Fix((j - 1) / 5))
                                    pointText(j - 1).Focus()
                                    If Not InputPanel1.Enabled Then
                                        InputPanel1.Enabled = True
                                    End If
                                End If
                            End If
                        Next
                    Next
                Next
            Next
            If duplicateFound <> 1 Then
                ' The header azimuth is kept both as typed (D.MMSS) and converted by
                ' DegreesMinutesToDecimal. The decimal value feeds the azimuth sums below.
                TieBackAzimuths(currentSetup) = CDbl(azimuthText(0).Text)
                TieBackAzimuthsDec(currentSetup) = SurveyCalculator.DegreesMinutesToDecimal(TieBackAzimuths(currentSetup))
                TieStationNorth(currentSetup) = CDbl(northText(0).Text)
                TieStationEast(currentSetup) = CDbl(eastText(0).Text)
                TiesPerSetup(currentSetup) = TieRowCount
                TieBacksightNames(currentSetup) = backsightCombo(0).Text
                TieStationNames(currentSetup) = stationCombo(0).Text
                For i = 1 To TieRowCount
                    ' These one-pass loops, with sta fixed at currentSetup, walk the rows of the
                    ' current setup only.
                    For sta = currentSetup To currentSetup
                        MarkerNames(i - 1, sta) = pointText(i - 1).Text
                        TieAngles(i - 1, sta) = CDbl(angleText(i - 1).Text)
                        TieDistances(i - 1, sta) = CDbl(distText(i - 1).Text)
                    Next
                Next
                For i = 1 To TieRowCount
                    For sta = currentSetup To currentSetup
                        TieAnglesDec(i - 1, sta) = SurveyCalculator.DegreesMinutesToDecimal(TieAngles(i - 1, sta))
                    Next
                Next
                For i = 1 To TieRowCount
                    For sta = currentSetup To currentSetup
                        ' Each point's azimuth is the back azimuth plus the measured angle plus
                        ' 180, brought under 360 by subtracting 360 repeatedly. A back azimuth of
                        ' 250 and an angle of 90 give 520, then 160. Only values of 360 or more
                        ' are reduced.
                        TieAzimuths(i - 1, sta) = TieBackAzimuthsDec(sta) + TieAnglesDec(i - 1, sta) + 180
                        Do Until TieAzimuths(i - 1, sta) - 360 < 0
                            TieAzimuths(i - 1, sta) = TieAzimuths(i - 1, sta) - 360
                        Loop
                    Next
                Next
                For i = 1 To TieRowCount
                    For sta = currentSetup To currentSetup
                        ' The measured distance is multiplied by CombinedScaleFactor to give the
                        ' distance used for the coordinate differences.
                        TieGridDistances(i - 1, sta) = CombinedScaleFactor * TieDistances(i - 1, sta)
                    Next
                Next
                For i = 1 To TieRowCount
                    For sta = currentSetup To currentSetup
                        ' Degrees are turned into radians with PiValue/180. Then north difference
                        ' = D cos(azimuth) and east difference = D sin(azimuth); D = 100 at
                        ' azimuth 160 gives about -93.97 north and 34.20 east.
                        TieDeltaN(i - 1, sta) = TieGridDistances(i - 1, sta) * Math.Cos(TieAzimuths(i - 1, sta) * PiValue / 180)
                        TieDeltaE(i - 1, sta) = TieGridDistances(i - 1, sta) * Math.Sin(TieAzimuths(i - 1, sta) * PiValue / 180)
                    Next
                Next
                For i = 1 To TieRowCount
                    For sta = currentSetup To currentSetup
                        ' Point coordinates are the station coordinates plus those differences.
                        MarkerNorth(i - 1, sta) = TieStationNorth(sta) + TieDeltaN(i - 1, sta)
                        MarkerEast(i - 1, sta) = TieStationEast(sta) + TieDeltaE(i - 1, sta)
                    Next
                Next
                computeCount = computeCount + 1
                AddStationButton.Visible = True
                inputError = 0
                duplicateFound = 0
                ' Ticks the main form's detail menu item to show that tie results exist.
                My.Forms.MainForm.DetailMenuItem.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps to the next setup while the shown number is below TieLastSetup or TieSetupCount, and
    ''' loads its stored header and rows.
    ''' </summary>
    Private Sub ForwardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForwardButton.Click
        If CDbl(SetupNumberLabel.Text) < TieLastSetup Or CDbl(SetupNumberLabel.Text) < TieSetupCount Then
            SetupNumberLabel.Text = CStr(CDbl(SetupNumberLabel.Text) + 1)
            stationCombo(0).Text = TieStationNames(CInt(SetupNumberLabel.Text))
            backsightCombo(0).Text = TieBacksightNames(CInt(SetupNumberLabel.Text))
            ' The azimuth is shown with CStr, not the four-decimal format used at load, so
            ' trailing zeros are dropped.
            azimuthText(0).Text = CStr(TieBackAzimuths(CInt(SetupNumberLabel.Text)))
            northText(0).Text = Format(TieStationNorth(CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            If northText(0).Text <> "" Then
                eastText(0).Text = Format(TieStationEast(CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            Else
                eastText(0).Text = ""
            End If
            ' All 20 rows are cleared first, so a setup with fewer rows does not keep rows left
            ' over from the one shown before.
            For SharedLoopI = 1 To 20
                pointText(SharedLoopI - 1).Text = ""
                angleText(SharedLoopI - 1).Text = ""
                distText(SharedLoopI - 1).Text = ""
            Next
            For SharedLoopI = 1 To TiesPerSetup(CInt(SetupNumberLabel.Text))
                pointText(SharedLoopI - 1).Text = MarkerNames(SharedLoopI - 1, CInt(SetupNumberLabel.Text))
                angleText(SharedLoopI - 1).Text = Format(TieAngles(SharedLoopI - 1, CInt(SetupNumberLabel.Text)), "0.0000")
                distText(SharedLoopI - 1).Text = Format(TieDistances(SharedLoopI - 1, CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Steps back one setup, never below 1, reloading the header and rows the same way as
    ''' ForwardButton.
    ''' </summary>
    Private Sub BackwardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackwardButton.Click
        If CDbl(SetupNumberLabel.Text) > 1 Then
            SetupNumberLabel.Text = CStr(CDbl(SetupNumberLabel.Text) - 1)
            stationCombo(0).Text = TieStationNames(CInt(SetupNumberLabel.Text))
            backsightCombo(0).Text = TieBacksightNames(CInt(SetupNumberLabel.Text))
            azimuthText(0).Text = CStr(TieBackAzimuths(CInt(SetupNumberLabel.Text)))
            northText(0).Text = Format(TieStationNorth(CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            eastText(0).Text = Format(TieStationEast(CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            For SharedLoopI = 1 To 20
                pointText(SharedLoopI - 1).Text = ""
                angleText(SharedLoopI - 1).Text = ""
                distText(SharedLoopI - 1).Text = ""
            Next
            For SharedLoopI = 1 To TiesPerSetup(CInt(SetupNumberLabel.Text))
                pointText(SharedLoopI - 1).Text = MarkerNames(SharedLoopI - 1, CInt(SetupNumberLabel.Text))
                angleText(SharedLoopI - 1).Text = Format(TieAngles(SharedLoopI - 1, CInt(SetupNumberLabel.Text)), "0.0000")
                distText(SharedLoopI - 1).Text = Format(TieDistances(SharedLoopI - 1, CInt(SetupNumberLabel.Text)), SurveyCalculator.DisplayText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts a new setup numbered one past TieLastSetup, with placeholder station and backsight
    ''' and blank header and rows. The button hides itself until the next successful compute shows
    ''' it again.
    ''' </summary>
    Private Sub AddStationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddStationButton.Click
        Beep()
        TieLastSetup = TieLastSetup + 1
        SetupNumberLabel.Text = CStr(TieLastSetup)
        AddStationButton.Visible = False
        stationCombo(0).Text = "เลือก1"
        backsightCombo(0).Text = "เลือก2"
        azimuthText(0).Text = ""
        northText(0).Text = ""
        eastText(0).Text = ""
        For SharedLoopI = 1 To 20
            pointText(SharedLoopI - 1).Text = ""
            angleText(SharedLoopI - 1).Text = ""
            distText(SharedLoopI - 1).Text = ""
        Next
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        ' When side shots exist, the row count from the last compute is added to TieTotal.
        If SideShotRowCount <> 0 Then
            TieTotal = TieTotal + TieRowCount
        End If
    End Sub

    ''' <summary>
    ''' Shared GotFocus handler for every row box: it finds the first visible page panel and lets
    ''' FindActiveRow record which row on it has focus. PointScrollBar_ValueChanged leaves just one
    ''' page visible at a time.
    ''' </summary>
    Public Sub OnTextBoxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim found As Boolean
        Dim n As Integer
        Dim box As TextBox = CType(sender, TextBox)
        box.Focus()
        found = False
        n = 0
        Do
            If pagePanels(n).Visible Then
                FindActiveRow(n)
                found = True
            End If
            n = n + 1
        Loop Until found Or n > 5
    End Sub

    ''' <summary>
    ''' Walks the row indexes from 5*page upward and sets _activeRow to the first row whose point,
    ''' angle or distance box has focus. If none has focus, _activeRow keeps its earlier value.
    ''' </summary>
    Private Sub FindActiveRow(ByVal page As Integer)
        Dim angleFocused As Boolean
        Dim pointFocused As Boolean
        Dim distFocused As Boolean
        Dim found As Boolean = False
        Dim count As Integer
        Dim idx As Integer
        count = 0
        idx = 5 * page
        Do
            angleFocused = angleText(idx).Focused
            pointFocused = pointText(idx).Focused
            distFocused = distText(idx).Focused
            If angleFocused Then
                _activeRow = idx
                found = True
            ElseIf pointFocused Then
                _activeRow = idx
                found = True
            ElseIf distFocused Then
                _activeRow = idx
                found = True
            End If
            If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
                Me.Visible = False
            End If
            count = count + 1
            idx = idx + 1
        Loop Until found Or count > 5
        ' A point box in the first row of a page turns InputPanel1 on, which maximises the window
        ' through InputPanel1_EnabledChanged.
        If _activeRow Mod 5 = 0 And pointFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty row at _activeRow by moving the rows below it down one. A row counts as empty
    ''' by its angle box alone. Each pass looks down for the first empty row, copies the row above
    ''' into it, blanks that row and starts again, until the active row itself is empty. With rows 0
    ''' to 4 filled and row 2 active, rows 4, 3 and 2 move to 5, 4 and 3. If no empty row is found
    ''' before index 20, nothing moves.
    ''' </summary>
    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        Dim n As Integer
        'แทรก
        If _activeRow <> -1 Then
            n = 0
            Do
                n = n + 1
                If _activeRow + n = 20 Then Exit Do
                If angleText(_activeRow + n).Text = "" Then
                    pointText(_activeRow + n).Text = pointText(_activeRow + n - 1).Text
                    angleText(_activeRow + n).Text = angleText(_activeRow + n - 1).Text
                    distText(_activeRow + n).Text = distText(_activeRow + n - 1).Text
                    pointText(_activeRow + n - 1).Text = ""
                    angleText(_activeRow + n - 1).Text = ""
                    distText(_activeRow + n - 1).Text = ""
                    n = 0
                End If
            Loop While angleText(_activeRow).Text <> ""
        End If
        If SurveyCalculator.EnteredCode <> SurveyCalculator.RegisteredCode Then
            Me.Visible = False
        End If
        ' Reset so the next insert or delete acts only after a row box gets focus again.
        _activeRow = -1
    End Sub

    ''' <summary>
    ''' Removes the active row and pulls the rows below it up one. Copying stops after the first row
    ''' whose angle is empty, and reaching index 20 blanks row 19 instead. With rows 0 to 3 filled
    ''' and row 1 active, rows 2 and 3 move to 1 and 2, and row 3 ends up empty.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim n As Integer
        'ลบ
        If _activeRow <> -1 Then
            pointText(_activeRow).Text = ""
            angleText(_activeRow).Text = ""
            distText(_activeRow).Text = ""
            n = 0
            Do
                n = n + 1
                If _activeRow + n = 20 Then
                    pointText(19).Text = ""
                    angleText(19).Text = ""
                    distText(19).Text = ""
                    Exit Do
                End If
                pointText(_activeRow + n - 1).Text = pointText(_activeRow + n).Text
                angleText(_activeRow + n - 1).Text = angleText(_activeRow + n).Text
                distText(_activeRow + n - 1).Text = distText(_activeRow + n).Text
            Loop While angleText(_activeRow + n).Text <> ""
        End If
        _activeRow = -1
    End Sub

    ''' <summary>
    ''' Shows the page chosen by the scroll bar and hides the other three. Rows are created hidden,
    ''' so the five boxes of the chosen page are made visible too. The scroll value must stay within
    ''' 0 to 3.
    ''' </summary>
    Private Sub PointScrollBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PointScrollBar.ValueChanged
        Dim n As Integer
        For n = 0 To 3
            pagePanels(n).Visible = False
        Next
        For n = PointScrollBar.Value * 5 To PointScrollBar.Value * 5 + 4
            pagePanels(PointScrollBar.Value).Visible = True
            pointText(n).Visible = True
            angleText(n).Visible = True
            distText(n).Visible = True
        Next
        PointScrollBar.Focus()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' Setting DetailResetFlag makes the next activation reload setup 1. Turning InputPanel1
        ' off puts the window back to normal size through InputPanel1_EnabledChanged before the
        ' form is hidden.
        SurveyCalculator.DetailResetFlag = 1
        My.Forms.MainForm.Visible = True
        SurveyCalculator.DetailActive = 0
        InputPanel1.Enabled = False
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Maximises the window when InputPanel1 is turned on while a row box on the visible page has
    ''' focus, and restores it when the panel is turned off. The scroll bar test makes sure all four
    ''' panels exist before they are walked.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim n As Integer
        Dim k As Integer
        If InputPanel1.Enabled Then
            If PointScrollBar.Enabled Then
                For n = 0 To 3
                    If pagePanels(n).Visible Then
                        For k = 0 To 4
                            If pointText(5 * n + k).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf angleText(5 * n + k).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf distText(5 * n + k).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
        Else
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Timer1.Tick has two handlers; this one does nothing, and Timer1_Tick below builds the
    ''' remaining pages.
    ''' </summary>
    Private Sub Timer1_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Shows the Calculator form without hiding this one.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        My.Forms.Calculator.Visible = True
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Makes the default instance of this form visible.
        My.Forms.detail.Visible = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Builds pages 1 to 3. That method disposes the timer, so this work happens on a single
        ' tick.
        BuildOtherTiePages()
    End Sub

    ''' <summary>
    ''' Enter in a point box moves to the angle box of _activeRow, the row recorded when the point
    ''' box took focus.
    ''' </summary>
    Public Sub OnStaKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            angleText(_activeRow).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in an angle box moves on to the same row's distance box only when the text is numeric.
    ''' Otherwise it warns, clears the box and keeps focus there.
    ''' </summary>
    Public Sub OnAngleKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim box As TextBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            If Not IsNumeric(box.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
            Else
                distText(_activeRow).Focus()
                Exit Sub
            End If
            box.Focus()
        End If
    End Sub

    Public Sub OnDistanceKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        Dim box As TextBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(13) Then
            If IsNumeric(box.Text) Then
                ' only a distance typed since the last Enter is scaled, not one already scaled
                If box.Modified Then
                    ' Typed distances are divided by ScaleFactor when ScaleMode is set, and
                    ' multiplied by it when ScaleMode is empty. With a factor of 40, 2.5 becomes
                    ' 100 when multiplied or 0.0625 when divided; with a factor of 1 the value is
                    ' unchanged.
                    If SurveyCalculator.ScaleMode <> "" Then
                        box.Text = CStr(CDbl(box.Text) / SurveyCalculator.ScaleFactor)
                    Else
                        box.Text = CStr(SurveyCalculator.ScaleFactor * CDbl(box.Text))
                    End If
                    box.Modified = False
                End If
                ' After the last row (19) focus stays put. Otherwise it moves to the next row's
                ' point box, turning the page first when that row opens a new page.
                If _activeRow <> 19 Then
                    If (_activeRow + 1) Mod 5 <> 0 Then
                        pointText(_activeRow + 1).Focus()
                    Else
                        ' The next row opens a new page when (_activeRow+1) is a multiple of 5.
                        ' From row 4 the page works out to 0, so the scroll value becomes 1 and
                        ' focus goes to row 5.
                        page = CShort((_activeRow + 1) / 5 - 1)
                        PointScrollBar.Value = page + 1
                        pointText(_activeRow + 1).Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                box.Text = ""
                box.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the distance scale between 1 and 40. The caption reads x40 or /40 to match whether
    ''' OnDistanceKeyPress will multiply or divide, which depends on ScaleMode being empty.
    ''' </summary>
    Private Sub ScaleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleButton.Click
        If ScaleButton.Text = "x1" Then
            If SurveyCalculator.ScaleMode = "" Then
                ScaleButton.Text = "x40"
            Else
                ScaleButton.Text = "/40"
            End If
            SurveyCalculator.ScaleFactor = 40
        Else
            ScaleButton.Text = "x1"
            SurveyCalculator.ScaleFactor = 1
        End If
    End Sub
End Class
