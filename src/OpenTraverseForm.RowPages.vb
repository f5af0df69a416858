Partial Public Class OpenTraverseForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates pages 1 to 14 (slots 4 to 59) with the same panel, row layout, tab formula and
    ''' handlers as BuildFirstTraversePage, advancing ProgressBar1 as it goes. It then fills saved
    ''' rows 5 onward. Only after that does it enable the scroll bar that switches between the 15
    ''' pages.
    ''' </summary>
    Public Sub BuildOtherTraversePages()
        Dim panelIndex As Short
        Dim pageIndex As Short
        Dim boxIndex As Short
        Dim rowNumber As Short
        ' Disposing Timer1 first stops it from raising further ticks.
        Timer1.Dispose()
        VScrollBar1.Visible = True
        ProgressBar1.Value = 10
        For panelIndex = 1 To 14
            ' The progress bar moves from 10 to 20, 40, 60 and 80 as panels 3, 6, 9 and 12 are
            ' started. It reaches 90 after the loop and 100 when done.
            Select Case panelIndex
                Case 3
                    ProgressBar1.Value = 20
                Case 6
                    ProgressBar1.Value = 40
                Case 9
                    ProgressBar1.Value = 60
                Case 12
                    ProgressBar1.Value = 80
            End Select
            RowPanels(panelIndex) = New Panel
            Me.Controls.Add(RowPanels(panelIndex))
            RowPanels(panelIndex).BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
            RowPanels(panelIndex).Location = New System.Drawing.Point(7, 68)
            RowPanels(panelIndex).Name = "" & panelIndex & ")"
            RowPanels(panelIndex).Size = New System.Drawing.Size(216, 130)
            RowPanels(panelIndex).Visible = False
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            For pageIndex = 0 To 3
                ' The slot is panel*4 + row, so panel 3 row 2 is slot 14 and its label reads "15".
                ' Panel 14 row 3 is slot 59, the last visible row.
                boxIndex = CShort(panelIndex * 4 + pageIndex)
                RowLabels(boxIndex) = New Label
                StationTextBoxes(boxIndex) = New TextBox
                AngleTextBoxes(boxIndex) = New TextBox
                DistanceTextBoxes(boxIndex) = New TextBox
                RowPanels(panelIndex).Controls.Add(RowLabels(boxIndex))
                RowPanels(panelIndex).Controls.Add(StationTextBoxes(boxIndex))
                RowPanels(panelIndex).Controls.Add(AngleTextBoxes(boxIndex))
                RowPanels(panelIndex).Controls.Add(DistanceTextBoxes(boxIndex))
                AddHandler StationTextBoxes(boxIndex).GotFocus, New System.EventHandler(AddressOf OnBoxEntered)
                AddHandler AngleTextBoxes(boxIndex).GotFocus, New System.EventHandler(AddressOf OnBoxEntered)
                AddHandler DistanceTextBoxes(boxIndex).GotFocus, New System.EventHandler(AddressOf OnBoxEntered)
                AddHandler StationTextBoxes(boxIndex).KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf OnPinNameKeyPress)
                AddHandler AngleTextBoxes(boxIndex).KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf OnRowAngleKeyPress)
                AddHandler DistanceTextBoxes(boxIndex).KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf OnRowDistanceKeyPress)

                RowLabels(boxIndex).BackColor = System.Drawing.SystemColors.Control
                RowLabels(boxIndex).ForeColor = System.Drawing.SystemColors.WindowText
                RowLabels(boxIndex).Location = New System.Drawing.Point(0, 32 + pageIndex * 24)
                RowLabels(boxIndex).Name = "" & boxIndex
                RowLabels(boxIndex).Size = New System.Drawing.Size(23, 21)
                RowLabels(boxIndex).Text = CStr(boxIndex + 1)
                RowLabels(boxIndex).TextAlign = System.Drawing.ContentAlignment.TopCenter

                StationTextBoxes(boxIndex).AcceptsReturn = True
                StationTextBoxes(boxIndex).Location = New System.Drawing.Point(24, 32 + pageIndex * 24)
                StationTextBoxes(boxIndex).MaxLength = 0
                StationTextBoxes(boxIndex).Name = "txtsta" & boxIndex
                StationTextBoxes(boxIndex).Size = New System.Drawing.Size(57, 21)
                ' This uses the same tab formula as page 0, so slot 59 gets 185, 186 and 187 for
                ' the station, angle and distance boxes.
                StationTextBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1)
                StationTextBoxes(boxIndex).Visible = False

                DistanceTextBoxes(boxIndex).AcceptsReturn = True
                DistanceTextBoxes(boxIndex).Location = New System.Drawing.Point(144, 32 + pageIndex * 24)
                DistanceTextBoxes(boxIndex).MaxLength = 0
                DistanceTextBoxes(boxIndex).Name = "txtdist" & boxIndex
                DistanceTextBoxes(boxIndex).Size = New System.Drawing.Size(57, 21)
                DistanceTextBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 2
                DistanceTextBoxes(boxIndex).Visible = False

                AngleTextBoxes(boxIndex).AcceptsReturn = True
                AngleTextBoxes(boxIndex).Location = New System.Drawing.Point(80, 32 + pageIndex * 24)
                AngleTextBoxes(boxIndex).MaxLength = 0
                AngleTextBoxes(boxIndex).Name = "txtangle" & boxIndex
                AngleTextBoxes(boxIndex).Size = New System.Drawing.Size(65, 21)
                AngleTextBoxes(boxIndex).TabIndex = 7 + boxIndex + (2 * boxIndex + 1) + 1
                AngleTextBoxes(boxIndex).Visible = False
            Next pageIndex
        Next panelIndex
        ' slot 60: an unseen, always empty row after row 59, so a full page can be probed and shifted up
        StationTextBoxes(60) = New TextBox
        AngleTextBoxes(60) = New TextBox
        DistanceTextBoxes(60) = New TextBox
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        RowPanels(0).BringToFront()
        lblst.BringToFront()
        lblangle.BringToFront()
        lbldist.BringToFront()
        ProgressBar1.Value = 90
        ' BuildFirstTraversePage already filled rows 1 to 4, so this fills rows 5 to TraverseCount
        ' for kind 2. Unlike the first page, ClearFlag is not checked here.
        If RoundingModule.TraverseKind = 2 Then
            If RoundingModule.TraverseCount > 4 Then
                For rowNumber = 5 To RoundingModule.TraverseCount
                    StationTextBoxes(rowNumber - 1).Text = RoundingModule.TraverseNames(rowNumber - 1)
                    AngleTextBoxes(rowNumber - 1).Text = Format(RoundingModule.TraverseAngles(rowNumber - 1), "0.0000")
                    DistanceTextBoxes(rowNumber - 1).Text = Format(RoundingModule.TraverseDistances(rowNumber - 1), SurveyCalculator.DisplayText)
                Next rowNumber
            End If
        End If
        ' The scroll bar becomes usable only now, after all 15 panels exist, because its handler
        ' touches every one of them.
        VScrollBar1.Enabled = True
        ProgressBar1.Value = 100
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the page whose number equals the scroll bar value. All 15 panels are hidden, then
    ''' panel Value and its four rows are made visible; for example, Value 2 shows slots 8 to 11,
    ''' labelled 9 to 12. Value must stay between 0 and 14, since it indexes RowPanels directly.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        Dim index As Integer
        For index = 0 To 14
            RowPanels(index).Visible = False
        Next index
        Dim firstBox As Integer = VScrollBar1.Value * 4
        Dim lastBox As Integer = VScrollBar1.Value * 4 + 3
        For index = firstBox To lastBox
            ' The boxes are created hidden, so each one must be made visible here as well as its
            ' panel. A hidden panel also hides its boxes, so they need no hiding when the page
            ' changes.
            RowPanels(VScrollBar1.Value).Visible = True
            StationTextBoxes(index).Visible = True
            AngleTextBoxes(index).Visible = True
            DistanceTextBoxes(index).Visible = True
        Next index
        ' Returning focus to the scroll bar keeps it as the active control, rather than one of the
        ' boxes just shown.
        VScrollBar1.Focus()
    End Sub

End Class
