Partial Public Class Form1
    Inherits Form

    Private RowPanels() As Panel
    Private StationTextBoxes() As TextBox
    Private AngleTextBoxes() As TextBox
    Private DistanceTextBoxes() As TextBox
    Private RowLabels() As Label

    Private Sub ShowDataFields(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Dim i As Integer
        Dim mode As String
        StartTextBox.Focus()
        If SurveyCalculator.RefreshFlag = 1 Then
            ScaleLabel.Text = "x1"
            SurveyCalculator.ZoomLevel = 1
            mode = SurveyCalculator.DisplayMode
            If mode = "ModeA" Then
                KeyBTextBox.Visible = False
                KeyATextBox.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf mode = "ModeB" Then
                KeyBTextBox.Visible = True
                KeyATextBox.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                If RoundingModule.TextKeyB <> "" Then
                    KeyBTextBox.Text = RoundingModule.TextKeyB
                End If
                If RoundingModule.TextKeyA <> "" Then
                    KeyATextBox.Text = RoundingModule.TextKeyA
                End If
            End If

            If SurveyCalculator.ClearFlag = 1 Then
                For i = 1 To 60
                    StationTextBoxes(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                NameCTextBox.Text = ""
                NameBTextBox.Text = ""
                NameDTextBox.Text = ""
                NameATextBox.Text = ""
                ScalarXTextBox.Text = ""
                ScalarAbTextBox.Text = ""
                ScalarYTextBox.Text = ""
                ScalarAcTextBox.Text = ""
                ScalarAaTextBox.Text = ""
                ScalarZTextBox.Text = ""
                ExtraTextBox.Text = ""
            ElseIf RoundingModule.IntSlotP = 2 Or RoundingModule.IntSlotP = 0 Then
                If RoundingModule.ScalarY = 0 Then
                    ScalarYTextBox.Text = ""
                Else
                    ScalarYTextBox.Text = CStr(RoundingModule.ScalarY)
                End If
                If RoundingModule.ScalarAc = 0 Then
                    ScalarAcTextBox.Text = ""
                Else
                    ScalarAcTextBox.Text = CStr(RoundingModule.ScalarAc)
                End If
                If RoundingModule.ScalarAa = 0 Then
                    ScalarAaTextBox.Text = ""
                Else
                    ScalarAaTextBox.Text = CStr(RoundingModule.ScalarAa)
                End If
                If RoundingModule.ScalarZ = 0 Then
                    ScalarZTextBox.Text = ""
                Else
                    ScalarZTextBox.Text = CStr(RoundingModule.ScalarZ)
                End If
                If RoundingModule.ScalarAb = 0 Then
                    ScalarAbTextBox.Text = ""
                Else
                    ScalarAbTextBox.Text = Format(RoundingModule.ScalarAb, "0.0000")
                End If
                If RoundingModule.ScalarX = 0 Then
                    ScalarXTextBox.Text = ""
                Else
                    ScalarXTextBox.Text = Format(RoundingModule.ScalarX, "0.0000")
                End If
                If RoundingModule.NameC = "" Then
                    NameCTextBox.Text = ""
                Else
                    NameCTextBox.Text = RoundingModule.NameC
                End If
                If RoundingModule.NameB = "" Then
                    NameBTextBox.Text = ""
                Else
                    NameBTextBox.Text = RoundingModule.NameB
                End If
                If RoundingModule.NameD = "" Then
                    NameDTextBox.Text = ""
                Else
                    NameDTextBox.Text = RoundingModule.NameD
                End If
                If RoundingModule.NameA = "" Then
                    NameATextBox.Text = ""
                Else
                    NameATextBox.Text = RoundingModule.NameA
                End If
                If RoundingModule.IntSlotG > 0 Then
                    For i = 1 To RoundingModule.IntSlotG
                        StationTextBoxes(i - 1).Text = RoundingModule.LabelArray(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.SeriesN(i - 1), "0.0000")
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.SeriesE(i - 1), SurveyCalculator.DisplayText)
                    Next i
                Else
                    For i = 1 To 60
                        StationTextBoxes(i - 1).Text = ""
                        AngleTextBoxes(i - 1).Text = ""
                        DistanceTextBoxes(i - 1).Text = ""
                    Next i
                End If
            Else
                For i = 1 To 60
                    StationTextBoxes(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                NameCTextBox.Text = ""
                NameBTextBox.Text = ""
                NameDTextBox.Text = ""
                NameATextBox.Text = ""
                ScalarXTextBox.Text = ""
                ScalarAbTextBox.Text = ""
                ScalarYTextBox.Text = ""
                ScalarAcTextBox.Text = ""
                ScalarAaTextBox.Text = ""
                ScalarZTextBox.Text = ""
                ExtraTextBox.Text = ""
            End If
            SurveyCalculator.RefreshFlag = 0
        End If
    End Sub

    Private Sub UpdateRowVisibility(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim mode As String
        If SurveyCalculator.CurrentSystem = SurveyCalculator.LastSystem Then
            BuildRowControls()
            mode = SurveyCalculator.DisplayMode
            If mode = "ModeA" Then
                KeyBTextBox.Visible = False
                KeyATextBox.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf mode = "ModeB" Then
                KeyBTextBox.Visible = True
                KeyATextBox.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                If RoundingModule.TextKeyB <> "" Then
                    KeyBTextBox.Text = RoundingModule.TextKeyB
                End If
                If RoundingModule.TextKeyA <> "" Then
                    KeyATextBox.Text = RoundingModule.TextKeyA
                End If
            End If
            RowPanels(0).Visible = True
            For i = 0 To 3
                StationTextBoxes(i).Visible = True
                AngleTextBoxes(i).Visible = True
                DistanceTextBoxes(i).Visible = True
            Next i
            SurveyCalculator.ZoomLevel = 1
            StartTextBox.Focus()
        Else
            Me.Visible = False
        End If
    End Sub

    Public Sub BuildRowControls()
        Dim panelIndex As Short
        Dim row As Short
        Dim slot As Short
        Dim rowCount As Short
        Dim i As Short
        HeaderPanel.Visible = True
        panelIndex = 0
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
            slot = panelIndex * 4 + row
            RowLabels(slot) = New Label
            StationTextBoxes(slot) = New TextBox
            AngleTextBoxes(slot) = New TextBox
            DistanceTextBoxes(slot) = New TextBox
            RowPanels(panelIndex).Controls.Add(RowLabels(slot))
            RowPanels(panelIndex).Controls.Add(StationTextBoxes(slot))
            RowPanels(panelIndex).Controls.Add(AngleTextBoxes(slot))
            RowPanels(panelIndex).Controls.Add(DistanceTextBoxes(slot))
            AddHandler StationTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler AngleTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler DistanceTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler StationTextBoxes(slot).KeyPress, AddressOf OnPinNameKeyPress
            AddHandler AngleTextBoxes(slot).KeyPress, AddressOf OnNumberKeyPress
            AddHandler DistanceTextBoxes(slot).KeyPress, AddressOf OnValueKeyPress
            RowLabels(slot).BackColor = SystemColors.Control
            RowLabels(slot).ForeColor = SystemColors.WindowText
            RowLabels(slot).Location = New Point(0, 32 + row * 24)
            RowLabels(slot).Name = "lblRow" & CStr(slot)
            RowLabels(slot).Size = New Size(23, 21)
            RowLabels(slot).Text = CStr(slot + 1)
            RowLabels(slot).TextAlign = ContentAlignment.TopCenter
            StationTextBoxes(slot).AcceptsReturn = True
            StationTextBoxes(slot).Location = New Point(24, 32 + row * 24)
            StationTextBoxes(slot).MaxLength = 0
            StationTextBoxes(slot).Name = "txtsta" & CStr(slot)
            StationTextBoxes(slot).Size = New Size(57, 21)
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
        RowPanels(0).BringToFront()
        TopControlA.BringToFront()
        TopControlB.BringToFront()
        TopControlC.BringToFront()
        If RoundingModule.TextKeyA <> "" Then
            KeyATextBox.Text = RoundingModule.TextKeyA
        End If
        If RoundingModule.TextKeyB <> "" Then
            KeyBTextBox.Text = RoundingModule.TextKeyB
        End If
        If SurveyCalculator.ClearFlag <> 1 Then
            If RoundingModule.IntSlotP = 2 Then
                If RoundingModule.ScalarY <> 0 Then
                    ScalarYTextBox.Text = CStr(RoundingModule.ScalarY)
                End If
                If RoundingModule.ScalarAc <> 0 Then
                    ScalarAcTextBox.Text = CStr(RoundingModule.ScalarAc)
                End If
                If RoundingModule.ScalarAb <> 0 Then
                    ScalarAbTextBox.Text = Format(RoundingModule.ScalarAb, "0.0000")
                End If
                If RoundingModule.ScalarAa <> 0 Then
                    ScalarAaTextBox.Text = CStr(RoundingModule.ScalarAa)
                End If
                If RoundingModule.ScalarZ <> 0 Then
                    ScalarZTextBox.Text = CStr(RoundingModule.ScalarZ)
                End If
                If RoundingModule.ScalarX <> 0 Then
                    ScalarXTextBox.Text = Format(RoundingModule.ScalarX, "0.0000")
                End If
                If RoundingModule.NameC <> "" Then
                    NameCTextBox.Text = RoundingModule.NameC
                End If
                If RoundingModule.NameB <> "" Then
                    NameBTextBox.Text = RoundingModule.NameB
                End If
                If RoundingModule.NameD <> "" Then
                    NameDTextBox.Text = RoundingModule.NameD
                End If
                If RoundingModule.NameA <> "" Then
                    NameATextBox.Text = RoundingModule.NameA
                End If
                If RoundingModule.IntSlotG > 0 Then
                    If RoundingModule.IntSlotG <= 4 Then
                        rowCount = CShort(RoundingModule.IntSlotG)
                    Else
                        rowCount = 4
                    End If
                    For i = 1 To rowCount
                        StationTextBoxes(i - 1).Text = RoundingModule.LabelArray(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.SeriesN(i - 1), "0.0000")
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.SeriesE(i - 1), SurveyCalculator.DisplayText)
                    Next i
                End If
            End If
        End If
    End Sub
End Class
