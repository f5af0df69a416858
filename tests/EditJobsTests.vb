Imports lanrenix

' The map's edit jobs run from their menu items and buttons and driven by taps: points renamed, labels
' moved, computed points deleted and restored, ties edited, parcels built (total, separate, remaining), deleted,
' renumbered and given land numbers, and a running command cancelled or restarted.
Public Class EditJobsTests
    Implements IDisposable

    ' A square 1 เส้น (40 m) a side, anticlockwise from A, and E at its centre, in column 50 (known coordinates, as
    ' ค่าพิกัดฉาก stores them); T is a tie (detail group 1) shot from station S at N 1000.5 E 999.8. The program reads
    ' every area as เส้น² (UnitMode is "" and set nowhere), so the square is 1 ไร่.
    Private Shared ReadOnly Names() As String = {"A", "B", "C", "D", "E"}
    ''' <summary>
    ''' Coordinates of A to E in that order. The constants below index these arrays, while the
    ''' tables hold point i in row i + 1 of column 50, so B is in row 2.
    ''' </summary>
    Private Shared ReadOnly North() As Double = {1000, 1000, 1001, 1001, 1000.5}
    Private Shared ReadOnly East() As Double = {1000, 1001, 1001, 1000, 1000.5}
    Private Const A = 0, B = 1, C = 2, D = 3, E = 4
    Private ReadOnly form As MainForm
    Private ReadOnly kept() As Integer ' the other tables' counts (other tests' data), set aside while this test runs
    Private ReadOnly panelShown As Boolean ' the input panel, which shows the registration on this machine

    ''' <summary>
    ''' xUnit makes a new instance for each Fact, so this constructor runs before every test and
    ''' Dispose runs after it.
    ''' </summary>
    Public Sub New()
        ' Saved in the order Counts takes them: the traverse count, the side-shot station count,
        ' then the nine point counts.
        kept = {RoundingModule.TraverseCount, RoundingModule.SideShotStationCount, SurveyCalculator.WalkPointCount, SurveyCalculator.IntervalPointCount,
                SurveyCalculator.SplitTwoPointCount, SurveyCalculator.SplitOnePointCount, SurveyCalculator.DistDistPointCount,
                SurveyCalculator.AzDistPointCount, SurveyCalculator.AngDistPointCount, SurveyCalculator.PerpPointCount, SurveyCalculator.PlacedPointCount}
        ' Empties the traverse and side-shot tables and sets every point column's count to 1,
        ' which reads as no rows, so only the points below are on the map.
        Counts(0, 0, 1)
        SurveyCalculator.MinEast = 0 : SurveyCalculator.MinNorth = 0 : SurveyCalculator.MaxEast = 0 : SurveyCalculator.MaxNorth = 0
        For i = 0 To 4
            ' Label offsets are zeroed so each label sits on its point; the label test moves B's
            ' label.
            RoundingModule.MarkerNames(i + 1, 50) = Names(i)
            RoundingModule.MarkerNorth(i + 1, 50) = North(i)
            RoundingModule.MarkerEast(i + 1, 50) = East(i)
            SurveyCalculator.MarkerLabelDx(i + 1, 50) = 0
            SurveyCalculator.MarkerLabelDy(i + 1, 50) = 0
        Next
        ' Five known points, in rows 1 to 5.
        SurveyCalculator.KnownPointCount = 5
        ' One setup with one tie: the station at N 1000.5 E 999.8, back azimuth 180, angle 90,
        ' distance 0.1. The edit test's two results both fit back azimuth + angle - 180. Here that
        ' is 180 + 90 - 180 = 90, due east, so T sits at E 999.9.
        RoundingModule.TieSetupCount = 1
        RoundingModule.TiesPerSetup(1) = 1
        RoundingModule.MarkerNames(0, 1) = "T"
        RoundingModule.TieStationNorth(1) = 1000.5
        RoundingModule.TieStationEast(1) = 999.8
        RoundingModule.TieBackAzimuths(1) = 180
        RoundingModule.TieAngles(0, 1) = 90
        RoundingModule.TieDistances(0, 1) = 0.1
        RoundingModule.MarkerNorth(0, 1) = 1000.5
        RoundingModule.MarkerEast(0, 1) = 999.9
        SurveyCalculator.MarkerLabelDx(0, 1) = 0
        SurveyCalculator.MarkerLabelDy(0, 1) = 0
        ' A factor of 1 keeps edited tie distances unscaled.
        RoundingModule.CombinedScaleFactor = 1
        For slot = 1 To 3 ' the parcels' active flags, as Form3_Load sets them once the licence passes
            SurveyCalculator.TotalActive(slot) = 1 : SurveyCalculator.SeparateActive(slot) = 1 : SurveyCalculator.RemainActive(slot) = 1
        Next
        ' Each parcel kind starts at its first slot.
        SurveyCalculator.TotalParcelCount = 1 : SurveyCalculator.SeparateParcelCount = 1 : SurveyCalculator.RemainParcelCount = 1
        ' The metre display format, with three decimals; the unit test switches to four for เส้น.
        SurveyCalculator.DisplayText = "0.000"
        form = MapDriver.Map()
        ' The panel's state is kept for Dispose, and the panel is hidden while the test runs.
        panelShown = form.pnlInput.Visible
        form.pnlInput.Visible = False
        ' Redrawn from the tables set above, so screen positions match the world points the taps
        ' use.
        form.Refresh()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Any command still running is cancelled first, so the next test starts with none.
        If SurveyCalculator.CurrentCommand <> "" Then MapDriver.ClickOn(form.btnCancelCommand)
        form.pnlInput.Visible = panelShown
        SurveyCalculator.KnownPointCount = 0
        RoundingModule.TieSetupCount = 0
        ' Parcel state goes back to one empty slot of each kind, whatever the test built.
        SurveyCalculator.TotalParcelCount = 1 : SurveyCalculator.SeparateParcelCount = 1 : SurveyCalculator.RemainParcelCount = 1
        SurveyCalculator.TotalSumE = 0 : SurveyCalculator.TotalSumN = 0 : SurveyCalculator.TotalDoubleArea = 0
        SurveyCalculator.TotalSelectable(1) = 1
        SurveyCalculator.ParcelStep = 0
        SurveyCalculator.DeletedCount = 1
        form.menuTotal.Checked = False : form.mnBuatPlangSeparate.Checked = False : form.mnBuatPlangRamim.Checked = False
        form.Visible = False
        ' kept(0) and kept(1) are the traverse and station counts; the rest are the nine column
        ' counts.
        Counts(kept(0), kept(1), kept.Skip(2).ToArray())
    End Sub

    Private Shared Sub Counts(ByVal traverse As Integer, ByVal stations As Integer, ByVal ParamArray columns51to59() As Integer)
        RoundingModule.TraverseCount = traverse : RoundingModule.SideShotStationCount = stations
        ' An index past the array's end takes its last value. With {1}, c(5) reads index
        ' Math.Min(5, 0) = 0 and gives 1.
        Dim c = Function(i As Integer) columns51to59(Math.Min(i, columns51to59.Length - 1))
        SurveyCalculator.WalkPointCount = c(0) : SurveyCalculator.IntervalPointCount = c(1) : SurveyCalculator.SplitTwoPointCount = c(2)
        SurveyCalculator.SplitOnePointCount = c(3) : SurveyCalculator.DistDistPointCount = c(4) : SurveyCalculator.AzDistPointCount = c(5)
        SurveyCalculator.AngDistPointCount = c(6) : SurveyCalculator.PerpPointCount = c(7) : SurveyCalculator.PlacedPointCount = c(8)
    End Sub

    Private Sub Tap(ByVal ParamArray points() As Integer)
        For Each point In points
            ' Each tap goes to the point's world coordinates, in the order given.
            MapDriver.Tap(form, East(point), North(point))
        Next
    End Sub

    Private Function Ok(ByVal first As String, Optional ByVal second As String = "") As List(Of String)
        ' Fills both input fields and presses the action button, returning the messages that click
        ' shows.
        form.InputTextBox.Text = first
        form.txtField2.Text = second
        Return FormDriver.Answering(Sub() MapDriver.ClickOn(form.ActionButton))
    End Function

    ''' <summary>The tap info (status lines) of a tap on the world point (E, N) with no command running.</summary>
    Private Function Info(ByVal east As Double, ByVal north As Double) As String
        ' Both status lines are cleared first, so a tap that finds nothing returns " | ".
        form.label1.Text = "" : form.label2.Text = ""
        MapDriver.Tap(form, east, north)
        Return form.label1.Text & " | " & form.label2.Text
    End Function

    ' total (A-B-C-D-A), separate parcel 1 (A-B-E), separate parcel 2 (B-C-E), remaining parcel (C-D-A-E)
    Private Sub BuildParcels()
        ' Closing the total back at A completes it with a single message.
        Assert.Equal({"ได้รูปครบแล้ว"}, FormDriver.Answering(Sub()
                                                              form.menuTotal.PerformClick()
                                                              Tap(A, B, C, D, A)
                                                          End Sub))
        form.mnBuatPlangSeparate.PerformClick()
        Tap(A, B, E, A)
        ' The separate command offers the next parcel number, and OK with an empty first field
        ' accepts it with no message.
        Assert.Equal("1", form.SecondInputTextBox.Text)
        Assert.Empty(Ok(""))
        Tap(B, C, E, B)
        Assert.Equal("2", form.SecondInputTextBox.Text)
        Assert.Empty(Ok(""))
        form.mnBuatPlangRamim.PerformClick()
        ' The remaining parcel covers what the two separate parcels leave of the square.
        Tap(C, D, A, E, C)
        ' OK ends the command (CurrentCommand = ""), so the perpendicular block of the input panel's OK, whose command
        ' literal is blanked to "", runs too: it warns "กรุณาป้อนชื่อหมุด" and clears the status lines (not this job's: not asserted)
        Ok("", "")
    End Sub

    <Fact>
    Public Sub RenamedPointKeepsItsCoordinatesAndADuplicateNameIsRefused()
        form.renameMenuItem.PerformClick()
        Tap(B)
        ' The second label shows the tapped point's old name.
        Assert.Equal("(เดิม  B)", form.lblField2.Text)
        Assert.Empty(Ok("B1"))
        ' Only the name changes; B's coordinates in row 2 stay.
        Assert.Equal("B1", RoundingModule.MarkerNames(2, 50))
        Assert.Equal(1000, RoundingModule.MarkerNorth(2, 50))
        Assert.Equal(1001, RoundingModule.MarkerEast(2, 50))
        Tap(C) ' the command goes on with the next point
        Assert.Equal("(เดิม  C)", form.lblField2.Text)
        Assert.Equal({"ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่"}, Ok("T")) ' the tie's name: checked against every table of points
        ' An empty name is refused with a prompt of its own.
        Assert.Equal({"กรุณาป้อนชื่อหมุดหลักเขต"}, Ok(""))
        ' Both refusals leave C's name unchanged, and the panel stays open for another try.
        Assert.Equal("C", RoundingModule.MarkerNames(3, 50))
        Assert.True(form.pnlInput.Visible)
    End Sub

    <Fact>
    Public Sub MovedLabelIsDrawnAtItsNewPlaceAndSavedWithTheSurvey()
        form.moveModeMenuItem.PerformClick()
        Tap(B)
        Assert.Equal("เลือกตำแหน่งใหม่ของหมุด  B", form.label1.Text)
        Dim at = MapDriver.ScreenOf(form, East(B), North(B))
        ' 40 px left of B and 30 px below it on screen.
        MapDriver.TapAt(form, New System.Drawing.Point(at.X - 40, at.Y + 30))
        ' Offsets are in screen pixels, with 1 px allowed for rounding. Screen y grows downward,
        ' so Dy is positive.
        Assert.InRange(SurveyCalculator.MarkerLabelDx(2, 50), -41, -39)
        Assert.InRange(SurveyCalculator.MarkerLabelDy(2, 50), 29, 31)
        MapDriver.ClickOn(form.btnCancelCommand)
        ' a tap where the label now stands finds B; its old place finds nothing
        Assert.StartsWith("หมุด B |", Info(East(B) - 40 * SurveyCalculator.ViewSpan / form.CanvasPicture.Width / SurveyCalculator.ZoomFactor, North(B) - 30 * SurveyCalculator.ViewSpan / form.CanvasPicture.Height / SurveyCalculator.ZoomFactor))
        Assert.Equal(" | ", Info(East(B), North(B)))
        Dim file = System.IO.Path.GetTempFileName()
        Try
            SurveyCalculator.placename = file
            form.WriteSurveyFile()
            Dim lines = System.IO.File.ReadAllLines(file)
            Dim last = Array.IndexOf(lines, "E,1000.5,1000.5") ' column 50: names, then one "dy,dx" line a point
            ' B is the second point, so its offset line comes two lines after E's name line.
            Assert.Equal(SurveyCalculator.MarkerLabelDy(2, 50) & "," & SurveyCalculator.MarkerLabelDx(2, 50), lines(last + 2))
        Finally
            System.IO.File.Delete(file)
            SurveyCalculator.placename = ""
        End Try
    End Sub

    <Fact>
    Public Sub DeletedPointDisappearsAndUndoBringsItBackButATieIsDeletedOnlyInItsForm()
        form.deleteModeMenuItem.PerformClick()
        Tap(E)
        ' A deleted point keeps its row, with both coordinates set to the -9999.99999 mark.
        Assert.Equal(-9999.99999, RoundingModule.MarkerNorth(5, 50))
        Assert.Equal(-9999.99999, RoundingModule.MarkerEast(5, 50))
        ' A tap on the tie is refused with one message, and the tie's coordinates stay.
        Assert.Equal({"หมุดโยงยึด ลบในฟอร์มโยงยึดหลักเขต "}, FormDriver.Answering(Sub() MapDriver.Tap(form, 999.9, 1000.5)))
        Assert.Equal(1000.5, RoundingModule.MarkerNorth(0, 1))
        MapDriver.ClickOn(form.btnCancelCommand)
        ' With the command cancelled, a tap at E's place finds nothing.
        Assert.Equal(" | ", Info(East(E), North(E)))
        ' Undo brings E back with its coordinates and names it in the status line.
        MapDriver.ClickOn(form.undo_delete_button)
        Assert.Equal("ยกเลิกการลบหมุด  E", form.label1.Text)
        Assert.Equal(1000.5, RoundingModule.MarkerNorth(5, 50))
        Assert.Equal(1000.5, RoundingModule.MarkerEast(5, 50))
        Assert.StartsWith("หมุด E |", Info(East(E), North(E)))
    End Sub

    <Fact>
    Public Sub EditedTieIsRecomputedFromItsStation()
        form.editModeMenuItem.PerformClick()
        MapDriver.Tap(form, 999.9, 1000.5)
        ' The field labels show the tie's old angle and distance.
        Assert.Equal("มุม(เดิม90)", form.lblField1.Text)
        Assert.Equal("ระยะ(เดิม0.1)", form.lblField2.Text)
        Assert.Empty(Ok("270", "0.3")) ' azimuth 180 + 270 - 540 = -90: 0.3 west of the station
        Assert.Equal(270, RoundingModule.TieAngles(0, 1))
        Assert.Equal(0.3, RoundingModule.TieDistances(0, 1))
        ' Due west: north stays 1000.5 and east becomes 999.8 - 0.3 = 999.5.
        Assert.Equal(1000.5, RoundingModule.MarkerNorth(0, 1), 9)
        Assert.Equal(999.5, RoundingModule.MarkerEast(0, 1), 9)
        ' the command goes on: a computed point is refused, the tie is edited again
        Assert.Equal({"หมุดหลักเขตที่ไม่ได้คำนวณ   โยงยึดแก้ไขไม่ได้"}, FormDriver.Answering(Sub() Tap(A)))
        Assert.Equal({"กรุณาป้อนค่าระยะราบ"}, FormDriver.Answering(Sub()
                                                                  ' The tie is tapped at its new place, and a distance
                                                                  ' of x is refused.
                                                                  MapDriver.Tap(form, 999.5, 1000.5)
                                                                  Ok("90", "x")
                                                              End Sub))
        Assert.Empty(Ok("0", "0.1")) ' azimuth 180 + 0 = 180 turns back to 0: 0.1 north of the station
        ' 1000.5 + 0.1 = 1000.6, and east goes back to the station's 999.8.
        Assert.Equal(1000.6, RoundingModule.MarkerNorth(0, 1), 9)
        Assert.Equal(999.8, RoundingModule.MarkerEast(0, 1), 9)
    End Sub

    <Fact>
    Public Sub SeparateAndRemainingParcelsAddUpToTheTotalParcel()
        ' A separate parcel needs a total parcel first.
        Assert.Equal({"ต้องขึ้นรูปแปลงรวมก่อน"}, FormDriver.Answering(Sub() form.mnBuatPlangSeparate.PerformClick()))
        BuildParcels()
        ' Areas come out at 1600 per unit square. The square is 1600, triangles A-B-E and B-C-E
        ' are each 0.25 x 1600 = 400, and C-D-A-E is the other half, 800.
        Assert.Equal(1600, SurveyCalculator.TotalArea(1), 6)
        Assert.Equal("1 ไร่  ", SurveyCalculator.FormatLandArea(SurveyCalculator.TotalArea(1)))
        Assert.Equal("1-0-00", SurveyCalculator.AreaDashText)
        Assert.Equal(400, SurveyCalculator.SeparateArea(1), 6)
        Assert.Equal(400, SurveyCalculator.SeparateArea(2), 6)
        Assert.Equal(800, SurveyCalculator.RemainArea(1), 6)
        ' A label tap shows the area in land units: 800 reads as 2 งาน, and 400 below reads as 1
        ' งาน.
        Assert.Equal("แปลงคง | เนื้อที่=2 งาน  ", Info(SurveyCalculator.RemainLabelE(1), SurveyCalculator.RemainLabelN(1)))
        ' Building the remaining parcel ends the command and leaves its menu item checked.
        Assert.Equal("", SurveyCalculator.CurrentCommand)
        Assert.True(form.mnBuatPlangRamim.Checked)
        Assert.Equal("แปลงที่ 2 | เนื้อที่=1 งาน  ", Info(SurveyCalculator.SeparateLabelE(2), SurveyCalculator.SeparateLabelN(2)))
    End Sub

    <Fact>
    Public Sub ParcelOfAreaZeroIsRefusedAndBuiltAgain()
        ' A, B, A encloses no area.
        Dim shown = FormDriver.Answering(Sub()
                                             form.menuTotal.PerformClick()
                                             Tap(A, B, A)
                                         End Sub)
        Assert.Equal({"เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง"}, shown)
        ' The parcel goes back to its first step and no parcel is added.
        Assert.Equal(1, SurveyCalculator.ParcelStep)
        Assert.Equal(1, SurveyCalculator.TotalParcelCount)
        ' Triangle A-B-C is half the square: 800.
        Assert.Equal({"ได้รูปครบแล้ว"}, FormDriver.Answering(Sub() Tap(A, B, C, A)))
        Assert.Equal(800, SurveyCalculator.TotalArea(1), 6)
    End Sub

    <Fact>
    Public Sub ParcelIsRenumberedGivenItsLandNumberAndDeleted()
        BuildParcels()
        Dim labelE = SurveyCalculator.SeparateLabelE(1), labelN = SurveyCalculator.SeparateLabelN(1)
        ' menuItem27 renumbers the parcel whose label is tapped.
        form.menuItem27.PerformClick()
        MapDriver.Tap(form, labelE, labelN)
        Assert.Equal("(เดิม  1)", form.lblField2.Text)
        Assert.Empty(Ok("7"))
        ' Gives the parcel a land number and a survey page; the page must be a number.
        form.renamePlotMenu.PerformClick()
        MapDriver.Tap(form, labelE, labelN)
        Assert.Equal("หน้าสำรวจ", form.lblField2.Text)
        Assert.Equal({"กรุณาป้อนหน้าสำรวจ เป็นตัวเลขเท่านั้น"}, Ok("12", "x"))
        Assert.Empty(Ok("12", "34"))
        MapDriver.ClickOn(form.btnCancelCommand)
        ' The status line joins the new number, the land number, the page and the area.
        Assert.Equal("แปลงที่ 7 เลขที่ดิน 12 หน้าสำรวจ 34 | เนื้อที่=1 งาน  ", Info(labelE, labelN))
        form.menuItem28.PerformClick()
        ' No keeps the parcel active; Yes clears its active flag.
        Assert.Equal({"ลบแปลงแยกที่ 7"}, FormDriver.Answering(DialogResult.No, Sub() MapDriver.Tap(form, labelE, labelN)))
        Assert.Equal(1, SurveyCalculator.SeparateActive(1))
        Assert.Equal({"ลบแปลงแยกที่ 7"}, FormDriver.Answering(DialogResult.Yes, Sub() MapDriver.Tap(form, labelE, labelN)))
        Assert.Equal(0, SurveyCalculator.SeparateActive(1))
        MapDriver.ClickOn(form.btnCancelCommand)
        ' The deleted parcel's label no longer answers a tap.
        Assert.Equal(" | ", Info(labelE, labelN))
    End Sub

    <Fact>
    Public Sub CancelEndsTheCommandAndRestartBeginsTheParcelAgain()
        form.menuTotal.PerformClick()
        ' Both menus are disabled while the total command runs.
        Assert.False(form.renamePlotMenu.Enabled)
        Assert.False(form.askDistanceMenu.Enabled)
        Tap(A, B)
        ' Two taps give a vertex count of 3, because the count starts at 1.
        Assert.Equal(3, SurveyCalculator.TotalVertexCount(1))
        MapDriver.ClickOn(form.btnRestartParcel)
        ' Restart empties the vertices and goes back to the first-point prompt.
        Assert.Equal(1, SurveyCalculator.TotalVertexCount(1))
        Assert.Equal(1, SurveyCalculator.ParcelStep)
        Assert.Equal("ขึ้นรูปแปลงรวม เลือกหมุดแรก ", form.label1.Text)
        Tap(C, D)
        MapDriver.ClickOn(form.btnCancelCommand)
        Assert.Equal("", SurveyCalculator.CurrentCommand)
        ' Cancel leaves the restarted parcel empty with a double area of 0, hides the cancel
        ' button and enables the menus again.
        Assert.Equal(1, SurveyCalculator.TotalVertexCount(1))
        Assert.Equal(0.0, SurveyCalculator.TotalDoubleArea)
        Assert.False(form.btnCancelCommand.Visible)
        Assert.True(form.renamePlotMenu.Enabled)
        form.mnBuatPlangSeparate.PerformClick() ' menuTotal stays checked once the total was begun
        Tap(A, B)
        Assert.Equal(3, SurveyCalculator.SeparateVertexCount(1))
        MapDriver.ClickOn(form.restartButton) ' restarts the running command at its first step
        Assert.Equal(1, SurveyCalculator.SeparateVertexCount(1))
        Assert.Equal(1, SurveyCalculator.ParcelStep)
        ' The command keeps running under its stored name.
        Assert.Equal("seperate", SurveyCalculator.CurrentCommand)
    End Sub

    <Fact>
    Public Sub ParcelHitTestFindsTheActiveParcelWhoseLabelIsTapped()
        BuildParcels()
        Dim index As Integer = -1, kind As Integer = -1
        ' Hit-tests 2 px right of and below the label's screen point; index and kind receive what
        ' was found.
        Dim hit = Function(east As Double, north As Double)
                      Dim p = MapDriver.ScreenOf(form, east, north)
                      Return form.HitTestParcel(p.X + 2, p.Y + 2, index, kind, True)
                  End Function
        Assert.True(hit(SurveyCalculator.RemainLabelE(1), SurveyCalculator.RemainLabelN(1)))
        ' The remaining parcel is kind 3 and a separate parcel is kind 2.
        Assert.Equal({1, 3}, {index, kind})
        Assert.True(hit(SurveyCalculator.SeparateLabelE(2), SurveyCalculator.SeparateLabelN(2)))
        Assert.Equal({2, 2}, {index, kind})
        SurveyCalculator.SeparateActive(2) = 0 ' a deleted parcel is no longer found, and the outputs stay
        Assert.False(hit(SurveyCalculator.SeparateLabelE(2), SurveyCalculator.SeparateLabelN(2)))
        ' A miss leaves the outputs as the last hit set them.
        Assert.Equal({2, 2}, {index, kind})
        ' A point 0.3 away from E is no parcel's label.
        Assert.False(hit(East(E) + 0.3, North(E) + 0.3))
    End Sub
End Class
