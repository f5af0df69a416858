Imports lanrenix

' The side-shot form (หมุดโด่): points radiated from a traverse station land in the map's tables.
Public Class DoaTests
    <Fact>
    Public Sub SideShotsFromAStationLandInTheMapTablesWithTheirCoordinates()
        Dim form As New doa()
        FormDriver.Showing(form)
        JobFormRows.Row(Of ComboBox)(form, "cmbStation", 0).Text = "A"
        JobFormRows.Row(Of ComboBox)(form, "cmbBacksight", 0).Text = "B"
        ' azimuth B -> A 45 degrees; A at N 2000, E 3000; grid scale K 0.9996 at height 0
        JobFormRows.Row(Of TextBox)(form, "txtAzimuth", 0).Text = "45.0000"
        JobFormRows.Row(Of TextBox)(form, "txtNorth", 0).Text = "2000"
        JobFormRows.Row(Of TextBox)(form, "txtEast", 0).Text = "3000"
        ' K 0.9996 at mean height 0 makes each grid distance 0.9996 times the measured one. S1's
        ' 40 becomes 39.984, so its east is 3039.984.
        form.DataK.Text = "0.9996"
        form.DataHAv.Text = "0"
        Dim names() As String = {"S1", "S2"}
        ' Back azimuth 45 plus the angle plus 180: for S1 that is 450, which is 90, due east. The
        ' text 90.3000 counts as 90.5 degrees, so S2 is at 315.5.
        Dim angles() As String = {"225.0000", "90.3000"}
        Dim distances() As String = {"40", "20"}
        For i = 0 To 1
            JobFormRows.Row(Of TextBox)(form, "txtShotName", i).Text = names(i)
            JobFormRows.Row(Of TextBox)(form, "txtangle", i).Text = angles(i)
            JobFormRows.Row(Of TextBox)(form, "txtdist", i).Text = distances(i)
        Next
        ' Cleared so that the last assertion shows the compute checks this menu item.
        lanrenix.My.Forms.MainForm.SideShotMenuItem.Checked = False

        Dim texts = FormDriver.Answering(Sub() form.btncompute.PerformClick())
        form.Dispose()

        Assert.Empty(texts)
        ' forward azimuth = 45 + angle + 180: 90 and 315.5 degrees; grid distance = 0.9996 x measured
        Dim north() As Double = {2000, 2000 + 20 * 0.9996 * Math.Cos(315.5 * Math.PI / 180)}
        Dim east() As Double = {3000 + 40 * 0.9996, 3000 + 20 * 0.9996 * Math.Sin(315.5 * Math.PI / 180)}
        Assert.Equal(2, RoundingModule.ShotsPerStation(1))
        For i = 0 To 1
            Assert.Equal(names(i), RoundingModule.SideShotNames(i, 1))
            Assert.Equal(north(i), RoundingModule.SideShotNorth(i, 1), 6)
            Assert.Equal(east(i), RoundingModule.SideShotEast(i, 1), 6)
        Next
        Assert.Equal("A", RoundingModule.SideShotStationNames(1))
        ' The compute marks side shots as present by setting flag 3.
        Assert.Equal(3, RoundingModule.SideShotFlag)
        Assert.True(lanrenix.My.Forms.MainForm.SideShotMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub TheTwentiethRowTakesADistanceOnceAndRowEditsStopThere()
        Dim form As New doa()
        FormDriver.Showing(form)
        ' Station 1's shot count and the station count are restored in Finally, so the shared
        ' tables end as they began.
        Dim table = RoundingModule.ShotsPerStation(1), stations = RoundingModule.SideShotStationCount
        Try
            For i = 0 To 19
                ' Row 2, the third row, gets no name. The other rows hold S1 to S20 without S3.
                JobFormRows.Row(Of TextBox)(form, "txtShotName", i).Text = If(i = 2, "", "S" & (i + 1))
                JobFormRows.Row(Of TextBox)(form, "txtangle", i).Text = "90.0000"
                JobFormRows.Row(Of TextBox)(form, "txtdist", i).Text = "10"
            Next
            ' 2 typed at x40 in the last row, where Enter leaves the focus: 80 however often Enter is pressed
            form.btn1.PerformClick()
            Dim last = JobFormRows.Row(Of TextBox)(form, "txtdist", 19)
            last.Text = "2"
            ' Marked as typed, so the keypress handler sees it as the user's entry.
            last.Modified = True
            form.act_row = 19
            For n = 1 To 2
                ' Enter is pressed twice: 2 x 40 must give 80 once, not 3200.
                form.txtdist_KeyPress(last, New KeyPressEventArgs(ChrW(13)))
            Next
            form.btn1.PerformClick()
            Assert.Equal("80", last.Text)

            ' every angle and distance filled, the third name missing: asked for, not a crash
            Dim texts = FormDriver.Answering(Sub() form.btncompute.PerformClick())
            ' The prompt numbers rows from 1, so the empty row 2 is reported as 3.
            Assert.Contains("กรุณาป้อนชื่อหมุด ลำดับที่3", texts)

            ' insert with no free row below: nothing moves; delete: the rows below move up, the last is emptied
            JobFormRows.Row(Of TextBox)(form, "txtShotName", 2).Text = "S3"
            form.act_row = 5
            ' There is no free row below, so S6 stays at row 5 and S20 at row 19.
            form.btninsert.PerformClick()
            Assert.Equal("S6", JobFormRows.Row(Of TextBox)(form, "txtShotName", 5).Text)
            Assert.Equal("S20", JobFormRows.Row(Of TextBox)(form, "txtShotName", 19).Text)
            form.act_row = 5
            ' Delete at row 5: S7 moves up into row 5, S20 into row 18, and row 19 is emptied,
            ' angle included.
            form.btndel.PerformClick()
            Assert.Equal("S7", JobFormRows.Row(Of TextBox)(form, "txtShotName", 5).Text)
            Assert.Equal("S20", JobFormRows.Row(Of TextBox)(form, "txtShotName", 18).Text)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "txtangle", 19).Text)
        Finally
            form.Dispose()
            RoundingModule.ShotsPerStation(1) = table
            RoundingModule.SideShotStationCount = stations
        End Try
    End Sub

    <Fact>
    Public Sub ABacksightTheLookupDoesNotFindIsAskedForAgain()
        Dim form As New doa()
        FormDriver.Showing(form)
        ' Lookup mode 1 applies to this test only; Finally sets it back to 0.
        SurveyCalculator.LookupMode = 1
        Try
            JobFormRows.Row(Of ComboBox)(form, "cmbStation", 0).Text = "A"
            JobFormRows.Row(Of TextBox)(form, "txtNorth", 0).Text = "2000"
            JobFormRows.Row(Of TextBox)(form, "txtEast", 0).Text = "3000"
            Dim backsight = JobFormRows.Row(Of ComboBox)(form, "cmbBacksight", 0)
            ' B is the only item, so selecting index 0 raises the selection change with B.
            backsight.Items.Add("B")

            Dim texts = FormDriver.Answering(Sub() backsight.SelectedIndex = 0)

            ' B is not found, so exactly one prompt asks for the backsight and no azimuth is
            ' filled in.
            Assert.Equal({"กรุณาป้อนชื่อหมุดธงหลัง"}, texts)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "txtAzimuth", 0).Text)
        Finally
            SurveyCalculator.LookupMode = 0
            form.Dispose()
        End Try
    End Sub
End Class
