Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Widens the shared bounding box (MinEast, MaxEast, MinNorth, MaxNorth) over rows 1 to
    ''' rowCount of one column. A nonzero bound is only ever pushed outward, so calling this once
    ''' per column accumulates one box across several columns. Deleted rows are recognised by
    ''' MarkerEast alone here.
    ''' </summary>
    Public Sub ComputeExtremes(ByVal rowCount As Integer, ByVal column As Integer)
        Dim firstRow As Integer = 1

        ' Unset bounds (0) are seeded from the first point of the column not deleted.
        Do While firstRow < rowCount And RoundingModule.MarkerEast(firstRow, column) = -9999.99999
            firstRow += 1
        Loop
        ' If every row scanned holds the sentinel, firstRow stops at rowCount, this test fails,
        ' and no bound is seeded.
        If RoundingModule.MarkerEast(firstRow, column) <> -9999.99999 Then
            If SurveyCalculator.MinEast = 0 Then
                SurveyCalculator.MinEast = RoundingModule.MarkerEast(firstRow, column)
            End If
            If SurveyCalculator.MinNorth = 0 Then
                SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(firstRow, column)
            End If
            If SurveyCalculator.MaxEast = 0 Then
                SurveyCalculator.MaxEast = RoundingModule.MarkerEast(firstRow, column)
            End If
            If SurveyCalculator.MaxNorth = 0 Then
                SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(firstRow, column)
            End If
        End If
        ' The loop counter is the shared field RoundingModule.SharedLoopJ, so its value is
        ' overwritten and is left at rowCount + 1 afterwards. The >= and <= comparisons mean equal
        ' values simply reassign the same bound.
        For RoundingModule.SharedLoopJ = 1 To rowCount
            If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column) <> -9999.99999 Then
                If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column) >= SurveyCalculator.MaxEast Then
                    SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column)
                End If
                If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column) <= SurveyCalculator.MinEast Then
                    SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column)
                End If
                If RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column) >= SurveyCalculator.MaxNorth Then
                    SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column)
                End If
                If RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column) <= SurveyCalculator.MinNorth Then
                    SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws every row of one column whose east and north are both set, as a ring, a centre dot and
    ''' a name label. Positions are taken relative to originEast and originNorth and multiplied by
    ''' scaleFactor.
    ''' </summary>
    Public Sub DrawExportPoints(ByVal scaleFactor As Double, ByVal originEast As Double, ByVal originNorth As Double, ByVal image As System.Drawing.Bitmap, ByVal g As System.Drawing.Graphics, ByVal rowCount As Integer, ByVal column As Integer)
        Dim labelFont As System.Drawing.Font
        Dim dotPen As System.Drawing.Pen
        Dim sizeScale As Single
        Dim hasDash As Boolean
        Dim charPos As Integer
        Dim dashPos As Integer
        Dim firstPart As String
        Dim secondPart As String
        Dim ch As String
        ' Sizes are scaled against 96 dpi. At ImageDpi = 192, sizeScale is 2, so the font is 16
        ' and the pen is 2 wide.
        sizeScale = ImageDpi / 96
        labelFont = New System.Drawing.Font("tahoma", 8 * sizeScale, System.Drawing.FontStyle.Regular)
        dotPen = New System.Drawing.Pen(Color.Black, 1 * sizeScale)
        For RoundingModule.SharedLoopJ = 1 To rowCount
            If RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column) <> -9999.99999 And RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column) <> -9999.99999 Then
                ' East maps to x directly. North is subtracted from ImageHeight because bitmap
                ' rows grow downward. For example, scaleFactor 10, originNorth 1000, north 1005
                ' and ImageHeight 800 give y = 750. ScreenX1 and ScreenY1 are shared fields, and
                ' each point overwrites them.
                SurveyCalculator.ScreenX1 = scaleFactor * (RoundingModule.MarkerEast(RoundingModule.SharedLoopJ, column) - originEast)
                SurveyCalculator.ScreenY1 = ImageHeight - scaleFactor * (RoundingModule.MarkerNorth(RoundingModule.SharedLoopJ, column) - originNorth)
                ' The bounding box is moved back by the constant × ImageDpi, and its size is twice
                ' that (0.0787… is double 0.0393…), so the ring is centred on the point. At
                ' ImageDpi = 254, the ring has a 10 px radius.
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.ScreenX1 - 0.03937007874015748 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03937007874015748 * ImageDpi), CInt(0.07874015748031496 * ImageDpi), CInt(0.07874015748031496 * ImageDpi))
                g.DrawEllipse(dotPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                charPos = 1
                firstPart = ""
                secondPart = ""
                ch = ""
                hasDash = False
                ' Scans for the first dash. Mid returns "" past the end, and the Else branch ends
                ' the loop once charPos exceeds the length. For "AB", charPos goes 1, 2, 3 and the
                ' loop exits with hasDash False. An empty name exits on the first pass.
                Do While ch <> "-"
                    ch = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column), charPos, 1)
                    If ch = "-" Then
                        dashPos = charPos
                        hasDash = True
                    ElseIf charPos <= Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column)) Then
                        charPos = charPos + 1
                    Else
                        Exit Do
                    End If
                Loop
                ' "P-1" gives dashPos 2, which yields firstPart "P" and secondPart "1". Only the
                ' first dash splits the name; later dashes stay in secondPart.
                If hasDash Then
                    firstPart = RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column).Substring(0, dashPos - 1)
                    secondPart = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column), dashPos + 1, Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column)) - dashPos)
                    g.DrawString(firstPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, column) * sizeScale, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, column) * sizeScale, SurveyCalculator.CenterStringFormat)
                    ' The second part is drawn 10 × sizeScale lower and 1 × sizeScale further left
                    ' than the first, both offset by the per-point MarkerLabelDx and
                    ' MarkerLabelDy.
                    g.DrawString(secondPart, labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, column) * sizeScale - 1 * sizeScale, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, column) * sizeScale + 10 * sizeScale, SurveyCalculator.CenterStringFormat)
                Else
                    g.DrawString(RoundingModule.MarkerNames(RoundingModule.SharedLoopJ, column), labelFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopJ, column) * sizeScale, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopJ, column) * sizeScale, SurveyCalculator.CenterStringFormat)
                End If
            End If
        Next
        ' The font and pen are created on every call, so they are disposed here.
        labelFont.Dispose()
        dotPen.Dispose()
    End Sub

    ''' <summary>
    ''' Maps each character through ToThaiDigit, so "12.5" becomes "๑๒.๕"; an empty source returns
    ''' "". The result is typed Object, and Option Strict Off lets callers assign it to a String.
    ''' </summary>
    Public Function ToThaiDigits(ByVal source As String) As Object
        Dim charIndex, textLength As Long
        Dim result As String = ""
        textLength = Len(source)
        For charIndex = 1 To textLength
            Dim ch As String
            ch = Mid(source, charIndex, 1)
            ch = ToThaiDigit(ch)
            result += ch
        Next
        Return result
    End Function

    ''' <summary>
    ''' Only a single ASCII digit is mapped. Any other input, including longer strings, is returned
    ''' unchanged.
    ''' </summary>
    Public Function ToThaiDigit(ByVal digit As String) As Object
        Select Case digit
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
                Return digit
        End Select
    End Function

    ''' <summary>
    ''' Left empty, so the base class never paints the form background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Opens the soft input panel and highlights the box. A new bold font is created on each focus.
    ''' </summary>
    Private Sub HighlightInputOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.GotFocus
        SoftInputPanel.Enabled = True
        UnitComboBox.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        UnitComboBox.ForeColor = Color.FromArgb(255, 0, 0)
        UnitComboBox.BackColor = Color.FromArgb(255, 255, 192)
    End Sub

    Private Sub ValidateInputOnEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UnitComboBox.KeyPress
        ' The While acts as an If, because Exit Sub leaves on the first pass. Non-numeric text is
        ' cleared and the box keeps focus. Numeric text closes the input panel and moves focus to
        ' searchButton.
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

    ''' <summary>
    ''' Colours are restored, but the bold font set on focus stays.
    ''' </summary>
    Private Sub ResetInputOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.LostFocus
        SoftInputPanel.Enabled = False
        UnitComboBox.ForeColor = Color.Black
        UnitComboBox.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Also validates when focus leaves without Enter being pressed. An empty box counts as
    ''' non-numeric, so it also triggers the message.
    ''' </summary>
    Private Sub ValidateNumericInput(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.Leave
        If IsNumeric(UnitComboBox.Text) = False Then
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "ฟังก์ชั่นแปลงหน่วย", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            UnitComboBox.Text = ""
            UnitComboBox.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Gathers every point name from traverse, side-shot and tie setups and from columns 50 to 59
    ''' into allPinsList. It then copies that list into pinList for the search box. This method only
    ''' adds to allPinsList and never clears it, so the Contains checks keep repeated focus events
    ''' from duplicating names.
    ''' </summary>
    Private Sub pinSearchTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchTextBox.GotFocus
        Dim i As Integer
        Dim col As Integer
        SoftInputPanel.Enabled = True
        pinSearchTextBox.Text = ""

        ' Traverse names are 0-based, hence i - 1, and are collected only when TraverseCount is
        ' above 1.
        If RoundingModule.TraverseCount > 1 Then
            For i = 1 To RoundingModule.TraverseCount
                If Not allPinsList.Items.Contains(RoundingModule.TraverseNames(i - 1)) Then
                    allPinsList.Items.Add(RoundingModule.TraverseNames(i - 1))
                End If
            Next
        End If

        ' Side-shot names are indexed by station as the column and by shot from row 0, like the
        ' tie setups.
        If RoundingModule.SideShotStationCount > 0 Then
            For col = 1 To RoundingModule.SideShotStationCount
                If RoundingModule.ShotsPerStation(col) > 0 Then
                    For i = 1 To RoundingModule.ShotsPerStation(col)
                        If Not allPinsList.Items.Contains(RoundingModule.SideShotNames(i - 1, col)) Then
                            allPinsList.Items.Add(RoundingModule.SideShotNames(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        If RoundingModule.TieSetupCount > 0 Then
            For col = 1 To RoundingModule.TieSetupCount
                If RoundingModule.TiesPerSetup(col) > 0 Then
                    For i = 1 To RoundingModule.TiesPerSetup(col)
                        If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i - 1, col)) Then
                            allPinsList.Items.Add(RoundingModule.MarkerNames(i - 1, col))
                        End If
                    Next
                End If
            Next
        End If

        ' The columns follow the same rule as ExportPoints, rows 1 to count - 1 with sentinel rows
        ' skipped, though in a different column order. Column 50 again runs up to KnownPointCount
        ' inclusive.
        col = 59
        If SurveyCalculator.PlacedPointCount > 1 Then
            For i = 1 To SurveyCalculator.PlacedPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 58
        If SurveyCalculator.PerpPointCount > 1 Then
            For i = 1 To SurveyCalculator.PerpPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 52
        If SurveyCalculator.IntervalPointCount > 1 Then
            For i = 1 To SurveyCalculator.IntervalPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 51
        If SurveyCalculator.WalkPointCount > 1 Then
            For i = 1 To SurveyCalculator.WalkPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 57
        If SurveyCalculator.AngDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AngDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 56
        If SurveyCalculator.AzDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AzDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 55
        If SurveyCalculator.DistDistPointCount > 1 Then
            col = 55
            For i = 1 To SurveyCalculator.DistDistPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 54
        If SurveyCalculator.SplitOnePointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 53
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 Then
                    If Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                        allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                    End If
                End If
            Next
        End If

        col = 50
        If SurveyCalculator.KnownPointCount > 0 Then
            For i = 1 To SurveyCalculator.KnownPointCount
                If RoundingModule.MarkerNorth(i, col) <> -9999.99999 AndAlso Not allPinsList.Items.Contains(RoundingModule.MarkerNames(i, col)) Then
                    allPinsList.Items.Add(RoundingModule.MarkerNames(i, col))
                End If
            Next
        End If

        pinSearchTextBox.Font = New System.Drawing.Font("tahoma", 8, System.Drawing.FontStyle.Bold)
        pinSearchTextBox.ForeColor = Color.FromArgb(255, 0, 0)
        pinSearchTextBox.BackColor = Color.FromArgb(255, 255, 192)
        pinList.Items.Clear()
        ' SortPinList receives the last index rather than the count. pinList is then cleared and
        ' refilled from allPinsList, so it mirrors that list.
        SortPinList(allPinsList.Items.Count - 1)
        For i = 0 To allPinsList.Items.Count - 1
            pinList.Items.Add(allPinsList.Items(i))
        Next
        ' pinList is shown only when it has names; otherwise its visibility is left as it was.
        If pinList.Items.Count > 0 Then pinList.Visible = True
    End Sub

    Private Sub pinSearchTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles pinSearchTextBox.KeyPress
        ' Enter runs SearchPin and then returns the box to normal colours.
        If Asc(e.KeyChar) = Keys.Enter Then
            SearchPin()
            pinSearchTextBox.BackColor = Color.White
            pinSearchTextBox.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Only the background is reset here; the red text colour set on focus remains until Enter is
    ''' pressed.
    ''' </summary>
    Private Sub pinSearchTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchTextBox.LostFocus
        SoftInputPanel.Enabled = False
        pinSearchTextBox.BackColor = Color.White

    End Sub
End Class
