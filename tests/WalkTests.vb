' WalkForm (online walk "Online ระยะเดิน"): marks by running distance on the line between the two points picked on the map.
Public Class WalkTests
    ' The map's pick (pen-down's online step): A at 1000/2000, B at 1060/2080, 100 m apart; column 51 starts at row 1.
    Private Shared Sub PickLineAB()
        ' These are shared static fields read by WalkForm, so each test sets them again and
        ' earlier computes, which raise WalkPointCount, do not carry over.
        lanrenix.SurveyCalculator.OnlineName1 = "A"
        lanrenix.SurveyCalculator.OnlineN1 = 1000
        lanrenix.SurveyCalculator.OnlineE1 = 2000
        lanrenix.SurveyCalculator.OnlineName2 = "B"
        lanrenix.SurveyCalculator.OnlineN2 = 1060
        lanrenix.SurveyCalculator.OnlineE2 = 2080
        ' This matches the coordinates: dN 60 and dE 80 give 100, so each metre of chainage moves
        ' 0.6 north and 0.8 east.
        lanrenix.SurveyCalculator.OnlineDistance = 100
        lanrenix.SurveyCalculator.WalkPointCount = 1
    End Sub

    <Fact>
    Public Sub RunningDistancesPlaceMarksOnThePickedLine()
        PickLineAB()
        Dim form As New lanrenix.WalkForm()
        Try
            form.Show()
            ' Pumping messages lets the form finish loading, so the pin labels show the picked
            ' point names.
            Application.DoEvents()
            Assert.Equal("A", form.StartPinLabel.Text)
            Assert.Equal("B", form.EndPinLabel.Text)
            Dim find = Function(name As String) CType(form.Controls.Find(name, True)(0), TextBox)
            find("txtsta0").Text = "w1"
            find("txtangle0").Text = "25"
            find("txtsta1").Text = "w2"
            find("txtangle1").Text = "50"
            find("txtsta2").Text = "w3"
            find("txtangle2").Text = "80"
            find("txtangle1").Text = "60" ' a middle chainage corrected: the later one stays as entered
            ' Each row's distance is its chainage minus the previous row's: 60 − 25 = 35, and row
            ' 2 gets 80 − 60 = 20.
            Assert.Equal("35", find("txtdist1").Text)
            Assert.Equal("80", find("txtangle2").Text)
            Assert.Equal("20", find("txtdist2").Text)
            ' Answering returns the texts of any message boxes raised during the click, and none
            ' are expected here.
            Dim shown = FormDriver.Answering(Sub() form.ComputeButton.PerformClick())
            Assert.Empty(shown)

            ' Three marks fill rows 1 to 3 of column 51 and leave the count on the next row, 4.
            Assert.Equal(4, lanrenix.SurveyCalculator.WalkPointCount)
            Assert.Equal("w1", lanrenix.RoundingModule.MarkerNames(1, 51))
            ' Chainage 25 gives 1000 + 25×0.6 = 1015 north and 2000 + 25×0.8 = 2020 east.
            Assert.Equal(1015, lanrenix.RoundingModule.MarkerNorth(1, 51), 6)
            Assert.Equal(2020, lanrenix.RoundingModule.MarkerEast(1, 51), 6)
            Assert.Equal("w2", lanrenix.RoundingModule.MarkerNames(2, 51))
            Assert.Equal(1036, lanrenix.RoundingModule.MarkerNorth(2, 51), 6)
            Assert.Equal(2048, lanrenix.RoundingModule.MarkerEast(2, 51), 6)
            ' Row 3's chainage 80 gives 1000 + 48 north and 2000 + 64 east.
            Assert.Equal(1048, lanrenix.RoundingModule.MarkerNorth(3, 51), 6)
            Assert.Equal(2064, lanrenix.RoundingModule.MarkerEast(3, 51), 6)
            Dim map = lanrenix.My.Forms.MainForm
            ' After computing, the map is shown again with the walk menu item checked, and the
            ' walk form hides.
            Assert.True(map.WalkFormMenuItem.Checked)
            Assert.True(map.Visible)
            Assert.False(form.Visible)
        Finally
            ' MainForm is the shared default instance, so it is hidden again before the next test.
            form.Dispose()
            lanrenix.My.Forms.MainForm.Visible = False
        End Try
    End Sub

    <Fact>
    Public Sub SixtyMarksScaleToTheMeasuredTotal()
        PickLineAB()
        Dim form As New lanrenix.WalkForm()
        Try
            FormDriver.Showing(form)
            ' Math.Max gives rows 0 and 1 chainage 1, and rows 2 to 59 their own index.
            For i = 0 To 59 ' every row; marks 1 and 2 stand at one chainage, so row 2's distance is empty
                CType(form.Controls.Find("txtsta" & i, True)(0), TextBox).Text = "wk" & (i + 1)
                CType(form.Controls.Find("txtangle" & i, True)(0), TextBox).Text = CStr(Math.Max(i, 1))
            Next
            form.EndChainageTextBox.Text = ""
            ' An empty measured total stops the compute with one message and writes no marks.
            Assert.Equal({"กรุณาป้อนค่าตัวเลขเท่านั้น"}, FormDriver.Answering(Sub() form.ComputeButton.PerformClick()))
            Assert.Equal(1, lanrenix.SurveyCalculator.WalkPointCount)
            form.EndChainageTextBox.Text = "200" ' measured twice the computed 100: every mark at half its chainage
            Assert.Empty(FormDriver.Answering(Sub() form.ComputeButton.PerformClick()))

            ' Sixty marks starting at row 1 leave the count at 61.
            Assert.Equal(61, lanrenix.SurveyCalculator.WalkPointCount)
            Assert.Equal("wk2", lanrenix.RoundingModule.MarkerNames(2, 51))
            ' The scale is 100/200 = 0.5, so wk2's chainage 1 becomes 0.5 m, giving 1000 + 0.3
            ' north and 2000 + 0.4 east.
            Assert.Equal(1000.3, lanrenix.RoundingModule.MarkerNorth(2, 51), 6)
            Assert.Equal(2000.4, lanrenix.RoundingModule.MarkerEast(2, 51), 6)
            Assert.Equal("wk60", lanrenix.RoundingModule.MarkerNames(60, 51))
            ' wk60's chainage 59 becomes 29.5 m, giving 1000 + 17.7 north and 2000 + 23.6 east.
            Assert.Equal(1017.7, lanrenix.RoundingModule.MarkerNorth(60, 51), 6)
            Assert.Equal(2023.6, lanrenix.RoundingModule.MarkerEast(60, 51), 6)
        Finally
            form.Dispose()
            lanrenix.My.Forms.MainForm.Visible = False
        End Try
    End Sub
End Class
