Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public OriginY As Integer
    Public Dpi As Integer

    Public Sub ComputeExtremes(ByVal intx As Integer, ByVal inting As Integer)

        If RoundingModule.MatrixJ(1, inting) <> -9999.99999 Then
            If SurveyCalculator.MinX = 0 Then
                SurveyCalculator.MinX = RoundingModule.MatrixJ(1, inting)
            End If
            If SurveyCalculator.MinY = 0 Then
                SurveyCalculator.MinY = RoundingModule.MatrixK(1, inting)
            End If
            If SurveyCalculator.MaxX = 0 Then
                SurveyCalculator.MaxX = RoundingModule.MatrixJ(1, inting)
            End If
            If SurveyCalculator.MaxY = 0 Then
                SurveyCalculator.MaxY = RoundingModule.MatrixK(1, inting)
            End If
        End If
        For RoundingModule.IntSlotE = 1 To intx
            If RoundingModule.MatrixJ(RoundingModule.IntSlotE, inting) <> -9999.99999 Then
                If RoundingModule.MatrixJ(RoundingModule.IntSlotE, inting) >= SurveyCalculator.MaxX Then
                    SurveyCalculator.MaxX = RoundingModule.MatrixJ(RoundingModule.IntSlotE, inting)
                End If
                If RoundingModule.MatrixJ(RoundingModule.IntSlotE, inting) <= SurveyCalculator.MinX Then
                    SurveyCalculator.MinX = RoundingModule.MatrixJ(RoundingModule.IntSlotE, inting)
                End If
                If RoundingModule.MatrixK(RoundingModule.IntSlotE, inting) >= SurveyCalculator.MaxY Then
                    SurveyCalculator.MaxY = RoundingModule.MatrixK(RoundingModule.IntSlotE, inting)
                End If
                If RoundingModule.MatrixK(RoundingModule.IntSlotE, inting) <= SurveyCalculator.MinY Then
                    SurveyCalculator.MinY = RoundingModule.MatrixK(RoundingModule.IntSlotE, inting)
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
        m = Dpi / 96
        labelFont = New System.Drawing.Font("tahoma", 8 * m, System.Drawing.FontStyle.Regular)
        dotPen = New System.Drawing.Pen(Color.Black, 1 * m)
        For RoundingModule.IntSlotE = 1 To arg
            If RoundingModule.MatrixJ(RoundingModule.IntSlotE, Arg2) <> -9999.99999 And RoundingModule.MatrixK(RoundingModule.IntSlotE, Arg2) <> -9999.99999 Then
                SurveyCalculator.PointX = scaleFactor * (RoundingModule.MatrixJ(RoundingModule.IntSlotE, Arg2) - offsetX)
                SurveyCalculator.PointY = OriginY - scaleFactor * (RoundingModule.MatrixK(RoundingModule.IntSlotE, Arg2) - offsetY)
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.PointX - 0.03937007874015748 * Dpi), CInt(SurveyCalculator.PointY - 0.03937007874015748 * Dpi), CInt(0.07874015748031496 * Dpi), CInt(0.07874015748031496 * Dpi))
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.PointX), CInt(SurveyCalculator.PointY), 1, 1)
                charPos = 1
                firstPart = ""
                secondPart = ""
                ch = ""
                hasDash = False
                Do While ch <> "-"
                    ch = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2), charPos, 1)
                    If ch = "-" Then
                        dashPos = charPos
                        hasDash = True
                    ElseIf charPos <= Len(RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2)) Then
                        charPos = charPos + 1
                    Else
                        Exit Do
                    End If
                Loop
                If hasDash Then
                    firstPart = RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2).Substring(0, dashPos - 1)
                    secondPart = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2), dashPos + 1, Len(RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2)) - dashPos)
                    g.DrawString(firstPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.PointX + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotE, Arg2) * m, SurveyCalculator.PointY + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotE, Arg2) * m, SurveyCalculator.CenterStringFormat)
                    g.DrawString(secondPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.PointX + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotE, Arg2) * m - 1 * m, SurveyCalculator.PointY + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotE, Arg2) * m + 10 * m, SurveyCalculator.CenterStringFormat)
                Else
                    g.DrawString(RoundingModule.LabelGridB(RoundingModule.IntSlotE, Arg2), labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.PointX + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotE, Arg2) * m, SurveyCalculator.PointY + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotE, Arg2) * m, SurveyCalculator.CenterStringFormat)
                End If
            End If
        Next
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

    Private Sub HighlightInputOnEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        TextBox3.Enabled = True
        ComboBox1.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        ComboBox1.ForeColor = Color.FromArgb(255, 0, 0)
        ComboBox1.BackColor = Color.FromArgb(255, 255, 192)
    End Sub

    Private Sub ValidateInputOnEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Enter Then
            While IsNumeric(ComboBox1.Text) = False
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "ฟังก์ชั่นแปลงหน่วย", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                ComboBox1.Text = ""
                ComboBox1.Focus()
                Exit Sub
            End While
            TextBox3.Enabled = False
            Button3.Focus()
        End If
    End Sub

    Private Sub ResetInputOnLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        TextBox3.Enabled = False
        ComboBox1.ForeColor = Color.Black
        ComboBox1.BackColor = Color.White

    End Sub

    Private Sub ValidateNumericInput(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNumeric(ComboBox1.Text) = False Then
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "ฟังก์ชั่นแปลงหน่วย", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ComboBox1.Text = ""
            ComboBox1.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub RefreshItemList(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim col As Integer
        TextBox3.Enabled = True
        TextBox4.Text = ""

        If RoundingModule.IntSlotG > 1 Then
            For i = 1 To RoundingModule.IntSlotG
                If Not ListBox2.Items.Contains(RoundingModule.LabelArray(i - 1)) Then
                    ListBox2.Items.Add(RoundingModule.LabelArray(i - 1))
                End If
            Next
        End If

        If RoundingModule.IntSlotI > 0 Then
            For col = 1 To RoundingModule.IntSlotI
                If RoundingModule.IndexTable(col) > 0 Then
                    For i = 1 To RoundingModule.IndexTable(col)
                        If Not ListBox2.Items.Contains(RoundingModule.LabelGridC(i - 1, col)) Then
                            ListBox2.Items.Add(RoundingModule.LabelGridC(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        If RoundingModule.IntSlotL > 0 Then
            For col = 1 To RoundingModule.IntSlotL
                If RoundingModule.IndexVector(col) > 0 Then
                    For i = 1 To RoundingModule.IndexVector(col)
                        If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i - 1, col)) Then
                            ListBox2.Items.Add(RoundingModule.LabelGridB(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        col = 59
        If SurveyCalculator.RowCount59 > 1 Then
            For i = 1 To SurveyCalculator.RowCount59 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 58
        If SurveyCalculator.RowCount58 > 1 Then
            For i = 1 To SurveyCalculator.RowCount58 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 52
        If SurveyCalculator.RowCount52 > 1 Then
            For i = 1 To SurveyCalculator.RowCount52 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 51
        If SurveyCalculator.RowCount51 > 1 Then
            For i = 1 To SurveyCalculator.RowCount51 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 57
        If SurveyCalculator.RowCount57 > 1 Then
            For i = 1 To SurveyCalculator.RowCount57 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 56
        If SurveyCalculator.RowCount56 > 1 Then
            For i = 1 To SurveyCalculator.RowCount56 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 55
        If SurveyCalculator.RowCount55 > 1 Then
            col = 55
            For i = 1 To SurveyCalculator.RowCount55 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 54
        If SurveyCalculator.RowCount54 > 1 Then
            For i = 1 To SurveyCalculator.RowCount54 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 53
        If SurveyCalculator.RowCount53 > 1 Then
            For i = 1 To SurveyCalculator.RowCount53 - 1
                If RoundingModule.MatrixK(i, col) <> -9999.99999 Then
                    If Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                        ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                    End If
                End If
            Next
        End If

        col = 50
        If SurveyCalculator.RowCount50 > 0 Then
            For i = 1 To SurveyCalculator.RowCount50
                If RoundingModule.MatrixK(i, col) <> -9999.99999 AndAlso Not ListBox2.Items.Contains(RoundingModule.LabelGridB(i, col)) Then
                    ListBox2.Items.Add(RoundingModule.LabelGridB(i, col))
                End If
            Next
        End If

        TextBox4.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        TextBox4.ForeColor = Color.FromArgb(255, 0, 0)
        TextBox4.BackColor = Color.FromArgb(255, 255, 192)
        ListBox3.Items.Clear()
        SortPinList(ListBox2.Items.Count - 1)
        For i = 0 To ListBox2.Items.Count - 1
            ListBox3.Items.Add(ListBox2.Items(i))
        Next
        If ListBox3.Items.Count > 0 Then ListBox3.Visible = True
    End Sub

    Private Sub CommitOnEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Enter Then
            SearchPin()
            TextBox4.BackColor = Color.White
            TextBox4.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ResetOutputOnLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        TextBox3.Enabled = False
        TextBox4.BackColor = Color.White

    End Sub
End Class
