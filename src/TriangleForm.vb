' Collects three side lengths, computes each triangle's area with Heron's formula and formats it
' as a dash-separated three-part string. Each result is stored in the parallel arrays _areas and
' _entryKeys at slot itemIndex, and is listed as "side , side , side = key". The list box is the
' source of the running total: after a change, each entry is split at "=", its key is looked up in
' _entryKeys, and the matching _areas values are summed. Slots start at 1 and itemCount bounds the
' lookup, so both must be reset together.
Imports System.Math
Imports Microsoft.WindowsCE.Forms

Partial Public Class TriangleForm


    ''' <summary>
    ''' Holds raw areas by slot, starting at slot 1; it grows past 40 through ReDim Preserve in
    ''' CalculateButton_Click.
    ''' </summary>
    Public _areas(40) As Double
    Public _totalArea As Double   ' ผลรวมของพื้นที่
    ''' <summary>
    ''' Holds the formatted text of each slot's area, parallel to _areas. FindEntryIndex matches
    ''' list entries against this text.
    ''' </summary>
    Public _entryKeys(40) As String
    ''' <summary>
    ''' Slot that the next calculation writes. It is set to 1 on load and on reset, so slot 0 is
    ''' never used.
    ''' </summary>
    Public itemIndex As Integer
    ''' <summary>
    ''' Scratch values filled while ResultListBox_SelectedIndexChanged splits each list entry.
    ''' </summary>
    Public entryText As String
    Public entrySides As String
    Public entryAreaText As String
    Public itemCount As Integer  ' รายการที่
    ''' <summary>
    ''' Output slot from FindEntryIndex, read right after a True result.
    ''' </summary>
    Public foundIndex As Integer
    Private Sub SideOneTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideOneTextBox.GotFocus


        ' Shows the Windows CE soft keyboard whenever a side box gets focus.
        Me.InputPanel1.Enabled = True


    End Sub
    Private Sub SideOneTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SideOneTextBox.KeyPress
        ' Enter key (character 13). The While loop runs at most once because of Exit Sub, so it
        ' acts as an If: bad text is cleared and focus stays, and good text moves focus on.
        If Asc(e.KeyChar) = 13 Then
            While (IsNumeric(Me.SideOneTextBox.Text) = False)
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideOneTextBox.Text = ""
                Me.SideOneTextBox.Focus()
                Me.InputPanel1.Enabled = True
                Exit Sub

            End While
            Me.SideTwoTextBox.Focus()

        End If


    End Sub

    Private Sub SideOneTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideOneTextBox.TextChanged

    End Sub

    Private Sub SideTwoTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideTwoTextBox.GotFocus
        Me.InputPanel1.Enabled = True

    End Sub

    Private Sub SideThreeTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideThreeTextBox.GotFocus
        Me.InputPanel1.Enabled = True

    End Sub
    ''''''ปุ่มคำนวณ
    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click

        Dim side1 As Double, side2 As Double, side3 As Double
        Dim halfPerimeter As Double
        Beep()

        ' And does not short-circuit, so all three boxes are checked. Any one failing sends
        ' control to the per-box warnings below.
        If IsNumeric(Me.SideOneTextBox.Text) And IsNumeric(Me.SideTwoTextBox.Text) And IsNumeric(Me.SideThreeTextBox.Text) Then

            side1 = CDbl(Me.SideOneTextBox.Text)
            side2 = CDbl(Me.SideTwoTextBox.Text)
            side3 = CDbl(Me.SideThreeTextBox.Text)
            halfPerimeter = (side1 + side2 + side3) / 2
            ' A negative Heron product means the sides cannot form a triangle. For example, 1, 2,
            ' 10 gives s = 6.5 and 6.5 × 5.5 × 4.5 × (−3.5) < 0. So only non-negative products
            ' reach the area line.
            If side1 < 0 Or side2 < 0 Or side3 < 0 Or halfPerimeter * (halfPerimeter - side1) * (halfPerimeter - side2) * (halfPerimeter - side3) < 0 Then
                MessageBox.Show("ความยาวด้านไม่ถูกต้อง", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideOneTextBox.Focus()
                Exit Sub
            End If
            If Me.AreaValueLabel.Text <> "" Then ' this entry is listed already: the new one takes the next slot
                itemIndex = itemIndex + 1
                itemCount = itemIndex
            End If
            ' Once itemIndex passes the top bound, both arrays grow by exactly one slot so they
            ' stay parallel.
            If itemIndex > UBound(_areas) Then
                ReDim Preserve _areas(itemIndex)
                ReDim Preserve _entryKeys(itemIndex)
            End If

            ' Heron's formula. For example, sides 3, 4, 5 give s = 6 and sqrt(6 × 3 × 2 × 1) = 6.
            Me._areas(itemIndex) = Sqrt(Abs(halfPerimeter * (halfPerimeter - side1) * (halfPerimeter - side2) * (halfPerimeter - side3)))
            Me.AreaValueLabel.Text = Me.FormatArea(Me._areas(itemIndex))

            ' Stores the formatted text as the lookup key. Two triangles whose areas format the
            ' same share one key.
            Me._entryKeys(itemIndex) = Me.FormatArea(Me._areas(itemIndex))
            Me._totalArea = Me._totalArea + Me._areas(itemIndex)

            Me.AreaSumLabel.Text = Me.FormatArea(Me._totalArea)
            ' The list text ends with "= " plus the key, which SplitEntry and FindEntryIndex
            ' depend on to find the area again.
            ResultListBox.Items.Add(CStr(side1) & " , " & CStr(side2) & " , " & CStr(side3) & " = " & Me._entryKeys(itemIndex))


            ' Hides the soft keyboard after a successful calculation.
            Me.InputPanel1.Enabled = False
        Else

            ' Each non-numeric box shows its own warning, so focus ends on the last bad box.
            If IsNumeric(Me.SideOneTextBox.Text) = False Then
                MessageBox.Show("กรุณาป้อนระยะ เป็นตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideOneTextBox.Focus()
            End If

            If IsNumeric(Me.SideTwoTextBox.Text) = False Then
                MessageBox.Show("กรุณาป้อนระยะ เป็นตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideTwoTextBox.Focus()
            End If

            If IsNumeric(Me.SideThreeTextBox.Text) = False Then
                MessageBox.Show("กรุณาป้อนระยะ เป็นตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideThreeTextBox.Focus()
            End If

        End If

    End Sub

    Private Sub TriangleForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' The reset flag is set to 1 by CloseButton_Click, so reopening a hidden form starts
        ' empty. The flag is cleared on every activation, so only the first activation after a
        ' close resets the form.
        If SurveyCalculator.TriangleResetFlag = 1 Then
            ResultListBox.Items.Clear()
            itemCount = 1
            itemIndex = 1
            Me._totalArea = 0
            Me.AreaSumLabel.Text = ""
            Me.AreaValueLabel.Text = ""
            Me.SideOneTextBox.Text = ""
            Me.SideTwoTextBox.Text = ""
            Me.SideThreeTextBox.Text = ""
            Me.SideOneTextBox.Focus()
        End If
        SurveyCalculator.TriangleResetFlag = 0

    End Sub

    Private Sub TriangleForm_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

    End Sub

    Private Sub TriangleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These starting values match the resets in the Activated and ClearButton handlers.
        SideOneTextBox.Focus()
        itemIndex = 1
        Me._totalArea = 0
        itemCount = 1
    End Sub

    Public Function FormatArea(ByVal area As Double) As String
        ' Splits area/1600 into a whole part, then quarters of the fraction, then the remaining
        ' fraction of a quarter × 100. For example, 1000 gives 0.625, which yields 0, Fix(2.5) = 2
        ' and 0.5 × 100 = 50, for "0-2-50.0". Likewise 6 gives "0-0-01.5".
        Dim wholeRai As Long = CLng(Fix(area / 1600))
        Dim ngan As Long = CLng(Fix((area / 1600 - wholeRai) * 4))
        Dim wah As Double = ((area / 1600 - wholeRai) * 4 - ngan) * 100
        FormatArea = Format(wholeRai, "0") & "-" & Format(ngan, "0") & "-" & Format(wah, "00.0")
    End Function

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Me.SideOneTextBox.Text = ""
        Me.SideTwoTextBox.Text = ""
        Me.SideThreeTextBox.Text = ""
        Me.SideOneTextBox.Focus()
        Me.AreaValueLabel.Text = ""
        ' Advancing the slot here and clearing AreaValueLabel makes the next calculation see an
        ' empty label and skip its own increment, so the slot moves only once.
        itemIndex = itemIndex + 1
        itemCount = itemIndex

    End Sub

    ''' <summary>
    ''' Rebuilds the total from whatever entries remain in the list, so deleted entries drop out of
    ''' the sum. An entry whose key is not found adds nothing.
    ''' </summary>
    Private Sub ResultListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResultListBox.SelectedIndexChanged

        Dim k As Integer
        Dim listedAreaSum As Double
        listedAreaSum = 0
        If ResultListBox.Items.Count <> 0 Then
            For k = 0 To Me.ResultListBox.Items.Count - 1

                entryText = Me.ResultListBox.Items.Item(k).ToString
                Me.SplitEntry(entryText, entrySides, entryAreaText)
                If Me.FindEntryIndex(entryAreaText, Me.foundIndex) = True Then
                    ' Each found key adds its first matching slot's area.
                    listedAreaSum = listedAreaSum + Me._areas(Me.foundIndex)
                End If

            Next

            Me.AreaSumLabel.Text = Me.FormatArea(listedAreaSum)
            Me._totalArea = listedAreaSum
            Exit Sub
        End If


        ' With an empty list, the total and inputs are cleared instead.
        Me.AreaSumLabel.Text = ""
        Me._totalArea = 0
        Me.AreaValueLabel.Text = ""
        Me.SideOneTextBox.Text = ""
        Me.SideTwoTextBox.Text = ""
        Me.SideThreeTextBox.Text = ""

    End Sub
    ''' <summary>
    ''' Linear search over slots 1..itemCount that returns the first slot whose key equals the
    ''' trimmed text. Trim removes the space SplitEntry leaves after "=". The ByRef index is left
    ''' unchanged when the function returns False.
    ''' </summary>
    Public Function FindEntryIndex(ByVal areaText As String, ByRef index As Integer) As Boolean
        Dim i As Integer
        FindEntryIndex = False
        For i = 1 To Me.itemCount
            If _entryKeys(i) = Trim(areaText) Then
                index = i
                FindEntryIndex = True
                Exit For
            End If
        Next

    End Function
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        If ResultListBox.SelectedIndex = -1 Then
            ' Deleting requires a selected entry.
            MessageBox.Show("กรุณาเลือกรายการที่จะลบก่อน     (อยู่ข้างล่างปุ่มลบ)", "ผลการประมวล", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        Dim Msg As String, ResponseButton As MessageBoxButtons, Response As DialogResult

        Msg = "ลบรายการ " & ResultListBox.SelectedItem.ToString
        ResponseButton = MessageBoxButtons.YesNo
        ' The confirmation defaults to No (Button2).
        Response = MessageBox.Show(Msg, "ยืนยันการลบ", _
                                   ResponseButton, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If Response = DialogResult.No Then   ' User chose No.
            Exit Sub
        Else   ' User chose Yes.
            ResultListBox.Items.RemoveAt(ResultListBox.SelectedIndex)
            ' Calls the selection handler directly so the total is recomputed from the shortened
            ' list.
            ResultListBox_SelectedIndexChanged(ResultListBox, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Scans 1-based characters up to the first "=" and splits the entry there. The entry must
    ''' contain "=". For "3 , 4 , 5 = 0-0-01.5", "=" is at 11, so sides is "3 , 4 , 5 " and areaText
    ''' is " 0-0-01.5".
    ''' </summary>
    Public Sub SplitEntry(ByVal entry As String, ByRef sides As String, ByRef areaText As String)
        Dim position As Long
        Dim i As Long = 1
        Dim scanChar As String = ""
        sides = ""
        areaText = ""
        While scanChar <> "="
            scanChar = Mid(entry, CInt(i), 1)
            If scanChar = "=" Then
                position = i
            Else
                i = i + 1
            End If
        End While
        ' Substring is 0-based while position is 1-based, so position − 1 characters are taken,
        ' which excludes the "=".
        sides = entry.Substring(0, CInt(position - 1))
        areaText = Mid(entry, CInt(position + 1), CInt(Len(entry) - position))
    End Sub

    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        Dim Msg As String, ResponseButton As MessageBoxButtons, Response As DialogResult
        Msg = "ลบรายการทั้งหมด "
        ResponseButton = MessageBoxButtons.YesNo
        Response = MessageBox.Show(Msg, "ยืนยันการลบ", _
                                   ResponseButton, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If Response = DialogResult.No Then
            Exit Sub
        Else
            ' Same reset as in TriangleForm_Activated. The arrays keep their old values, but
            ' itemCount = 1 limits lookups, and later calculations overwrite the slots.
            ResultListBox.Items.Clear()
            itemCount = 1
            itemIndex = 1
            Me._totalArea = 0
            Me.AreaSumLabel.Text = ""
            Me.AreaValueLabel.Text = ""
            Me.SideOneTextBox.Text = ""
            Me.SideTwoTextBox.Text = ""
            Me.SideThreeTextBox.Text = ""
            Me.SideOneTextBox.Focus()
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' Hides rather than closes, so fields survive. The flag makes the next activation wipe
        ' them.
        SurveyCalculator.TriangleResetFlag = 1
        Me.Visible = False
        Me.InputPanel1.Enabled = False
    End Sub

    Private Sub CalculatorMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculatorMenuItem.Click
        My.Forms.Calculator.Visible = True
        Me.InputPanel1.Enabled = False

    End Sub

    Private Sub SideTwoTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SideTwoTextBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Runs at most once: numeric text moves focus to the third box and exits, and anything
            ' else falls through to the warning.
            While (IsNumeric(Me.SideTwoTextBox.Text) = True)
                Me.SideThreeTextBox.Focus()
                Exit Sub
            End While
            MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
            Me.SideTwoTextBox.Text = ""
            Me.SideTwoTextBox.Focus()
            Me.InputPanel1.Enabled = True

        End If
    End Sub

    Private Sub SideThreeTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SideThreeTextBox.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNumeric(Me.SideThreeTextBox.Text) = False Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "Strings.Left", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                Me.SideThreeTextBox.Text = ""
                Me.SideThreeTextBox.Focus()
                Me.InputPanel1.Enabled = True
            Else
                ' A valid third side hides the soft keyboard, ready for the calculate button.
                Me.InputPanel1.Enabled = False
            End If
        End If

    End Sub
End Class
