' TriangleForm (triangle area from three sides, "คำนวณพื้นที่สามเหลี่ยม"): area in rai-ngan-wa and a running total.
Public Class TriangleTests
    ''' <summary>
    ''' Types the three sides and clicks Calculate without pressing Add; the tests below show such a
    ''' calculation is still counted in the list and total.
    ''' </summary>
    Private Shared Sub Calculate(ByVal form As lanrenix.TriangleForm, ByVal a As String, ByVal b As String, ByVal c As String)
        form.SideOneTextBox.Text = a
        form.SideTwoTextBox.Text = b
        form.SideThreeTextBox.Text = c
        form.CalculateButton.PerformClick()
    End Sub

    <Fact>
    Public Sub SidesOf1600SquareMetresShowOneRai()
        Dim form As New lanrenix.TriangleForm()
        Try
            FormDriver.Showing(form)
            ' An equilateral side of 60.788 gives √3/4 × 60.788² ≈ 1600.06 m², one rai of 1600 m².
            ' The 0.06 m² left over is 0.015 wa, so the display is 1-0-00.0.
            Calculate(form, "60.788", "60.788", "60.788")
            Assert.Equal("1-0-00.0", form.AreaValueLabel.Text)
            Assert.Equal("ไร่", form.AreaUnitLabel.Text)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AddDeleteAndClearKeepTheRunningTotal()
        Dim form As New lanrenix.TriangleForm()
        Try
            FormDriver.Showing(form)
            Calculate(form, "60.788", "60.788", "60.788")
            form.AddButton.PerformClick()
            Calculate(form, "30", "40", "50")
            ' 30-40-50 is a right triangle of 600 m², and the total and the two rows already
            ' include it before any second Add.
            Assert.Equal(form.FormatArea(1600.0602845 + 600), form.AreaSumLabel.Text)
            Assert.Equal(2, form.ResultListBox.Items.Count)

            form.ResultListBox.SelectedIndex = 0
            ' Deleting the selected first row answers Yes to one confirmation and takes its
            ' 1600.06 m² out of the total.
            Dim shown = FormDriver.Answering(DialogResult.Yes, Sub() form.DeleteButton.PerformClick())
            Assert.Equal(1, shown.Count)
            Assert.Equal(1, form.ResultListBox.Items.Count)
            Assert.Equal(form.FormatArea(600), form.AreaSumLabel.Text)

            shown = FormDriver.Answering(DialogResult.Yes, Sub() form.ClearButton.PerformClick())
            ' Clear also asks once. Afterwards the list is empty, the total blank, and the next
            ' calculation starts the total again from 600 alone.
            Assert.Equal({"ลบรายการทั้งหมด "}, shown)
            Assert.Equal(0, form.ResultListBox.Items.Count)
            Assert.Equal("", form.AreaSumLabel.Text)
            Calculate(form, "30", "40", "50")
            Assert.Equal(form.FormatArea(600), form.AreaSumLabel.Text)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EveryListedTriangleCountsInTheTotal()
        Dim form As New lanrenix.TriangleForm()
        Try
            FormDriver.Showing(form)
            Calculate(form, "60.788", "60.788", "60.788")
            Calculate(form, "30", "40", "50") ' a side changed, no Add
            form.AddButton.PerformClick()
            For i = 1 To 40
                Calculate(form, "30", "40", "50")
                form.AddButton.PerformClick()
            Next

            form.ResultListBox.SelectedIndex = 0

            ' The rows are the unadded 1600.06, the 600 added after it and 40 more, 42 in all;
            ' selecting a row leaves the count and total as they are.
            Assert.Equal(42, form.ResultListBox.Items.Count)
            Assert.Equal(form.FormatArea(1600.0602845 + 41 * 600), form.AreaSumLabel.Text)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
