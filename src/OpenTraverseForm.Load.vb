Partial Public Class OpenTraverseForm
    Inherits Form

    ''' <summary>
    ''' Runs on every activation but does work only while SurveyCalculator.RefreshFlag is 1, and
    ''' sets it back to 0 at the end, so the fields are repainted once per refresh request rather
    ''' than on every focus change. It resets btn1 and UnitFactor and applies the display mode. Then
    ''' it either blanks the grid or reloads it from RoundingModule, depending on ClearFlag and
    ''' TraverseKind.
    ''' </summary>
    Private Sub ShowDataFields(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Dim i As Integer
        Dim mode As String
        btncompute.Focus()
        If SurveyCalculator.RefreshFlag = 1 Then
            btn1.Text = "x1"
            SurveyCalculator.UnitFactor = 1
            mode = SurveyCalculator.DisplayMode
            ' Mode A hides the two extra inputs and their captions, while mode B shows them and
            ' restores their saved text. Any other mode value leaves their visibility as it was.
            If mode = "ModeA" Then
                DataK.Visible = False
                DataHAv.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf mode = "ModeB" Then
                DataK.Visible = True
                DataHAv.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                ' Empty saved text is skipped, so a value already in the box is kept rather than
                ' wiped.
                If RoundingModule.KFactorText <> "" Then
                    DataK.Text = RoundingModule.KFactorText
                End If
                If RoundingModule.MeanHeightText <> "" Then
                    DataHAv.Text = RoundingModule.MeanHeightText
                End If
            End If

            ' A clear request wins over any stored traverse: every one of the 60 rows and all
            ' start and end fields are blanked. This loop, like the ones below, touches slots 0 to
            ' 59, so all fifteen row pages must already have been built.
            If SurveyCalculator.ClearFlag = 1 Then
                For i = 1 To 60
                    StationTextBoxes(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                DataName1.Text = ""
                DataName2.Text = ""
                DataName3.Text = ""
                DataName4.Text = ""
                DataAzimuthOut.Text = ""
                DataAzimuthIn.Text = ""
                DataNIn.Text = ""
                DataEIn.Text = ""
                DataNOut.Text = ""
                DataEOut.Text = ""
                NameLine.Text = ""
            ElseIf RoundingModule.TraverseKind = 2 Or RoundingModule.TraverseKind = 0 Then
                If RoundingModule.OpenEndN = 0 Then
                    DataNIn.Text = ""
                Else
                    DataNIn.Text = CStr(RoundingModule.OpenEndN)
                End If
                If RoundingModule.OpenEndE = 0 Then
                    DataEIn.Text = ""
                Else
                    DataEIn.Text = CStr(RoundingModule.OpenEndE)
                End If
                If RoundingModule.OpenStartN = 0 Then
                    DataNOut.Text = ""
                Else
                    DataNOut.Text = CStr(RoundingModule.OpenStartN)
                End If
                If RoundingModule.OpenStartE = 0 Then
                    DataEOut.Text = ""
                Else
                    DataEOut.Text = CStr(RoundingModule.OpenStartE)
                End If
                If RoundingModule.OpenEndAzimuth = 0 Then
                    DataAzimuthIn.Text = ""
                Else
                    ' Azimuths are shown with four decimals, so 45.5 becomes "45.5000".
                    DataAzimuthIn.Text = Format(RoundingModule.OpenEndAzimuth, "0.0000")
                End If
                If RoundingModule.OpenStartAzimuth = 0 Then
                    DataAzimuthOut.Text = ""
                Else
                    DataAzimuthOut.Text = Format(RoundingModule.OpenStartAzimuth, "0.0000")
                End If
                If RoundingModule.OpenBacksightName = "" Then
                    DataName1.Text = ""
                Else
                    DataName1.Text = RoundingModule.OpenBacksightName
                End If
                If RoundingModule.OpenStartName = "" Then
                    DataName2.Text = ""
                Else
                    DataName2.Text = RoundingModule.OpenStartName
                End If
                If RoundingModule.OpenEndName = "" Then
                    DataName3.Text = ""
                Else
                    DataName3.Text = RoundingModule.OpenEndName
                End If
                If RoundingModule.OpenForesightName = "" Then
                    DataName4.Text = ""
                Else
                    DataName4.Text = RoundingModule.OpenForesightName
                End If
                ' Only rows 1 to TraverseCount are written, and rows past the count keep whatever
                ' text they held. With no saved rows, the whole grid is blanked instead.
                If RoundingModule.TraverseCount > 0 Then
                    For i = 1 To RoundingModule.TraverseCount
                        StationTextBoxes(i - 1).Text = RoundingModule.TraverseNames(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.TraverseAngles(i - 1), "0.0000")
                        ' Distances use the format string held in SurveyCalculator.DisplayText,
                        ' while angles always use four decimals.
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.TraverseDistances(i - 1), SurveyCalculator.DisplayText)
                    Next i
                Else
                    For i = 1 To 60
                        StationTextBoxes(i - 1).Text = ""
                        AngleTextBoxes(i - 1).Text = ""
                        DistanceTextBoxes(i - 1).Text = ""
                    Next i
                End If
            Else
                ' Any other traverse kind gets the same full blanking as a clear request,
                ' including NameLine.
                For i = 1 To 60
                    StationTextBoxes(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                DataName1.Text = ""
                DataName2.Text = ""
                DataName3.Text = ""
                DataName4.Text = ""
                DataAzimuthOut.Text = ""
                DataAzimuthIn.Text = ""
                DataNIn.Text = ""
                DataEIn.Text = ""
                DataNOut.Text = ""
                DataEOut.Text = ""
                NameLine.Text = ""
            End If
            ' Clearing the flag here makes later activations skip this whole refresh until
            ' something sets it to 1 again.
            SurveyCalculator.RefreshFlag = 0
        End If
    End Sub

    ''' <summary>
    ''' When the current system matches the last one, this builds and shows only the first page of
    ''' four rows; otherwise the form hides itself. The remaining pages come from
    ''' BuildOtherTraversePages, so until that runs only slots 0 to 3 exist.
    ''' </summary>
    Private Sub OpenTraverseForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim mode As String
        If SurveyCalculator.CurrentSystem = SurveyCalculator.LastSystem Then
            BuildFirstTraversePage()
            mode = SurveyCalculator.DisplayMode
            If mode = "ModeA" Then
                DataK.Visible = False
                DataHAv.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf mode = "ModeB" Then
                DataK.Visible = True
                DataHAv.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                If RoundingModule.KFactorText <> "" Then
                    DataK.Text = RoundingModule.KFactorText
                End If
                If RoundingModule.MeanHeightText <> "" Then
                    DataHAv.Text = RoundingModule.MeanHeightText
                End If
            End If
            ' BuildFirstTraversePage leaves the panel and its boxes hidden, and they are shown
            ' here only after the mode-dependent fields are set.
            RowPanels(0).Visible = True
            For i = 0 To 3
                StationTextBoxes(i).Visible = True
                AngleTextBoxes(i).Visible = True
                DistanceTextBoxes(i).Visible = True
            Next i
            SurveyCalculator.UnitFactor = 1
            btncompute.Focus()
        Else
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Creates page 0: one panel holding four rows (slots 0 to 3), each a number label plus
    ''' station, angle and distance boxes. It then fills the start and end fields and up to four
    ''' rows from RoundingModule. BuildOtherTraversePages repeats the same layout and handlers for
    ''' slots 4 to 59, and both must agree so the scroll bar can swap pages in place.
    ''' </summary>
    Public Sub BuildFirstTraversePage()
        Dim panelIndex As Short
        Dim row As Short
        Dim slot As Short
        Dim rowCount As Short
        Dim i As Short
        VScrollBar1.Visible = True
        panelIndex = 0
        ' Every page panel uses the same location and size, so the pages sit on top of one another
        ' and only visibility decides which one is seen.
        RowPanels(panelIndex) = New Panel
        Me.Controls.Add(RowPanels(panelIndex))
        RowPanels(panelIndex).BackColor = Color.FromArgb(192, 192, 255)
        RowPanels(panelIndex).Location = New Point(7, 68)
        RowPanels(panelIndex).Name = "pnlRows(" & CStr(panelIndex) & ")"
        RowPanels(panelIndex).Size = New Size(216, 130)
        RowPanels(panelIndex).Visible = False
        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        For row = 0 To 3
            ' With panelIndex fixed at 0 the slot equals the row. Later pages use the same slot
            ' formula with panelIndex 1 to 14.
            slot = panelIndex * 4 + row
            RowLabels(slot) = New Label
            StationTextBoxes(slot) = New TextBox
            AngleTextBoxes(slot) = New TextBox
            DistanceTextBoxes(slot) = New TextBox
            RowPanels(panelIndex).Controls.Add(RowLabels(slot))
            RowPanels(panelIndex).Controls.Add(StationTextBoxes(slot))
            RowPanels(panelIndex).Controls.Add(AngleTextBoxes(slot))
            RowPanels(panelIndex).Controls.Add(DistanceTextBoxes(slot))
            ' All boxes share one GotFocus handler, while key presses go to a separate handler per
            ' column, so station names, angles and distances can be checked differently.
            AddHandler StationTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler AngleTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler DistanceTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler StationTextBoxes(slot).KeyPress, AddressOf OnPinNameKeyPress
            AddHandler AngleTextBoxes(slot).KeyPress, AddressOf OnRowAngleKeyPress
            AddHandler DistanceTextBoxes(slot).KeyPress, AddressOf OnRowDistanceKeyPress
            RowLabels(slot).BackColor = SystemColors.Control
            RowLabels(slot).ForeColor = SystemColors.WindowText
            ' Rows are 24 pixels apart starting at y = 32, so row 3 sits at y = 104 inside the
            ' 130-pixel-high panel. The box columns start at x = 24, 80 and 144.
            RowLabels(slot).Location = New Point(0, 32 + row * 24)
            RowLabels(slot).Name = "lblRow" & CStr(slot)
            RowLabels(slot).Size = New Size(23, 21)
            ' Labels show 1-based row numbers, so slot 0 reads "1".
            RowLabels(slot).Text = CStr(slot + 1)
            RowLabels(slot).TextAlign = ContentAlignment.TopCenter
            StationTextBoxes(slot).AcceptsReturn = True
            StationTextBoxes(slot).Location = New Point(24, 32 + row * 24)
            StationTextBoxes(slot).MaxLength = 0
            StationTextBoxes(slot).Name = "txtsta" & CStr(slot)
            StationTextBoxes(slot).Size = New Size(57, 21)
            ' The tab order works out to 3*slot + 8 for the station box, +9 for the angle and +10
            ' for the distance. For example, slot 1 gets 11, 12 and 13, so Tab moves across a row
            ' before dropping to the next one.
            StationTextBoxes(slot).TabIndex = 7 + slot + (2 * slot + 1)
            StationTextBoxes(slot).Visible = False
            DistanceTextBoxes(slot).AcceptsReturn = True
            DistanceTextBoxes(slot).Location = New Point(144, 32 + row * 24)
            DistanceTextBoxes(slot).MaxLength = 0
            DistanceTextBoxes(slot).Name = "txtdist" & CStr(slot)
            DistanceTextBoxes(slot).Size = New Size(57, 21)
            DistanceTextBoxes(slot).TabIndex = 7 + slot + (2 * slot + 1) + 2
            DistanceTextBoxes(slot).Visible = False
            AngleTextBoxes(slot).AcceptsReturn = True
            AngleTextBoxes(slot).Location = New Point(80, 32 + row * 24)
            AngleTextBoxes(slot).MaxLength = 0
            AngleTextBoxes(slot).Name = "txtangle" & CStr(slot)
            AngleTextBoxes(slot).Size = New Size(65, 21)
            AngleTextBoxes(slot).TabIndex = 7 + slot + (2 * slot + 1) + 1
            AngleTextBoxes(slot).Visible = False
        Next row
        Me.AutoScaleDimensions = New SizeF(96.0F, 96.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' The panel is raised first and the column headers after it, so the headers stay in front
        ' of the panel that overlaps them.
        RowPanels(0).BringToFront()
        lblst.BringToFront()
        lblangle.BringToFront()
        lbldist.BringToFront()
        ' These two values are copied whatever the display mode, so the boxes are already filled
        ' if mode B later shows them.
        If RoundingModule.MeanHeightText <> "" Then
            DataHAv.Text = RoundingModule.MeanHeightText
        End If
        If RoundingModule.KFactorText <> "" Then
            DataK.Text = RoundingModule.KFactorText
        End If
        ' Unlike ShowDataFields, this prefills only kind 2, not kind 0. Zero numbers and empty
        ' names are skipped, leaving those boxes at their current text.
        If SurveyCalculator.ClearFlag <> 1 Then
            If RoundingModule.TraverseKind = 2 Then
                If RoundingModule.OpenEndN <> 0 Then
                    DataNIn.Text = CStr(RoundingModule.OpenEndN)
                End If
                If RoundingModule.OpenEndE <> 0 Then
                    DataEIn.Text = CStr(RoundingModule.OpenEndE)
                End If
                If RoundingModule.OpenEndAzimuth <> 0 Then
                    DataAzimuthIn.Text = Format(RoundingModule.OpenEndAzimuth, "0.0000")
                End If
                If RoundingModule.OpenStartN <> 0 Then
                    DataNOut.Text = CStr(RoundingModule.OpenStartN)
                End If
                If RoundingModule.OpenStartE <> 0 Then
                    DataEOut.Text = CStr(RoundingModule.OpenStartE)
                End If
                If RoundingModule.OpenStartAzimuth <> 0 Then
                    DataAzimuthOut.Text = Format(RoundingModule.OpenStartAzimuth, "0.0000")
                End If
                If RoundingModule.OpenBacksightName <> "" Then
                    DataName1.Text = RoundingModule.OpenBacksightName
                End If
                If RoundingModule.OpenStartName <> "" Then
                    DataName2.Text = RoundingModule.OpenStartName
                End If
                If RoundingModule.OpenEndName <> "" Then
                    DataName3.Text = RoundingModule.OpenEndName
                End If
                If RoundingModule.OpenForesightName <> "" Then
                    DataName4.Text = RoundingModule.OpenForesightName
                End If
                If RoundingModule.TraverseCount > 0 Then
                    ' Only four row boxes exist at this point, so the count is capped at 4. With a
                    ' TraverseCount of 7, rows 1 to 4 are filled here and rows 5 to 7 by
                    ' BuildOtherTraversePages.
                    If RoundingModule.TraverseCount <= 4 Then
                        rowCount = CShort(RoundingModule.TraverseCount)
                    Else
                        rowCount = 4
                    End If
                    For i = 1 To rowCount
                        StationTextBoxes(i - 1).Text = RoundingModule.TraverseNames(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.TraverseAngles(i - 1), "0.0000")
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.TraverseDistances(i - 1), SurveyCalculator.DisplayText)
                    Next i
                End If
            End If
        End If
    End Sub
End Class
