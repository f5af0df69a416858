Partial Public Class OpenTraverseForm
    Inherits Form

    Private Sub ShowDataFields(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Dim i As Integer
        Dim mode As String
        btncompute.Focus()
        If SurveyCalculator.RefreshFlag = 1 Then
            btn1.Text = "x1"
            SurveyCalculator.UnitFactor = 1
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
                If RoundingModule.TextKeyB <> "" Then
                    DataK.Text = RoundingModule.TextKeyB
                End If
                If RoundingModule.TextKeyA <> "" Then
                    DataHAv.Text = RoundingModule.TextKeyA
                End If
            End If

            If SurveyCalculator.ClearFlag = 1 Then
                For i = 1 To 60
                    TB11(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                DataName1.Text = ""
                DataName2.Text = ""
                DataName3.Text = ""
                DataName4.Text = ""
                ElevNOut.Text = ""
                ElevNIn.Text = ""
                DataNIn.Text = ""
                DataEIn.Text = ""
                DataNOut.Text = ""
                DataEOut.Text = ""
                NameLine.Text = ""
            ElseIf RoundingModule.IntSlotP = 2 Or RoundingModule.IntSlotP = 0 Then
                If RoundingModule.ScalarY = 0 Then
                    DataNIn.Text = ""
                Else
                    DataNIn.Text = CStr(RoundingModule.ScalarY)
                End If
                If RoundingModule.ScalarAc = 0 Then
                    DataEIn.Text = ""
                Else
                    DataEIn.Text = CStr(RoundingModule.ScalarAc)
                End If
                If RoundingModule.ScalarAa = 0 Then
                    DataNOut.Text = ""
                Else
                    DataNOut.Text = CStr(RoundingModule.ScalarAa)
                End If
                If RoundingModule.ScalarZ = 0 Then
                    DataEOut.Text = ""
                Else
                    DataEOut.Text = CStr(RoundingModule.ScalarZ)
                End If
                If RoundingModule.ScalarAb = 0 Then
                    ElevNIn.Text = ""
                Else
                    ElevNIn.Text = Format(RoundingModule.ScalarAb, "0.0000")
                End If
                If RoundingModule.ScalarX = 0 Then
                    ElevNOut.Text = ""
                Else
                    ElevNOut.Text = Format(RoundingModule.ScalarX, "0.0000")
                End If
                If RoundingModule.NameC = "" Then
                    DataName1.Text = ""
                Else
                    DataName1.Text = RoundingModule.NameC
                End If
                If RoundingModule.NameB = "" Then
                    DataName2.Text = ""
                Else
                    DataName2.Text = RoundingModule.NameB
                End If
                If RoundingModule.NameD = "" Then
                    DataName3.Text = ""
                Else
                    DataName3.Text = RoundingModule.NameD
                End If
                If RoundingModule.NameA = "" Then
                    DataName4.Text = ""
                Else
                    DataName4.Text = RoundingModule.NameA
                End If
                If RoundingModule.IntSlotG > 0 Then
                    For i = 1 To RoundingModule.IntSlotG
                        TB11(i - 1).Text = RoundingModule.LabelArray(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.SeriesN(i - 1), "0.0000")
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.SeriesE(i - 1), SurveyCalculator.DisplayText)
                    Next i
                Else
                    For i = 1 To 60
                        TB11(i - 1).Text = ""
                        AngleTextBoxes(i - 1).Text = ""
                        DistanceTextBoxes(i - 1).Text = ""
                    Next i
                End If
            Else
                For i = 1 To 60
                    TB11(i - 1).Text = ""
                    AngleTextBoxes(i - 1).Text = ""
                    DistanceTextBoxes(i - 1).Text = ""
                Next i
                DataName1.Text = ""
                DataName2.Text = ""
                DataName3.Text = ""
                DataName4.Text = ""
                ElevNOut.Text = ""
                ElevNIn.Text = ""
                DataNIn.Text = ""
                DataEIn.Text = ""
                DataNOut.Text = ""
                DataEOut.Text = ""
                NameLine.Text = ""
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
                DataK.Visible = False
                DataHAv.Visible = False
                Label5.Visible = False
                Label6.Visible = False
            ElseIf mode = "ModeB" Then
                DataK.Visible = True
                DataHAv.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                If RoundingModule.TextKeyB <> "" Then
                    DataK.Text = RoundingModule.TextKeyB
                End If
                If RoundingModule.TextKeyA <> "" Then
                    DataHAv.Text = RoundingModule.TextKeyA
                End If
            End If
            RowPanels(0).Visible = True
            For i = 0 To 3
                TB11(i).Visible = True
                AngleTextBoxes(i).Visible = True
                DistanceTextBoxes(i).Visible = True
            Next i
            SurveyCalculator.UnitFactor = 1
            btncompute.Focus()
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
        VScrollBar1.Visible = True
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
            TB11(slot) = New TextBox
            AngleTextBoxes(slot) = New TextBox
            DistanceTextBoxes(slot) = New TextBox
            RowPanels(panelIndex).Controls.Add(RowLabels(slot))
            RowPanels(panelIndex).Controls.Add(TB11(slot))
            RowPanels(panelIndex).Controls.Add(AngleTextBoxes(slot))
            RowPanels(panelIndex).Controls.Add(DistanceTextBoxes(slot))
            AddHandler TB11(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler AngleTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler DistanceTextBoxes(slot).GotFocus, AddressOf OnBoxEntered
            AddHandler TB11(slot).KeyPress, AddressOf OnPinNameKeyPress
            AddHandler AngleTextBoxes(slot).KeyPress, AddressOf OnNumberKeyPress
            AddHandler DistanceTextBoxes(slot).KeyPress, AddressOf OnValueKeyPress
            RowLabels(slot).BackColor = SystemColors.Control
            RowLabels(slot).ForeColor = SystemColors.WindowText
            RowLabels(slot).Location = New Point(0, 32 + row * 24)
            RowLabels(slot).Name = "lblRow" & CStr(slot)
            RowLabels(slot).Size = New Size(23, 21)
            RowLabels(slot).Text = CStr(slot + 1)
            RowLabels(slot).TextAlign = ContentAlignment.TopCenter
            TB11(slot).AcceptsReturn = True
            TB11(slot).Location = New Point(24, 32 + row * 24)
            TB11(slot).MaxLength = 0
            TB11(slot).Name = "txtsta" & CStr(slot)
            TB11(slot).Size = New Size(57, 21)
            TB11(slot).TabIndex = 7 + slot + (2 * slot + 1)
            TB11(slot).Visible = False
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
        lblst.BringToFront()
        lblangle.BringToFront()
        lbldist.BringToFront()
        If RoundingModule.TextKeyA <> "" Then
            DataHAv.Text = RoundingModule.TextKeyA
        End If
        If RoundingModule.TextKeyB <> "" Then
            DataK.Text = RoundingModule.TextKeyB
        End If
        If SurveyCalculator.ClearFlag <> 1 Then
            If RoundingModule.IntSlotP = 2 Then
                If RoundingModule.ScalarY <> 0 Then
                    DataNIn.Text = CStr(RoundingModule.ScalarY)
                End If
                If RoundingModule.ScalarAc <> 0 Then
                    DataEIn.Text = CStr(RoundingModule.ScalarAc)
                End If
                If RoundingModule.ScalarAb <> 0 Then
                    ElevNIn.Text = Format(RoundingModule.ScalarAb, "0.0000")
                End If
                If RoundingModule.ScalarAa <> 0 Then
                    DataNOut.Text = CStr(RoundingModule.ScalarAa)
                End If
                If RoundingModule.ScalarZ <> 0 Then
                    DataEOut.Text = CStr(RoundingModule.ScalarZ)
                End If
                If RoundingModule.ScalarX <> 0 Then
                    ElevNOut.Text = Format(RoundingModule.ScalarX, "0.0000")
                End If
                If RoundingModule.NameC <> "" Then
                    DataName1.Text = RoundingModule.NameC
                End If
                If RoundingModule.NameB <> "" Then
                    DataName2.Text = RoundingModule.NameB
                End If
                If RoundingModule.NameD <> "" Then
                    DataName3.Text = RoundingModule.NameD
                End If
                If RoundingModule.NameA <> "" Then
                    DataName4.Text = RoundingModule.NameA
                End If
                If RoundingModule.IntSlotG > 0 Then
                    If RoundingModule.IntSlotG <= 4 Then
                        rowCount = CShort(RoundingModule.IntSlotG)
                    Else
                        rowCount = 4
                    End If
                    For i = 1 To rowCount
                        TB11(i - 1).Text = RoundingModule.LabelArray(i - 1)
                        AngleTextBoxes(i - 1).Text = Format(RoundingModule.SeriesN(i - 1), "0.0000")
                        DistanceTextBoxes(i - 1).Text = Format(RoundingModule.SeriesE(i - 1), SurveyCalculator.DisplayText)
                    Next i
                End If
            End If
        End If
    End Sub
End Class
