Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    Public Sub ComputeExtremes(ByVal intx As Integer, ByVal inting As Integer)
        Dim firstRow As Integer = 1

        ' Unset bounds (0) are seeded from the first point of the column not deleted.
        Do While firstRow < intx And RoundingModule.MarkerEast(firstRow, inting) = -9999.99999
            firstRow += 1
        Loop
        If RoundingModule.MarkerEast(firstRow, inting) <> -9999.99999 Then
            If SurveyCalculator.MinEast = 0 Then
                SurveyCalculator.MinEast = RoundingModule.MarkerEast(firstRow, inting)
            End If
            If SurveyCalculator.MinNorth = 0 Then
                SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(firstRow, inting)
            End If
            If SurveyCalculator.MaxEast = 0 Then
                SurveyCalculator.MaxEast = RoundingModule.MarkerEast(firstRow, inting)
            End If
            If SurveyCalculator.MaxNorth = 0 Then
                SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(firstRow, inting)
            End If
        End If
        For RoundingModule.SharedLoopJ = 1 To intx
            If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, inting) <> -9999.99999 Then
                If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, inting) >= SurveyCalculator.MaxEast Then
                    SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, inting)
                End If
                If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, inting) <= SurveyCalculator.MinEast Then
                    SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, inting)
                End If
                If RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, inting) >= SurveyCalculator.MaxNorth Then
                    SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, inting)
                End If
                If RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, inting) <= SurveyCalculator.MinNorth Then
                    SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, inting)
                End If
            End If
        Next
    End Sub

    Public Sub DrawPoints(ByVal scaleFactor As Double, ByVal offsetX As Double, ByVal offsetY As Double, ByVal dep As System.Drawing.Bitmap, ByVal g As System.Drawing.Graphics, ByVal arg As Integer, ByVal Arg2 As Integer)
        Dim labelFont As System.Drawing.Font
        Dim dotPen As System.Drawing.Pen
        Dim m As Single
        Dim hasDash As Boolean
        Dim charPos As Integer
        Dim dashPos As Integer
        Dim firstPart As String
        Dim secondPart As String
        Dim ch As String
        m = ClickTolerance / 96
        labelFont = New System.Drawing.Font("tahoma", 8 * m, System.Drawing.FontStyle.Regular)
        dotPen = New System.Drawing.Pen(Color.Black, 1 * m)
        For RoundingModule.SharedLoopJ = 1 To arg
            If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, Arg2) <> -9999.99999 And RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, Arg2) <> -9999.99999 Then
                SurveyCalculator.ScreenX1 = scaleFactor * (RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, Arg2) - offsetX)
                SurveyCalculator.ScreenY1 = GridHeight - scaleFactor * (RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, Arg2) - offsetY)
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.ScreenX1 - 0.03937007874015748 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 - 0.03937007874015748 * ClickTolerance), CInt(0.07874015748031496 * ClickTolerance), CInt(0.07874015748031496 * ClickTolerance))
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                charPos = 1
                firstPart = ""
                secondPart = ""
                ch = ""
                hasDash = False
                Do While ch <> "-"
                    ch = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2), charPos, 1)
                    If ch = "-" Then
                        dashPos = charPos
                        hasDash = True
                    ElseIf charPos <= Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2)) Then
                        charPos = charPos + 1
                    Else
                        Exit Do
                    End If
                Loop
                If hasDash Then
                    firstPart = RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2).Substring(0, dashPos - 1)
                    secondPart = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2), dashPos + 1, Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2)) - dashPos)
                    g.DrawString(firstPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, Arg2) * m, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, Arg2) * m, SurveyCalculator.CenterStringFormat)
                    g.DrawString(secondPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, Arg2) * m - 1 * m, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, Arg2) * m + 10 * m, SurveyCalculator.CenterStringFormat)
                Else
                    g.DrawString(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, Arg2), labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, Arg2) * m, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, Arg2) * m, SurveyCalculator.CenterStringFormat)
                End If
            End If
        Next
        labelFont.Dispose()
        dotPen.Dispose()
    End Sub

    Public Function ToThaiDigits(ByVal aa As String) As Object
        Dim og, th As Long
        Dim da As String = ""
        th = Len(aa)
        For og = 1 To th
            Dim oc As String
            oc = Mid(aa, og, 1)
            oc = ToThaiDigit(oc)
            da += oc
        Next
        Return da
    End Function

    Public Function ToThaiDigit(ByVal aa As String) As Object
        Select Case aa
            Case "0"
                Return "๐"
            Case "1"
                Return "๑"
            Case "2"
                Return "๒"
            Case "3"
                Return "๓"
            Case "4"
                Return "๔"
            Case "5"
                Return "๕"
            Case "6"
                Return "๖"
            Case "7"
                Return "๗"
            Case "8"
                Return "๘"
            Case "9"
                Return "๙"
            Case Else
                Return aa
        End Select
    End Function

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    Private Sub ReservedHandler01(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler02(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler03(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler04(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler05(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler06(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub

    Private Sub ReservedHandler07(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler08(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler09(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler10(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler11(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler12(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub

    Private Sub ReservedHandler13(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ReservedHandler14(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub HighlightInputOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.GotFocus
        SoftInputPanel.Enabled = True
        UnitComboBox.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        UnitComboBox.ForeColor = Color.FromArgb(255, 0, 0)
        UnitComboBox.BackColor = Color.FromArgb(255, 255, 192)
    End Sub

    Private Sub ValidateInputOnEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UnitComboBox.KeyPress
        If Asc(e.KeyChar) = Keys.Enter Then
            While IsNumeric(UnitComboBox.Text) = False
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "ฟังก์ชั่นแปลงหน่วย", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                UnitComboBox.Text = ""
                UnitComboBox.Focus()
                Exit Sub
            End While
            SoftInputPanel.Enabled = False
            searchButton.Focus()
        End If
    End Sub

    Private Sub ResetInputOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.LostFocus
        SoftInputPanel.Enabled = False
        UnitComboBox.ForeColor = Color.Black
        UnitComboBox.BackColor = Color.White

    End Sub

    Private Sub ValidateNumericInput(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.Leave
        If IsNumeric(UnitComboBox.Text) = False Then
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "ฟังก์ชั่นแปลงหน่วย", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            UnitComboBox.Text = ""
            UnitComboBox.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub RefreshItemList(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchTextBox.GotFocus
        Dim i As Integer
        Dim col As Integer
        SoftInputPanel.Enabled = True
        pinSearchTextBox.Text = ""

        If RoundingModule.TraverseCount > 1 Then
            For i = 1 To RoundingModule.TraverseCount
                If Not itemList.Items.Contains(RoundingModule.TraverseNames(i - 1)) Then
                    itemList.Items.Add(RoundingModule.TraverseNames(i - 1))
                End If
            Next
        End If

        If RoundingModule.SideShotStationCount > 0 Then
            For col = 1 To RoundingModule.SideShotStationCount
                If RoundingModule.ShotsPerStation(col) > 0 Then
                    For i = 1 To RoundingModule.ShotsPerStation(col)
                        If Not itemList.Items.Contains(RoundingModule.SideShotNames(i - 1, col)) Then
                            itemList.Items.Add(RoundingModule.SideShotNames(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        If RoundingModule.TieSetupCount > 0 Then
            For col = 1 To RoundingModule.TieSetupCount
                If RoundingModule.TiesPerSetup(col) > 0 Then
                    For i = 1 To RoundingModule.TiesPerSetup(col)
                        If Not itemList.Items.Contains(RoundingModule.MarkerNames(i - 1, col)) Then
                            itemList.Items.Add(RoundingModule.MarkerNames(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        col = 59
        If SurveyCalculator.PlacedPointCount > 1 Then
            For i = 1 To SurveyCalculator.PlacedPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 58
        If SurveyCalculator.PerpPointCount > 1 Then
            For i = 1 To SurveyCalculator.PerpPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 52
        If SurveyCalculator.IntervalPointCount > 1 Then
            For i = 1 To SurveyCalculator.IntervalPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 51
        If SurveyCalculator.WalkPointCount > 1 Then
            For i = 1 To SurveyCalculator.WalkPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 57
        If SurveyCalculator.AngDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AngDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 56
        If SurveyCalculator.AzDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AzDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 55
        If SurveyCalculator.DistDistPointCount > 1 Then
            col = 55
            For i = 1 To SurveyCalculator.DistDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 54
        If SurveyCalculator.SplitOnePointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 53
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 50
        If SurveyCalculator.KnownPointCount > 0 Then
            For i = 1 To SurveyCalculator.KnownPointCount
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 AndAlso Not itemList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                    itemList.Items.Add(RoundingModule.MarkerNames(i, col))
                End If
            Next
        End If

        pinSearchTextBox.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        pinSearchTextBox.ForeColor = Color.FromArgb(255, 0, 0)
        pinSearchTextBox.BackColor = Color.FromArgb(255, 255, 192)
        pinList.Items.Clear()
        SortPinList(itemList.Items.Count - 1)
        For i = 0 To itemList.Items.Count - 1
            pinList.Items.Add(itemList.Items(i))
        Next
        If pinList.Items.Count > 0 Then pinList.Visible = True
    End Sub

    Private Sub CommitOnEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles pinSearchTextBox.KeyPress
        If Asc(e.KeyChar) = Keys.Enter Then
            SearchPin()
            pinSearchTextBox.BackColor = Color.White
            pinSearchTextBox.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ResetOutputOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchTextBox.LostFocus
        SoftInputPanel.Enabled = False
        pinSearchTextBox.BackColor = Color.White

    End Sub
End Class
