''' <summary>
''' Provides a data-entry and calculation form for a closed traverse of up to 50 stations, where
''' each row holds a station name, an observed angle and a distance. Load builds the first page of
''' five rows through BuildFirstPinPage, and Timer1_Tick builds the other nine pages through
''' BuildOtherPinPages. PinScrollBar then shows one page at a time, and the focus handlers record
''' the focused row in _selectedIndex for the Insert, Delete and Enter-key handlers.
''' ComputeButton_Click checks the header and rows, copies them into RoundingModule arrays, spreads
''' the angular misclosure, derives azimuths, scaled distances and north and east differences,
''' adjusts them to close, accumulates coordinates and reports the accuracy. State is shared with
''' the rest of the program through RoundingModule and SurveyCalculator fields such as choice,
''' NewData, Method, fac and TraverseKind, and Activated reloads or clears the form only after
''' CloseButton_Click has set choice to 1.
''' </summary>
Public Class closet
    ''' <summary>
    ''' One panel per page of five rows; all panels share one location, so only the one made visible
    ''' shows.
    ''' </summary>
    Private PinPagePanels() As System.Windows.Forms.Panel
    ''' <summary>
    ''' Station-name boxes indexed by row 0 to 49; row k sits on page k \ 5 and matches txtangle,
    ''' txtDist and PinRowLabels at the same index.
    ''' </summary>
    Private Txtsta() As TextBox
    Private txtangle() As TextBox
    Private txtDist() As TextBox
    Private PinRowLabels() As System.Windows.Forms.Label
    ''' <summary>
    ''' Row of the pin box that last had focus, set by LocateFocusedRow; Insert and Delete reset it
    ''' to -1. The Enter-key handlers index the arrays with it, so it must hold 0 to 49 when they
    ''' run.
    ''' </summary>
    Public _selectedIndex As Integer
    ''' <summary>
    ''' These three counters each end one past the number of leading filled boxes in their column,
    ''' as counted by ComputeButton_Click.
    ''' </summary>
    Public _staCount As Integer
    Public _angleCount As Integer
    Public _distCount As Integer
    ''' <summary>
    ''' These three flags hold 0 or 1 during ComputeButton_Click; a 1 stops the computation once
    ''' every message of that stage has been shown.
    ''' </summary>
    Private _duplicateFlag As Object
    Private _headerError As Object
    ''' <summary>
    ''' Rounded angular misclosure in whole seconds, reduced modulo the station count; its sign
    ''' follows the misclosure because Mod keeps the sign of the dividend.
    ''' </summary>
    Private _remainder As Long
    Private _rowError As Object

    Sub New()
        ' Upper bounds of 10 and 50 give 11 panel slots and 51 row slots, but controls are only
        ' ever created for panels 0 to 9 and rows 0 to 49, so index 50 stays Nothing.
        ReDim PinPagePanels(10)
        ReDim Txtsta(50)
        ReDim txtangle(50)
        ReDim txtDist(50)
        ReDim PinRowLabels(50)
        Call InitializeComponent()

    End Sub

    Private Sub closet_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim rowNo As Integer
        ' This handler runs on every activation, but the reload below happens only when
        ' CloseButton_Click has set choice to 1; setting choice back to 0 at the end keeps later
        ' activations from overwriting what the user typed.
        ComputeButton.Focus()
        If SurveyCalculator.choice = 1 Then
            ' The scale toggle is reset to x1 together with fac = 1, so a reopened form does not
            ' scale new distances by a factor of 40 left over from earlier use.
            ScaleButton.Text = "x1"
            SurveyCalculator.fac = 1
            ' The named method hides the K and mean height inputs; an empty Method shows them and
            ' refills them with the text saved by the last successful computation.
            Select Case SurveyCalculator.Method
                Case "เดินรอบ"
                    KBox.Visible = False
                    HeightBox.Visible = False
                    Label5.Visible = False
                    Label6.Visible = False
                Case ""
                    KBox.Visible = True
                    HeightBox.Visible = True
                    Label5.Visible = True
                    Label6.Visible = True
                    If RoundingModule.KFactorText <> "" Then
                        KBox.Text = RoundingModule.KFactorText
                    End If
                    If RoundingModule.MeanHeightText <> "" Then
                        HeightBox.Text = RoundingModule.MeanHeightText
                    End If
            End Select
            ' NewData = 1 clears every row and header box; otherwise a saved traverse of kind 0 or
            ' 1 is restored, and any other kind clears the form. The loops over all 50 rows expect
            ' BuildOtherPinPages to have created pages 1 to 9 already.
            If SurveyCalculator.NewData = 1 Then
                For rowNo = 1 To 50
                    Txtsta(rowNo - 1).Text = ""
                    txtangle(rowNo - 1).Text = ""
                    txtDist(rowNo - 1).Text = ""
                Next
                NorthingBox.Text = ""
                EastingBox.Text = ""
                AzimuthBox.Text = ""
                BacksightBox.Text = ""
            ElseIf RoundingModule.TraverseKind = 1 Or RoundingModule.TraverseKind = 0 Then
                ' A stored value of zero is shown as an empty box rather than as 0.
                If RoundingModule.ClosedStartN <> 0 Then
                    NorthingBox.Text = CStr(RoundingModule.ClosedStartN)
                Else
                    NorthingBox.Text = ""
                End If
                If RoundingModule.ClosedStartE = 0 Then
                    EastingBox.Text = ""
                Else
                    EastingBox.Text = CStr(RoundingModule.ClosedStartE)
                End If
                If RoundingModule.ClosedStartAzimuth <> 0 Then
                    AzimuthBox.Text = Format(RoundingModule.ClosedStartAzimuth, "0.0000")
                Else
                    AzimuthBox.Text = ""
                End If
                If RoundingModule.ClosedBacksightName <> "" Then
                    BacksightBox.Text = RoundingModule.ClosedBacksightName
                Else
                    BacksightBox.Text = ""
                End If
                ' Only rows 0 to TraverseCount - 1 are written, and later rows keep whatever text
                ' they had; angles are shown with four decimals and distances in the
                ' SurveyCalculator.DisplayText format.
                If RoundingModule.TraverseCount > 0 Then
                    For rowNo = 1 To RoundingModule.TraverseCount
                        Txtsta(rowNo - 1).Text = RoundingModule.TraverseNames(rowNo - 1)
                        txtangle(rowNo - 1).Text = Format(RoundingModule.TraverseAngles(rowNo - 1), "0.0000")
                        txtDist(rowNo - 1).Text = Format(RoundingModule.TraverseDistances(rowNo - 1), SurveyCalculator.DisplayText)
                    Next
                Else
                    For rowNo = 1 To 50
                        Txtsta(rowNo - 1).Text = ""
                        txtangle(rowNo - 1).Text = ""
                        txtDist(rowNo - 1).Text = ""
                    Next
                End If
            Else
                For rowNo = 1 To 50
                    Txtsta(rowNo - 1).Text = ""
                    txtangle(rowNo - 1).Text = ""
                    txtDist(rowNo - 1).Text = ""
                Next
                NorthingBox.Text = ""
                EastingBox.Text = ""
                AzimuthBox.Text = ""
                BacksightBox.Text = ""
            End If
            SurveyCalculator.choice = 0
        End If

    End Sub

    Private Sub closet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Rows are built only when SurveyCalculator.Status equals Stat; otherwise the form hides
        ' itself at once.
        If SurveyCalculator.Status = SurveyCalculator.Stat Then
            ' The progress gauge is raised above the other controls so it shows while the later
            ' pages are built.
            ProgressGauge.BringToFront()
            Select Case SurveyCalculator.Method
                Case "เดินรอบ"
                    KBox.Visible = False
                    HeightBox.Visible = False
                    Label5.Visible = False
                    Label6.Visible = False
                Case ""
                    KBox.Visible = True
                    HeightBox.Visible = True
                    Label5.Visible = True
                    Label6.Visible = True
                    If RoundingModule.KFactorText <> "" Then
                        KBox.Text = RoundingModule.KFactorText
                    End If
                    If RoundingModule.MeanHeightText <> "" Then
                        HeightBox.Text = RoundingModule.MeanHeightText
                    End If
            End Select
            ' Only page 0 is built here; Timer1_Tick later calls BuildOtherPinPages for rows 5 to
            ' 49, so code must not touch rows past the first page before then.
            Call BuildFirstPinPage()
            PinPagePanels(0).Visible = True
            ' SharedLoopI is a module-level counter that ComputeButton_Click also uses, and it
            ' holds 5 after this loop; rows 0 to 4 must be made visible because new boxes start
            ' hidden.
            RoundingModule.SharedLoopI = 0
            Do
                Txtsta(RoundingModule.SharedLoopI).Visible = True
                txtangle(RoundingModule.SharedLoopI).Visible = True
                txtDist(RoundingModule.SharedLoopI).Visible = True
                RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
            Loop While RoundingModule.SharedLoopI <= 4
            ComputeButton.Focus()
            ' fac starts at 1, so distances are taken as typed until ScaleButton is pressed.
            SurveyCalculator.fac = 1
        Else
            Me.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Creates panel 0 with rows 0 to 4 and wires their focus and Enter-key handlers. It then
    ''' prefills the header boxes and up to five rows from RoundingModule when a saved closed
    ''' traverse (TraverseKind 1) exists and NewData is not 1.
    ''' </summary>
    Public Sub BuildFirstPinPage()
        Dim count, index, row, slot As Short
        PinScrollBar.Visible = True
        index = 0
        PinPagePanels(index) = New System.Windows.Forms.Panel()
        Me.Controls.Add(PinPagePanels(index))
        PinPagePanels(index).BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        PinPagePanels(index).Location = New System.Drawing.Point(11, 75)
        PinPagePanels(index).Name = "" & CStr(index) & ")"
        PinPagePanels(index).Size = New System.Drawing.Size(209, 169)
        PinPagePanels(index).Visible = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi

        '< label and textbox>
        For row = 0 To 4
            ' slot = index * 5 + row maps a page and row to the shared array index; index is 0
            ' here, so the slots are 0 to 4.
            slot = index * 5 + row
            PinRowLabels(slot) = New System.Windows.Forms.Label()
            Txtsta(slot) = New System.Windows.Forms.TextBox()
            txtangle(slot) = New System.Windows.Forms.TextBox()
            txtDist(slot) = New System.Windows.Forms.TextBox()
            PinPagePanels(index).Controls.Add(PinRowLabels(slot))
            PinPagePanels(index).Controls.Add(Txtsta(slot))
            PinPagePanels(index).Controls.Add(txtangle(slot))
            PinPagePanels(index).Controls.Add(txtDist(slot))
            AddHandler Txtsta(slot).GotFocus, AddressOf OnPinBoxGotFocus
            AddHandler Txtsta(slot).KeyPress, AddressOf OnStaBoxKeyPress
            AddHandler txtangle(slot).KeyPress, AddressOf OnAngleBoxKeyPress
            AddHandler txtDist(slot).KeyPress, AddressOf OnDistBoxKeyPress
            AddHandler txtangle(slot).GotFocus, AddressOf OnPinBoxGotFocus
            AddHandler txtDist(slot).GotFocus, AddressOf OnPinBoxGotFocus
            PinRowLabels(slot).BackColor = System.Drawing.SystemColors.Control
            PinRowLabels(slot).ForeColor = System.Drawing.SystemColors.WindowText
            ' Rows are stacked 24 pixels apart from y = 32, so row 4 sits at y = 128; the columns
            ' are the label at x 0, station at 24, angle at 80 and distance at 144.
            PinRowLabels(slot).Location = New System.Drawing.Point(0, 32 + row * 24)
            PinRowLabels(slot).Name = "" & CStr(slot)
            PinRowLabels(slot).Size = New System.Drawing.Size(23, 21)
            PinRowLabels(slot).Text = CStr(slot + 1)
            PinRowLabels(slot).TextAlign = System.Drawing.ContentAlignment.TopCenter
            Txtsta(slot).AcceptsReturn = True
            Txtsta(slot).Location = New System.Drawing.Point(24, 32 + row * 24)
            Txtsta(slot).MaxLength = 0
            Txtsta(slot).Name = "txtsta" & CStr(slot)
            Txtsta(slot).Size = New System.Drawing.Size(57, 21)
            ' TabIndex works out to 8 + 3 * slot, which gives station, angle and distance
            ' consecutive stops: slot 0 uses 8, 9 and 10, and slot 1 uses 11, 12 and 13.
            Txtsta(slot).TabIndex = 7 + slot + (2 * slot + 1)
            ' Boxes start hidden; Load and PinScrollBar_ValueChanged make the rows of the shown
            ' page visible.
            Txtsta(slot).Visible = False
            txtDist(slot).AcceptsReturn = True
            txtDist(slot).Location = New System.Drawing.Point(144, 32 + row * 24)
            txtDist(slot).MaxLength = 0
            txtDist(slot).Name = "txtdist" & CStr(slot)
            txtDist(slot).Size = New System.Drawing.Size(57, 21)
            txtDist(slot).TabIndex = 7 + slot + (2 * slot + 1) + 2
            txtDist(slot).Visible = False
            txtangle(slot).AcceptsReturn = True
            txtangle(slot).Location = New System.Drawing.Point(80, 32 + row * 24)
            txtangle(slot).MaxLength = 0
            txtangle(slot).Name = "txtangle" & CStr(slot)
            txtangle(slot).Size = New System.Drawing.Size(65, 21)
            txtangle(slot).TabIndex = 7 + slot + (2 * slot + 1) + 1
            txtangle(slot).Visible = False
        Next
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' Page 0 and the three column headings are brought above the other controls that share
        ' their area.
        PinPagePanels(0).BringToFront()
        PinLabel.BringToFront()
        DistLabel.BringToFront()
        AngleLabel.BringToFront()

        ' The K and height text are restored whatever NewData holds; coordinates and rows are
        ' restored only for a saved closed traverse.
        If RoundingModule.MeanHeightText <> "" Then
            HeightBox.Text = RoundingModule.MeanHeightText
        End If
        If RoundingModule.KFactorText <> "" Then
            KBox.Text = RoundingModule.KFactorText
        End If
        If SurveyCalculator.NewData <> 1 Then
            If RoundingModule.TraverseKind = 1 Then
                If RoundingModule.ClosedStartN <> 0 Then
                    NorthingBox.Text = CStr(RoundingModule.ClosedStartN)
                End If
                If RoundingModule.ClosedStartE <> 0 Then
                    EastingBox.Text = CStr(RoundingModule.ClosedStartE)
                End If
                If RoundingModule.ClosedStartAzimuth <> 0 Then
                    AzimuthBox.Text = Format(RoundingModule.ClosedStartAzimuth, "0.0000")
                End If
                If RoundingModule.ClosedBacksightName <> "" Then
                    BacksightBox.Text = RoundingModule.ClosedBacksightName
                End If
                If RoundingModule.TraverseCount > 0 Then
                    ' At most five rows fit on page 0; for example, a saved TraverseCount of 8
                    ' fills rows 0 to 4 here, and BuildOtherPinPages fills rows 5 to 7.
                    If RoundingModule.TraverseCount <= 5 Then
                        count = RoundingModule.TraverseCount
                    Else
                        count = 5
                    End If
                    For index = 1 To count
                        Txtsta(index - 1).Text = RoundingModule.TraverseNames(index - 1)
                        txtangle(index - 1).Text = Format(RoundingModule.TraverseAngles(index - 1), "0.0000")
                        txtDist(index - 1).Text = Format(RoundingModule.TraverseDistances(index - 1), SurveyCalculator.DisplayText)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates pages 1 to 9 (rows 5 to 49) the same way BuildFirstPinPage builds page 0, advancing
    ''' ProgressGauge as it goes, and then fills saved rows from the sixth onward for a closed
    ''' traverse.
    ''' </summary>
    Public Sub BuildOtherPinPages()
        Dim index, row, slot As Short
        ' The scroll bar stays disabled during the build because PinScrollBar_ValueChanged and
        ' InputPanel1_EnabledChanged walk all ten panels, and those panels do not exist until this
        ' loop ends.
        PinScrollBar.Enabled = False
        PinScrollBar.Visible = True
        ' Disposing Timer1 first stops further ticks, so the pages are built only once.
        Timer1.Dispose()
        ProgressGauge.Value = 10
        For index = 1 To 9
            ' The gauge steps to 30, 50, 70 and 80 at pages 3, 5, 7 and 9, and then to 90 and 100
            ' after the loop.
            Select Case index
                Case 7
                    ProgressGauge.Value = 70
                Case 9
                    ProgressGauge.Value = 80
                Case 5
                    ProgressGauge.Value = 50
                Case 3
                    ProgressGauge.Value = 30
            End Select
            PinPagePanels(index) = New System.Windows.Forms.Panel()
            Me.Controls.Add(PinPagePanels(index))
            PinPagePanels(index).BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
            PinPagePanels(index).Location = New System.Drawing.Point(11, 75)
            PinPagePanels(index).Name = "" & CStr(index) & ")"
            PinPagePanels(index).Size = New System.Drawing.Size(209, 169)
            PinPagePanels(index).Visible = False
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi

            '< label and textbox>
            For row = 0 To 4
                ' Page 3, for example, holds slots 15 to 19, and its labels show slot + 1, so 16
                ' to 20.
                slot = index * 5 + row
                PinRowLabels(slot) = New System.Windows.Forms.Label()
                Txtsta(slot) = New System.Windows.Forms.TextBox()
                txtangle(slot) = New System.Windows.Forms.TextBox()
                txtDist(slot) = New System.Windows.Forms.TextBox()
                PinPagePanels(index).Controls.Add(PinRowLabels(slot))
                PinPagePanels(index).Controls.Add(Txtsta(slot))
                PinPagePanels(index).Controls.Add(txtangle(slot))
                PinPagePanels(index).Controls.Add(txtDist(slot))
                AddHandler Txtsta(slot).GotFocus, AddressOf OnPinBoxGotFocus
                AddHandler txtangle(slot).GotFocus, AddressOf OnPinBoxGotFocus
                AddHandler txtDist(slot).GotFocus, AddressOf OnPinBoxGotFocus
                AddHandler Txtsta(slot).KeyPress, AddressOf OnStaBoxKeyPress
                AddHandler txtangle(slot).KeyPress, AddressOf OnAngleBoxKeyPress
                AddHandler txtDist(slot).KeyPress, AddressOf OnDistBoxKeyPress
                PinRowLabels(slot).BackColor = System.Drawing.SystemColors.Control
                PinRowLabels(slot).ForeColor = System.Drawing.SystemColors.WindowText
                PinRowLabels(slot).Location = New System.Drawing.Point(0, 32 + row * 24)
                PinRowLabels(slot).Name = "" & CStr(slot)
                PinRowLabels(slot).Size = New System.Drawing.Size(23, 21)
                PinRowLabels(slot).Text = CStr(slot + 1)
                PinRowLabels(slot).TextAlign = System.Drawing.ContentAlignment.TopCenter
                Txtsta(slot).AcceptsReturn = True
                Txtsta(slot).Location = New System.Drawing.Point(24, 32 + row * 24)
                Txtsta(slot).MaxLength = 0
                Txtsta(slot).Name = "txtsta" & CStr(slot)
                Txtsta(slot).Size = New System.Drawing.Size(57, 21)
                ' This uses the same 8 + 3 * slot tab order as page 0, so slot 49 ends on stops
                ' 155, 156 and 157.
                Txtsta(slot).TabIndex = 7 + slot + (2 * slot + 1)
                Txtsta(slot).Visible = False
                txtDist(slot).AcceptsReturn = True
                txtDist(slot).Location = New System.Drawing.Point(144, 32 + row * 24)
                txtDist(slot).MaxLength = 0
                txtDist(slot).Name = "txtdist" & CStr(slot)
                txtDist(slot).Size = New System.Drawing.Size(57, 21)
                txtDist(slot).TabIndex = 7 + slot + (2 * slot + 1) + 2
                txtDist(slot).Visible = False
                txtangle(slot).AcceptsReturn = True
                txtangle(slot).Location = New System.Drawing.Point(80, 32 + row * 24)
                txtangle(slot).MaxLength = 0
                txtangle(slot).Name = "txtangle" & CStr(slot)
                txtangle(slot).Size = New System.Drawing.Size(65, 21)
                txtangle(slot).TabIndex = 7 + slot + (2 * slot + 1) + 1
                txtangle(slot).Visible = False
            Next
        Next
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' Page 0 and the column headings are brought to the front again once the new panels have
        ' been added at the same location.
        PinPagePanels(0).BringToFront()
        PinLabel.BringToFront()
        DistLabel.BringToFront()
        AngleLabel.BringToFront()
        ProgressGauge.Value = 90
        PinScrollBar.Enabled = True
        ' The loop starts at 6 because BuildFirstPinPage already filled rows 1 to 5 (slots 0 to
        ' 4); for example, TraverseCount 12 fills slots 5 to 11 here.
        If RoundingModule.TraverseKind = 1 Then
            If RoundingModule.TraverseCount > 5 Then
                For index = 6 To RoundingModule.TraverseCount
                    Txtsta(index - 1).Text = RoundingModule.TraverseNames(index - 1)
                    txtangle(index - 1).Text = Format(RoundingModule.TraverseAngles(index - 1), "0.0000")
                    txtDist(index - 1).Text = Format(RoundingModule.TraverseDistances(index - 1), SurveyCalculator.DisplayText)
                Next
            End If
        End If
        ProgressGauge.Value = 100
        ProgressGauge.Visible = False
    End Sub

    ''' <summary>
    ''' Shows only the page numbered by PinScrollBar.Value; for example, value 3 shows panel 3 and
    ''' makes rows 15 to 19 visible. Focus then goes to the scroll bar itself.
    ''' </summary>
    Private Sub PinScrollBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PinScrollBar.ValueChanged
        Dim p As Integer

        For p = 0 To 9
            PinPagePanels(p).Visible = False
        Next
        For p = PinScrollBar.Value * 5 To PinScrollBar.Value * 5 + 4
            PinPagePanels(PinScrollBar.Value).Visible = True
            Txtsta(p).Visible = True
            txtangle(p).Visible = True
            txtDist(p).Visible = True
        Next
        PinScrollBar.Focus()
    End Sub

    ''' <summary>
    ''' Opens an empty row at _selectedIndex by shifting the rows below it down by one, judging a
    ''' row empty by its angle box. Each pass scans down from the selection to the first empty angle
    ''' box, moves the row above it into it and restarts, until the selected row itself has been
    ''' moved and cleared. For example, with rows 2 to 4 filled and row 5 empty, selecting 2 moves 4
    ''' to 5, 3 to 4 and 2 to 3, leaving row 2 blank. If every angle box from the selection to row
    ''' 49 is filled, the scan passes 49 and nothing moves.
    ''' </summary>
    Private Sub InsertButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        If _selectedIndex <> -1 Then
            RoundingModule.SharedLoopI = 0
            Do
                RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
                If _selectedIndex + RoundingModule.SharedLoopI > 49 Then Exit Do
                If txtangle(_selectedIndex + RoundingModule.SharedLoopI).Text = "" Then
                    Txtsta(_selectedIndex + RoundingModule.SharedLoopI).Text = Txtsta(_selectedIndex + RoundingModule.SharedLoopI - 1).Text
                    txtangle(_selectedIndex + RoundingModule.SharedLoopI).Text = txtangle(_selectedIndex + RoundingModule.SharedLoopI - 1).Text
                    txtDist(_selectedIndex + RoundingModule.SharedLoopI).Text = txtDist(_selectedIndex + RoundingModule.SharedLoopI - 1).Text
                    Txtsta(_selectedIndex + RoundingModule.SharedLoopI - 1).Text = ""
                    txtangle(_selectedIndex + RoundingModule.SharedLoopI - 1).Text = ""
                    txtDist(_selectedIndex + RoundingModule.SharedLoopI - 1).Text = ""
                    ' Resetting the counter to 0 restarts the scan from the selection after each
                    ' move.
                    RoundingModule.SharedLoopI = 0
                End If
            Loop While txtangle(_selectedIndex).Text <> ""
        End If
        ' With the selection cleared, the next Insert or Delete needs a row to be focused first.
        _selectedIndex = -1
    End Sub

    ''' <summary>
    ''' Clears the selected row and pulls each following row up by one until an empty angle box has
    ''' been copied upward. For example, with rows 2 to 4 filled, deleting 2 copies 3 to 2, 4 to 3
    ''' and the empty row 5 to 4. Reaching past row 49 clears row 49, since there is no row 50 to
    ''' copy from.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim rowShift As Integer
        If _selectedIndex <> -1 Then
            Txtsta(_selectedIndex).Text = ""
            txtangle(_selectedIndex).Text = ""
            txtDist(_selectedIndex).Text = ""
            rowShift = 0
            Do
                rowShift = rowShift + 1
                If _selectedIndex + rowShift > 49 Then
                    Txtsta(49).Text = ""
                    txtangle(49).Text = ""
                    txtDist(49).Text = ""
                    Exit Do
                End If
                Txtsta(_selectedIndex + rowShift - 1).Text = Txtsta(_selectedIndex + rowShift).Text
                txtangle(_selectedIndex + rowShift - 1).Text = txtangle(_selectedIndex + rowShift).Text
                txtDist(_selectedIndex + rowShift - 1).Text = txtDist(_selectedIndex + rowShift).Text
            Loop While txtangle(_selectedIndex + rowShift).Text <> ""
        End If
        _selectedIndex = -1
    End Sub

    ''' <summary>
    ''' Checks the input and then runs the closed-traverse adjustment into RoundingModule and
    ''' reports the result. Every checking stage that finds an error shows its messages and returns
    ''' before anything is stored.
    ''' </summary>
    Private Sub ComputeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComputeButton.Click
        Dim count As Integer
        Beep()
        _staCount = 0
        _angleCount = 0
        _distCount = 0
        ' Each column is counted from the top until its first empty box, which leaves the counter
        ' one past the filled rows; for example, stations in rows 0 to 3 stop at 5. When all 50
        ' are filled, the counter reaches 51 and the loop exits before reading slot 50, which has
        ' no control.
        Do
            _staCount = _staCount + 1
            If _staCount = 51 And Not Txtsta(49).Text = "" Then Exit Do
        Loop While Txtsta(_staCount - 1).Text <> ""
        Do
            _angleCount = _angleCount + 1
            If _angleCount = 51 And Not txtangle(49).Text = "" Then Exit Do
        Loop While txtangle(_angleCount - 1).Text <> ""
        Do
            _distCount = _distCount + 1
            If _distCount = 51 And Not txtDist(49).Text = "" Then Exit Do
        Loop While txtDist(_distCount - 1).Text <> ""
        ' count is the largest of the three filled lengths, so a column shorter than the others
        ' shows up as a missing value in the row checks below.
        If _staCount < _angleCount Then
            If _angleCount < _distCount Then
                count = _distCount - 1
            Else
                count = _angleCount - 1
            End If
        Else
            If _staCount < _distCount Then
                count = _distCount - 1
            Else
                count = _staCount - 1
            End If
        End If

        ' At least three rows are required; with count 2 or less, a prompt is shown and nothing is
        ' computed.
        If count <= 2 Then
            MessageBox.Show("กรุณาป้อนหมุดตั้งแต่ 3 หมุดขึ้นไป", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        _duplicateFlag = 0
        _rowError = 0
        _headerError = 0
        ' K and mean height are checked only for the empty Method, which is the only case that
        ' uses them. Every header check runs even after an earlier one fails, so several prompts
        ' can appear, and focus ends on the last failing box.
        If SurveyCalculator.Method = "" Then
            If KBox.Text = "" Then
                _headerError = 1
                MessageBox.Show("กรุณาป้อนค่า K", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KBox.Focus()
            ElseIf Not IsNumeric(KBox.Text) Then
                _headerError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KBox.Focus()
            End If
            If HeightBox.Text = "" Then
                _headerError = 1
                MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                HeightBox.Focus()
            ElseIf Not IsNumeric(HeightBox.Text) Then
                _headerError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                HeightBox.Focus()
            End If
        End If
        If BacksightBox.Text = "" Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            BacksightBox.Focus()
        End If
        If AzimuthBox.Text = "" Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าภาคทิศ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            AzimuthBox.Focus()
        ElseIf Not IsNumeric(AzimuthBox.Text) Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            AzimuthBox.Focus()
        End If
        If NorthingBox.Text = "" Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัด N", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            NorthingBox.Focus()
        ElseIf Not IsNumeric(NorthingBox.Text) Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            NorthingBox.Focus()
        End If
        If EastingBox.Text = "" Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าพิกัด E", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            EastingBox.Focus()
        ElseIf Not IsNumeric(EastingBox.Text) Then
            _headerError = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            EastingBox.Focus()
        End If
        If _headerError = 1 Then Exit Sub

        ' Rows 1 to count are checked for an empty station name and for an empty or non-numeric
        ' angle and distance. Each failure scrolls to that row's page, for example row 7 gives
        ' Fix(6 / 5) = page 1, and then focuses the box.
        For RoundingModule.SharedLoopI = 1 To count
            If Txtsta(RoundingModule.SharedLoopI - 1).Text = "" Then
                _rowError = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 5))
                Txtsta(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If txtangle(RoundingModule.SharedLoopI - 1).Text = "" Then
                _rowError = 1
                MessageBox.Show("กรุณาป้อนค่ามุมราบ ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 5))
                txtangle(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(txtangle(RoundingModule.SharedLoopI - 1).Text) Then
                _rowError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 5))
                txtangle(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If txtDist(RoundingModule.SharedLoopI - 1).Text = "" Then
                _rowError = 1
                MessageBox.Show("กรุณาป้อนระยะทาง ลำดับที่ " & CStr(RoundingModule.SharedLoopI), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 5))
                txtDist(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(txtDist(RoundingModule.SharedLoopI - 1).Text) Then
                _rowError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 5))
                txtDist(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
        Next
        If _rowError = 1 Then Exit Sub

        ' Compares each station name with every later one among the first count rows; a match
        ' scrolls to the page of the later row and focuses it. Each duplicate pair raises its own
        ' prompt before the method returns.
        For RoundingModule.SharedLoopI = 1 To count - 1
            For RoundingModule.SharedLoopJ = RoundingModule.SharedLoopI To count - 1
                If Txtsta(RoundingModule.SharedLoopI - 1).Text = Txtsta(RoundingModule.SharedLoopJ).Text Then
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาเปลี่ยนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    PinScrollBar.Value = CInt(Fix(RoundingModule.SharedLoopJ / 5))
                    Txtsta(RoundingModule.SharedLoopJ).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                    _duplicateFlag = 1
                End If
            Next
        Next
        If _duplicateFlag = 1 Then Exit Sub

        ' From here on the input has passed every check and is stored in RoundingModule; header
        ' values go through Val and row values through CDbl, all of them already checked by
        ' IsNumeric.
        RoundingModule.TraverseCount = count
        If SurveyCalculator.Method = "" Then
            RoundingModule.KFactorText = KBox.Text
            RoundingModule.MeanHeightText = HeightBox.Text
        End If
        RoundingModule.ClosedBacksightName = BacksightBox.Text
        RoundingModule.ClosedStartN = Val(NorthingBox.Text)
        RoundingModule.ClosedStartE = Val(EastingBox.Text)
        RoundingModule.ScaleFactorK = Val(KBox.Text)
        RoundingModule.MeanHeight = Val(HeightBox.Text)
        RoundingModule.ClosedStartAzimuth = Val(AzimuthBox.Text)
        ' Each array gets upper bound TraverseCount, one element more than there are rows;
        ' TraverseAzimuths needs that extra element because it holds the start azimuth plus one
        ' azimuth per row.
        ReDim RoundingModule.TraverseNames(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseAngles(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseDistances(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseAnglesDec(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseCorrectedAngles(RoundingModule.TraverseCount)
        ReDim RoundingModule.ClosedAngleCorrections(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseAzimuths(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseGridDistances(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseDeltaN(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseDeltaE(RoundingModule.TraverseCount)
        ReDim RoundingModule.AdjustedDeltaN(RoundingModule.TraverseCount)
        ReDim RoundingModule.AdjustedDeltaE(RoundingModule.TraverseCount)
        ReDim RoundingModule.DeltaNCorrections(RoundingModule.TraverseCount)
        ReDim RoundingModule.DeltaECorrections(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseNorth(RoundingModule.TraverseCount)
        ReDim RoundingModule.TraverseEast(RoundingModule.TraverseCount)
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TraverseNames(RoundingModule.SharedLoopI - 1) = Txtsta(RoundingModule.SharedLoopI - 1).Text
            RoundingModule.TraverseAngles(RoundingModule.SharedLoopI - 1) = CDbl(txtangle(RoundingModule.SharedLoopI - 1).Text)
            RoundingModule.TraverseDistances(RoundingModule.SharedLoopI - 1) = CDbl(txtDist(RoundingModule.SharedLoopI - 1).Text)
        Next

        ' Angles and the start azimuth are converted by SurveyCalculator.DegreesMinutesToDecimal,
        ' and all sums and corrections below work on the converted values.
        RoundingModule.ClosedStartAzimuthDeg = SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.ClosedStartAzimuth)
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TraverseAnglesDec(RoundingModule.SharedLoopI - 1) = SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.TraverseAngles(RoundingModule.SharedLoopI - 1))
        Next
        ' The interior angles of an n-sided closed figure total (n - 2) * 180, for example 360 for
        ' 4 stations; the misclosure is that total minus the measured sum.
        RoundingModule.TheoreticalAngleSum = (RoundingModule.TraverseCount - 2) * 180
        RoundingModule.AngleSum = 0
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.AngleSum = RoundingModule.AngleSum + RoundingModule.TraverseAnglesDec(RoundingModule.SharedLoopI - 1)
        Next
        ' The misclosure is spread evenly when it divides among the rows in whole seconds.
        ' Otherwise each row gets the truncated share, and the leftover seconds go one each to the
        ' first rows. For example, a rounded misclosure of 10 seconds over 4 angles gives 2.5
        ' seconds each, truncated to 2 with remainder 2, so the corrections are 3, 3, 2 and 2
        ' seconds; for -10 seconds they are -3, -3, -2 and -2.
        RoundingModule.AngleCorrectionEach = (RoundingModule.TheoreticalAngleSum - RoundingModule.AngleSum) / RoundingModule.TraverseCount
        _remainder = CLng(RoundingModule.RoundToNearestWhole((RoundingModule.TheoreticalAngleSum - RoundingModule.AngleSum) * 3600) Mod RoundingModule.TraverseCount)
        ' A zero misclosure copies the angles unchanged and leaves ClosedAngleCorrections at their
        ' ReDim default of 0.
        If RoundingModule.AngleCorrectionEach = 0 Then
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.TraverseCorrectedAngles(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseAnglesDec(RoundingModule.SharedLoopI - 1)
            Next
        ElseIf _remainder Mod RoundingModule.TraverseCount = 0 Then
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) = RoundingModule.AngleCorrectionEach
                RoundingModule.TraverseCorrectedAngles(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseAnglesDec(RoundingModule.SharedLoopI - 1) + RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1)
            Next
        Else
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) = Fix(RoundingModule.AngleCorrectionEach * 3600) / 3600
            Next
            ' Math.Abs makes a negative remainder count correctly, and the sign test below decides
            ' whether each extra second is added or taken away.
            For RoundingModule.SharedLoopI = 1 To CInt(Math.Abs(_remainder) Mod RoundingModule.TraverseCount)
                If _remainder >= 0 Then
                    RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) = RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) + 1 / 3600
                Else
                    RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) = RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1) - 1 / 3600
                End If
            Next
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.TraverseCorrectedAngles(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseAnglesDec(RoundingModule.SharedLoopI - 1) + RoundingModule.ClosedAngleCorrections(RoundingModule.SharedLoopI - 1)
            Next
        End If

        ' Each azimuth is the previous one plus the corrected angle at the station plus 180; for
        ' example, 45 plus 90 plus 180 gives 315. The inner loop brings the previous azimuth below
        ' 360 after it has formed the next one, and leg k uses azimuth k - 1, so the first leg
        ' runs on the start azimuth.
        RoundingModule.TraverseAzimuths(0) = RoundingModule.ClosedStartAzimuthDeg
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI) = RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) + RoundingModule.TraverseCorrectedAngles(RoundingModule.SharedLoopI - 1) + 180
            Do Until RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) - 360 < 0
                RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) - 360
            Loop
        Next
        ' With the empty Method, measured distances are multiplied by the height factor
        ' 6358211.105 / (6358211.105 + MeanHeight) and by K; any other method keeps them as
        ' measured, with a factor of 1.
        If SurveyCalculator.Method = "" Then
            RoundingModule.HeightFactor = 6358211.105 / (6358211.105 + RoundingModule.MeanHeight)
            RoundingModule.CombinedScaleFactor = RoundingModule.HeightFactor * RoundingModule.ScaleFactorK
        Else
            RoundingModule.CombinedScaleFactor = 1
        End If
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TraverseGridDistances(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseDistances(RoundingModule.SharedLoopI - 1) * RoundingModule.CombinedScaleFactor
        Next
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            ' 0.017453292519943278 is pi / 180, which turns the azimuth in degrees into radians
            ' for Math.Cos and Math.Sin; north differences use the cosine and east differences the
            ' sine.
            RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseGridDistances(RoundingModule.SharedLoopI - 1) * Math.Cos(RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) * 0.017453292519943278)
        Next
        RoundingModule.PlusDeltaN = 0
        RoundingModule.MinusDeltaN = 0
        RoundingModule.AbsPlusDeltaN = 0
        RoundingModule.AbsMinusDeltaN = 0
        ' Positive and negative differences are summed separately and also as absolute values; the
        ' absolute totals weight the corrections for the non-empty Method.
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            If RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1) < 0 Then
                RoundingModule.MinusDeltaN = RoundingModule.MinusDeltaN + RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1)
                RoundingModule.AbsMinusDeltaN = RoundingModule.AbsMinusDeltaN + Math.Abs(RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1))
            Else
                RoundingModule.PlusDeltaN = RoundingModule.PlusDeltaN + RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1)
                RoundingModule.AbsPlusDeltaN = RoundingModule.AbsPlusDeltaN + Math.Abs(RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1))
            End If
        Next
        RoundingModule.SumDeltaN = RoundingModule.PlusDeltaN + RoundingModule.MinusDeltaN
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseGridDistances(RoundingModule.SharedLoopI - 1) * Math.Sin(RoundingModule.TraverseAzimuths(RoundingModule.SharedLoopI - 1) * 0.017453292519943278)
        Next
        RoundingModule.PlusDeltaE = 0
        RoundingModule.MinusDeltaE = 0
        RoundingModule.AbsPlusDeltaE = 0
        RoundingModule.AbsMinusDeltaE = 0
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            If RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1) < 0 Then
                RoundingModule.MinusDeltaE = RoundingModule.MinusDeltaE + RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1)
                RoundingModule.AbsMinusDeltaE = RoundingModule.AbsMinusDeltaE + Math.Abs(RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1))
            Else
                RoundingModule.PlusDeltaE = RoundingModule.PlusDeltaE + RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1)
                RoundingModule.AbsPlusDeltaE = RoundingModule.AbsPlusDeltaE + Math.Abs(RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1))
            End If
        Next
        RoundingModule.SumDeltaE = RoundingModule.PlusDeltaE + RoundingModule.MinusDeltaE
        ' The differences of a closed traverse should sum to zero, so the total correction is the
        ' negated sum.
        RoundingModule.TotalCorrectionN = 0 - RoundingModule.SumDeltaN
        RoundingModule.TotalCorrectionE = 0 - RoundingModule.SumDeltaE
        RoundingModule.TotalDistance = 0
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.TotalDistance = RoundingModule.TotalDistance + RoundingModule.TraverseDistances(RoundingModule.SharedLoopI - 1)
        Next
        ' The empty Method shares the correction in proportion to each leg's measured distance,
        ' and the other method in proportion to each leg's absolute difference. In both cases the
        ' weights sum to one, so the adjusted differences close to zero; for example, legs of 100
        ' and 300 sharing a correction of 0.04 get 0.01 and 0.03.
        If SurveyCalculator.Method = "" Then
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.DeltaNCorrections(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseDistances(RoundingModule.SharedLoopI - 1) * RoundingModule.TotalCorrectionN / RoundingModule.TotalDistance
            Next
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.DeltaECorrections(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseDistances(RoundingModule.SharedLoopI - 1) * RoundingModule.TotalCorrectionE / RoundingModule.TotalDistance
            Next
        Else
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                ' The two absolute totals together make up the sum of all absolute north
                ' differences, which is the denominator of this weighting.
                RoundingModule.DeltaNCorrections(RoundingModule.SharedLoopI - 1) = Math.Abs(RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1)) * RoundingModule.TotalCorrectionN / (RoundingModule.AbsMinusDeltaN + RoundingModule.AbsPlusDeltaN)
            Next
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                RoundingModule.DeltaECorrections(RoundingModule.SharedLoopI - 1) = Math.Abs(RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1)) * RoundingModule.TotalCorrectionE / (RoundingModule.AbsMinusDeltaE + RoundingModule.AbsPlusDeltaE)
            Next
        End If
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.AdjustedDeltaN(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseDeltaN(RoundingModule.SharedLoopI - 1) + RoundingModule.DeltaNCorrections(RoundingModule.SharedLoopI - 1)
        Next
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
            RoundingModule.AdjustedDeltaE(RoundingModule.SharedLoopI - 1) = RoundingModule.TraverseDeltaE(RoundingModule.SharedLoopI - 1) + RoundingModule.DeltaECorrections(RoundingModule.SharedLoopI - 1)
        Next
        ' Coordinates accumulate from the start point, so index k holds the point reached after
        ' leg k, and because the adjusted differences sum to zero, the last point comes back to
        ' ClosedStartN and ClosedStartE.
        RoundingModule.TraverseNorth(0) = RoundingModule.ClosedStartN + RoundingModule.AdjustedDeltaN(0)
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount - 1
            RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) = RoundingModule.TraverseNorth(RoundingModule.SharedLoopI - 1) + RoundingModule.AdjustedDeltaN(RoundingModule.SharedLoopI)
        Next
        RoundingModule.TraverseEast(0) = RoundingModule.ClosedStartE + RoundingModule.AdjustedDeltaE(0)
        For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount - 1
            RoundingModule.TraverseEast(RoundingModule.SharedLoopI) = RoundingModule.TraverseEast(RoundingModule.SharedLoopI - 1) + RoundingModule.AdjustedDeltaE(RoundingModule.SharedLoopI)
        Next
        ' The allowed angular error is 45 seconds times the square root of the station count, for
        ' example 90 seconds for 4 stations.
        RoundingModule.AngleToleranceSec = 45 * Math.Sqrt(RoundingModule.TraverseCount)
        RoundingModule.AngleCorrectionSec = RoundingModule.RoundToNearestWhole((RoundingModule.TheoreticalAngleSum - RoundingModule.AngleSum) * 3600)
        ' The accuracy ratio is the total measured distance divided by the linear misclosure; for
        ' example, 1000 with a misclosure of 0.25 gives 1:4000.
        RoundingModule.AccuracyRatio = RoundingModule.RoundToNearestWhole(RoundingModule.TotalDistance / RoundingModule.TruncateToTenMillionths(Math.Sqrt(RoundingModule.TotalCorrectionN ^ 2 + RoundingModule.TotalCorrectionE ^ 2)))

        ' The traverse passes only when the ratio is at least 3000 and the angular error is within
        ' tolerance. An angular failure also shows the excess over tolerance, signed like the
        ' measured-minus-theoretical error. The last branch covers a ratio below 3000 with the
        ' angles in tolerance.
        If RoundingModule.AccuracyRatio >= 3000 And Math.Abs(RoundingModule.AngleCorrectionSec) <= RoundingModule.AngleToleranceSec Then
            MessageBox.Show("ACCURACY = 1: " & CStr(RoundingModule.AccuracyRatio) &
                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม " & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleSum - RoundingModule.TheoreticalAngleSum) &
                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleToleranceSec / 3600) &
                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง  " & vbCrLf & Format(RoundingModule.SumDeltaN, SurveyCalculator.DisplayText) &
                vbCrLf & "ผลรวมระยะฉากราบ " & vbCrLf & Format(RoundingModule.SumDeltaE, SurveyCalculator.DisplayText) &
                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ " & vbCrLf & Format(RoundingModule.TruncateToTenMillionths(Math.Sqrt(RoundingModule.TotalCorrectionN ^ 2 + RoundingModule.TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                "ผ่านเกณฑ์", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
        ElseIf Math.Abs(RoundingModule.AngleCorrectionSec) > RoundingModule.AngleToleranceSec Then
            MessageBox.Show("ACCURACY = 1: " & CStr(RoundingModule.AccuracyRatio) &
                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleSum - RoundingModule.TheoreticalAngleSum) &
                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleToleranceSec / 3600) &
                vbCrLf & "เกินเกณฑ์" & vbCrLf & SurveyCalculator.FormatDmsString(Math.Sign(RoundingModule.AngleSum - RoundingModule.TheoreticalAngleSum) * (Math.Abs(RoundingModule.TheoreticalAngleSum - RoundingModule.AngleSum) - RoundingModule.AngleToleranceSec / 3600)) &
                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf & Format(RoundingModule.SumDeltaN, SurveyCalculator.DisplayText) &
                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf & Format(RoundingModule.SumDeltaE, SurveyCalculator.DisplayText) &
                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf & Format(RoundingModule.TruncateToTenMillionths(Math.Sqrt(RoundingModule.TotalCorrectionN ^ 2 + RoundingModule.TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            MessageBox.Show("ACCURACY = 1: " & CStr(RoundingModule.AccuracyRatio) &
                vbCrLf & vbCrLf & "ค่าความคลาดเคลื่อนทางมุม  " & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleSum - RoundingModule.TheoreticalAngleSum) &
                vbCrLf & "ค่าที่ยอมรับได้" & vbCrLf & SurveyCalculator.FormatDmsString(RoundingModule.AngleToleranceSec / 3600) &
                vbCrLf & vbCrLf & "ผลรวมระยะฉากตั้ง" & vbCrLf & Format(RoundingModule.SumDeltaN, SurveyCalculator.DisplayText) &
                vbCrLf & "ผลรวมระยะฉากราบ" & vbCrLf & Format(RoundingModule.SumDeltaE, SurveyCalculator.DisplayText) &
                vbCrLf & "ค่าความคลาดเคลื่อนบรรจบ" & vbCrLf & Format(RoundingModule.TruncateToTenMillionths(Math.Sqrt(RoundingModule.TotalCorrectionN ^ 2 + RoundingModule.TotalCorrectionE ^ 2)), SurveyCalculator.DisplayText),
                "ไม่ผ่านเกณฑ์ !", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        ' Marking the data as a saved closed traverse lets Activated and BuildFirstPinPage restore
        ' it next time, and the main menu item is checked to match.
        RoundingModule.TraverseKind = 1
        SurveyCalculator.NewData = 0
        My.Forms.MainForm.ClosedTraverseMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' Each header box enables InputPanel1 when it gains focus and disables it when it loses focus.
    ''' Enter (character 13) checks the box and moves on in the order backsight, N, E, azimuth,
    ''' first station, or K, height, scale button.
    ''' </summary>
    Private Sub BacksightBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BacksightBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub BacksightBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BacksightBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' An empty name keeps focus in this box instead of moving on.
            If BacksightBox.Text <> "" Then
                NorthingBox.Focus()
            Else
                MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                BacksightBox.Text = ""
                BacksightBox.Focus()
            End If
        End If
    End Sub

    Private Sub KBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub BacksightBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BacksightBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub KBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles KBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' A non-numeric K is cleared and refocused; only a numeric value moves on to the
            ' height box.
            If Not IsNumeric(KBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                KBox.Text = ""
                KBox.Focus()
            Else
                HeightBox.Focus()
            End If
        End If

    End Sub

    Private Sub KBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub HeightBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeightBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub HeightBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles HeightBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(HeightBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                HeightBox.Text = ""
                HeightBox.Focus()
            Else
                ' Height is the last box in its chain, so focus goes to ScaleButton and the input
                ' panel is closed.
                ScaleButton.Focus()
                InputPanel1.Enabled = False
            End If
        End If
    End Sub

    Private Sub HeightBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeightBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub EastingBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EastingBox.GotFocus

        InputPanel1.Enabled = True
    End Sub

    Private Sub EastingBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EastingBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(EastingBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                EastingBox.Text = ""
                EastingBox.Focus()
            Else
                AzimuthBox.Focus()
            End If

        End If
    End Sub

    Private Sub EastingBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EastingBox.LostFocus
        InputPanel1.Enabled = False

    End Sub

    Private Sub AzimuthBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AzimuthBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub AzimuthBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AzimuthBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(AzimuthBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                AzimuthBox.Text = ""
                AzimuthBox.Focus()
            Else
                Txtsta(0).Focus()
            End If
        End If
    End Sub

    Private Sub AzimuthBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AzimuthBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub NorthingBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NorthingBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub NorthingBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NorthingBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(NorthingBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                NorthingBox.Text = ""
                NorthingBox.Focus()
            Else
                EastingBox.Focus()
            End If
        End If

    End Sub

    Private Sub NorthingBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NorthingBox.LostFocus
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Finds the visible page and lets LocateFocusedRow record which of its rows holds focus; once
    ''' a visible panel is found, the search stops.
    ''' </summary>
    Public Sub OnPinBoxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim found As Boolean
        Dim index As Integer
        Dim box As TextBox = CType(sender, TextBox)

        box.Focus()
        found = False
        index = 0
        Do
            If PinPagePanels(index).Visible Then
                LocateFocusedRow(index)
                found = True
            End If
            index = index + 1
        Loop Until found Or index > 11
    End Sub

    ''' <summary>
    ''' Uses _selectedIndex rather than the sender, so it relies on OnPinBoxGotFocus having set it
    ''' when this box took focus. Enter with an empty name stays here; otherwise focus moves to the
    ''' angle box of the same row.
    ''' </summary>
    Public Sub OnStaBoxKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim pinBox As TextBox = CType(sender, TextBox)
        If e.KeyChar = Chr(13) Then
            If Txtsta(_selectedIndex).Text = "" Then
                MessageBox.Show("กรุณาป้อนชื่อหมุด", "Warning!!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Txtsta(_selectedIndex).Text = ""
                Txtsta(_selectedIndex).Focus()
            Else
                txtangle(_selectedIndex).Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Enter a non-numeric angle is cleared, and a numeric one moves focus to the distance box
    ''' of the selected row.
    ''' </summary>
    Public Sub OnAngleBoxKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim pinBox As TextBox = CType(sender, TextBox)
        If e.KeyChar = Chr(13) Then
            If Not IsNumeric(pinBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                pinBox.Text = ""
                pinBox.Focus()
            Else
                txtDist(_selectedIndex).Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Enter, a freshly typed distance is scaled by SurveyCalculator.fac, multiplied for the
    ''' empty Method and divided otherwise, matching the x40 or /40 caption of ScaleButton; for
    ''' example, with fac 40, typing 25 gives 1000 or 0.625.
    ''' </summary>
    Public Sub OnDistBoxKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        Dim pinBox As TextBox = CType(sender, TextBox)
        If e.KeyChar = Chr(13) Then
            If Not IsNumeric(pinBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                pinBox.Text = ""
                pinBox.Focus()
            Else
                If pinBox.Modified Then
                    If SurveyCalculator.Method = "" Then
                        pinBox.Text = CStr(SurveyCalculator.fac * CDbl(pinBox.Text))
                    Else
                        pinBox.Text = CStr(CDbl(pinBox.Text) / SurveyCalculator.fac)
                    End If
                    ' Clearing Modified keeps a second Enter from scaling the same value again.
                    pinBox.Modified = False
                End If
                ' Focus moves to the next row's station box. After the last row of a page, for
                ' example row 4, the scroll bar first moves to page (4 + 1) / 5 - 1 + 1 = 1 so
                ' that row 5 is visible. Row 49 has no next row, so focus stays there.
                If _selectedIndex <> 49 Then
                    If (_selectedIndex + 1) Mod 5 = 0 Then
                        page = CShort((_selectedIndex + 1) / 5 - 1)
                        PinScrollBar.Value = page + 1
                        Txtsta(_selectedIndex + 1).Focus()
                    Else
                        Txtsta(_selectedIndex + 1).Focus()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks rows from the page's first row, 5 * panelIndex, for a focused box and stores the
    ''' first match in _selectedIndex; if no box is focused, _selectedIndex keeps its old value.
    ''' </summary>
    Private Sub LocateFocusedRow(ByVal panelIndex As Integer)
        Dim angleFocused, staFocused, distFocused, found As Boolean
        Dim tries, index As Integer
        found = False
        tries = 0
        index = 5 * panelIndex
        Do
            angleFocused = txtangle(index).Focused
            staFocused = Txtsta(index).Focused
            distFocused = txtDist(index).Focused
            If angleFocused Then
                _selectedIndex = index
                found = True
            ElseIf staFocused Then
                _selectedIndex = index
                found = True
            ElseIf distFocused Then
                _selectedIndex = index
                found = True
            End If
            tries = tries + 1
            index = index + 1
        Loop Until found Or tries > 5
        ' staFocused comes from the last row examined, so this opens the input panel only when the
        ' station box of a page's first row holds focus.
        If _selectedIndex Mod 5 = 0 And staFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Setting choice to 1 makes the next Activated reload or clear the form; the form is hidden
    ''' rather than closed, so its built pages are kept.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        SurveyCalculator.choice = 1

        My.Forms.MainForm.Visible = True

        Me.InputPanel1.Enabled = False

        Me.Visible = False

    End Sub

    ''' <summary>
    ''' The form is maximised when the input panel opens while a pin box on the visible page has
    ''' focus, and it returns to normal size whenever the panel closes. The check is skipped while
    ''' PinScrollBar is disabled, which is while pages 1 to 9 are being built.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim i, j As Short
        If InputPanel1.Enabled = True Then
            If PinScrollBar.Enabled = True Then
                For i = 0 To 9
                    If PinPagePanels(i).Visible = True Then
                        For j = 0 To 4
                            If Txtsta(5 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf txtangle(5 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf txtDist(5 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
        Else
            Me.WindowState = FormWindowState.Normal

        End If
    End Sub

    ''' <summary>
    ''' Opens the Calculator form without hiding this one.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        My.Forms.Calculator.Visible = True
    End Sub

    ''' <summary>
    ''' Builds the remaining pages after the form has been shown; BuildOtherPinPages disposes the
    ''' timer, so this runs once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        BuildOtherPinPages()

    End Sub

    ''' <summary>
    ''' Toggles fac between 1 and 40. The caption reads x40 for the empty Method, which multiplies
    ''' distances, and /40 otherwise, which divides them in OnDistBoxKeyPress.
    ''' </summary>
    Private Sub ScaleButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScaleButton.Click
        If ScaleButton.Text = "x1" Then
            If SurveyCalculator.Method <> "" Then
                ScaleButton.Text = "/40"
            Else
                ScaleButton.Text = "x40"
            End If
            SurveyCalculator.fac = 40
        Else
            ScaleButton.Text = "x1"
            SurveyCalculator.fac = 1
        End If
    End Sub

End Class
