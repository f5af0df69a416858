Imports lanrenix

' The ties form (โยงยึดหลักเขต): marks tied by angle and distance from a setup land in the map's tables.
Public Class DetailTests
    <Fact>
    Public Sub TiesFromASetupLandInTheMapTablesWithTheirCoordinates()
        ' Each test builds and disposes its own detail form, but the tables it fills are module
        ' fields that the assertions read directly.
        Dim form As New detail()
        FormDriver.Showing(form)
        ' A combined scale factor of 1 keeps grid distances equal to the typed ones, so the
        ' expected coordinates use 50, 40 and 20 as they are.
        RoundingModule.CombinedScaleFactor = 1
        JobFormRows.Row(Of ComboBox)(form, "stationCombo", 0).Text = "A"
        JobFormRows.Row(Of ComboBox)(form, "backsightCombo", 0).Text = "B"
        ' azimuth B -> A 45 degrees; A at N 2000, E 3000
        JobFormRows.Row(Of TextBox)(form, "azimuthText", 0).Text = "45.0000"
        JobFormRows.Row(Of TextBox)(form, "northText", 0).Text = "2000"
        JobFormRows.Row(Of TextBox)(form, "eastText", 0).Text = "3000"
        ' The forward azimuth is back azimuth 45 plus the angle plus 180. T1 gives 360, which is
        ' 0, so it lies 50 north at N 2050. T2 gives 450, which is 90, so it lies 40 east at E
        ' 3040. The text 90.3000 counts as 90.5 degrees, so T3 is at 315.5.
        Dim names() As String = {"T1", "T2", "T3"}
        Dim angles() As String = {"135.0000", "225.0000", "90.3000"}
        Dim distances() As String = {"50", "40", "20"}
        For i = 0 To 2
            JobFormRows.Row(Of TextBox)(form, "pointText", i).Text = names(i)
            JobFormRows.Row(Of TextBox)(form, "angleText", i).Text = angles(i)
            JobFormRows.Row(Of TextBox)(form, "distText", i).Text = distances(i)
        Next
        ' Cleared so that the last assertion shows the compute checks this menu item itself.
        lanrenix.My.Forms.MainForm.DetailMenuItem.Checked = False

        ' Answering collects every message the click shows, and the first compute must show none.
        Dim texts = FormDriver.Answering(Sub() form.ComputeButton.PerformClick())
        ' a fourth tie OpenEndName but not yet measured: asked for, and the station keeps its three ties
        JobFormRows.Row(Of TextBox)(form, "pointText", 3).Text = "T4"
        Dim unmeasured = FormDriver.Answering(Sub() form.ComputeButton.PerformClick())
        form.Dispose()

        Assert.Empty(texts)
        ' The unmeasured fourth row raises two messages; only their number is checked.
        Assert.Equal(2, unmeasured.Count)
        ' forward azimuth = 45 + angle + 180: 0, 90 and 315.5 degrees
        Dim north() As Double = {2050, 2000, 2000 + 20 * Math.Cos(315.5 * Math.PI / 180)}
        Dim east() As Double = {3000, 3040, 3000 + 20 * Math.Sin(315.5 * Math.PI / 180)}
        ' Column 1 holds the first setup. It still has three ties after the second compute, so the
        ' T4 row was not stored.
        Assert.Equal(3, RoundingModule.TiesPerSetup(1))
        For i = 0 To 2
            Assert.Equal(names(i), RoundingModule.MarkerNames(i, 1))
            ' Coordinates are compared to six decimal places.
            Assert.Equal(north(i), RoundingModule.MarkerNorth(i, 1), 6)
            Assert.Equal(east(i), RoundingModule.MarkerEast(i, 1), 6)
        Next
        Assert.Equal("A", RoundingModule.TieStationNames(1))
        ' The test requires at least one setup, not an exact count.
        Assert.True(RoundingModule.TieSetupCount >= 1)
        Assert.True(lanrenix.My.Forms.MainForm.DetailMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub InsertAndDeleteKeepTheRowsUpToTheLast()
        Dim form As New detail()
        FormDriver.Showing(form)
        For i = 0 To 19
            JobFormRows.Row(Of TextBox)(form, "pointText", i).Text = "P" & (i + 1)
            JobFormRows.Row(Of TextBox)(form, "angleText", i).Text = "90.0000"
            JobFormRows.Row(Of TextBox)(form, "distText", i).Text = "10"
        Next
        ' Reads the row's name when it is called, so each assertion sees the rows as the last
        ' click left them.
        Dim name = Function(i As Integer) JobFormRows.Row(Of TextBox)(form, "pointText", i).Text
        Try
            ' 2 typed at x40 in the last row: 80 however often Enter is pressed
            Dim last = JobFormRows.Row(Of TextBox)(form, "distText", 19)
            ' Modified marks the text as typed by the user, the state a real keystroke would
            ' leave.
            last.Text = "2" : last.Modified = True
            ' The scale button is pressed once with row 19 active before the Enter presses, and
            ' once more after them.
            form._activeRow = 19 : form.ScaleButton.PerformClick()
            For n = 1 To 2
                ' Enter is pressed twice: the result must be 2 x 40 = 80, not 2 x 40 x 40 = 3200.
                form.OnDistanceKeyPress(last, New KeyPressEventArgs(ChrW(13)))
            Next
            form.ScaleButton.PerformClick()
            Assert.Equal("80", last.Text)
            ' each step on the row the user last tapped; no room to insert while the rows below are full
            form._activeRow = 3 : form.InsertButton.PerformClick()
            Assert.Equal({"P4", "P20"}, {name(3), name(19)})
            ' Deleting the last row only empties it, which frees one row for the inserts below.
            form._activeRow = 19 : form.DeleteButton.PerformClick()
            Assert.Equal("", name(19))
            form._activeRow = 19 : form.InsertButton.PerformClick()
            ' With row 19 free, an insert at row 3 shifts rows 3 to 18 down by one: P4 goes to row
            ' 4, P19 to row 19, and row 3 is left empty.
            form._activeRow = 3 : form.InsertButton.PerformClick()
            Assert.Equal({"", "P4", "P19"}, {name(3), name(4), name(19)})
            ' Deleting row 3 pulls every row below it up by one, so P19 returns to row 18 and the
            ' last row is emptied.
            form._activeRow = 3 : form.DeleteButton.PerformClick()
            Assert.Equal({"P4", "P19", ""}, {name(3), name(18), name(19)})
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AStationNameFoundInNoListFillsInNoOtherPoint()
        Dim form As New detail()
        FormDriver.Showing(form)
        Dim station = JobFormRows.Row(Of ComboBox)(form, "stationCombo", 0)
        ' The six side-shot values this test overwrites are put back in Finally, so the shared
        ' tables end as they began.
        Dim saved() As Object = {RoundingModule.SideShotFlag, RoundingModule.TraverseCount, RoundingModule.SideShotNames(0, 1), RoundingModule.ShotsPerStation(1), RoundingModule.SideShotStationNames(1), RoundingModule.SideShotNorth(0, 1)}
        ' a side shot S1 from station A, offered as a station
        RoundingModule.SideShotFlag = 3 : RoundingModule.TraverseCount = 0
        RoundingModule.SideShotNames(0, 1) = "S1" : RoundingModule.ShotsPerStation(1) = 1
        RoundingModule.SideShotStationNames(1) = "A" : RoundingModule.SideShotNorth(0, 1) = 2000
        Try
            ' Raise calls the protected focus handlers, as moving focus into and out of the box
            ' would.
            MapDriver.Raise(station, "OnGotFocus", EventArgs.Empty)
            station.Text = "S1"
            MapDriver.Raise(station, "OnLostFocus", EventArgs.Empty)
            ' Leaving the box on S1 fills the backsight with S1's station, A.
            Assert.Equal("A", JobFormRows.Row(Of ComboBox)(form, "backsightCombo", 0).Text)
            ' a new name: its boxes are left for the user
            MapDriver.Raise(station, "OnGotFocus", EventArgs.Empty)
            station.Text = "Z"
            MapDriver.Raise(station, "OnLostFocus", EventArgs.Empty)
            ' Z is in no table, so the backsight is not set to A and the coordinate and azimuth
            ' boxes stay empty.
            Assert.NotEqual("A", JobFormRows.Row(Of ComboBox)(form, "backsightCombo", 0).Text)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "northText", 0).Text)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "azimuthText", 0).Text)
        Finally
            form.Dispose()
            RoundingModule.SideShotFlag = saved(0) : RoundingModule.TraverseCount = saved(1) : RoundingModule.SideShotNames(0, 1) = saved(2)
            RoundingModule.ShotsPerStation(1) = saved(3) : RoundingModule.SideShotStationNames(1) = saved(4) : RoundingModule.SideShotNorth(0, 1) = saved(5)
        End Try
    End Sub
End Class
