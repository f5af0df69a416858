Imports lanrenix

' The map's queries and point computations, each run from its menu item or button, with taps where the
' points are drawn and typed values in the input panel.
Public Class PointJobsTests
    ''' <summary>
    ''' Each MapWith sets this to the action that undoes its changes, and Finish runs it. MapWith
    ''' must therefore come before Finish in every test.
    ''' </summary>
    Private Shared restore As Action

    ''' <summary>A job holding only the known points (name, N, E): column 50, as the known-coordinates form leaves them.</summary>
    Private Shared Function MapWith(ByVal ParamArray points() As Object) As MainForm
        ' The snapshot is taken before anything is cleared, so restore brings back the job as it
        ' stood before this test.
        restore = Snapshot(MapDriver.Map())
        ' Zeroes rows 0 to 60 of columns 50 to 59. This removes points and label offsets left by
        ' earlier tests in every column the jobs write to.
        For column As Integer = 50 To 59
            For row As Integer = 0 To 60
                RoundingModule.MarkerEast(row, column) = 0
                RoundingModule.MarkerNorth(row, column) = 0
                RoundingModule.MarkerNames(row, column) = ""
                SurveyCalculator.MarkerLabelDx(row, column) = 0
                SurveyCalculator.MarkerLabelDy(row, column) = 0
            Next
        Next
        ' The point counts start at 1. Each job stores its first point in row 1 of its column and
        ' raises its count to 2, as the tests assert.
        SurveyCalculator.PerpPointCount = 1 : SurveyCalculator.AngDistPointCount = 1 : SurveyCalculator.AzDistPointCount = 1
        SurveyCalculator.DistDistPointCount = 1 : SurveyCalculator.SplitOnePointCount = 1 : SurveyCalculator.SplitTwoPointCount = 1
        SurveyCalculator.IntervalPointCount = 1 : SurveyCalculator.WalkPointCount = 1 : SurveyCalculator.PlacedPointCount = 1
        RoundingModule.TraverseCount = 0 : RoundingModule.SideShotStationCount = 0 : RoundingModule.TieSetupCount = 0
        RoundingModule.TraverseKind = 0 : RoundingModule.SideShotFlag = 0
        SurveyCalculator.MinEast = 0 : SurveyCalculator.MinNorth = 0 : SurveyCalculator.MaxEast = 0 : SurveyCalculator.MaxNorth = 0 ' as at start: the paint seeds its bounds from column 50 only when they are 0
        SurveyCalculator.KnownPointCount = 0
        ' Points come as triples (name, N, E). The count is raised before it is used, so the first
        ' known point lands in row 1 of column 50. A call with no points leaves KnownPointCount at
        ' 0.
        For i As Integer = 0 To points.Length - 1 Step 3
            SurveyCalculator.KnownPointCount += 1
            RoundingModule.MarkerNames(SurveyCalculator.KnownPointCount, 50) = CStr(points(i))
            RoundingModule.MarkerNorth(SurveyCalculator.KnownPointCount, 50) = CDbl(points(i + 1))
            RoundingModule.MarkerEast(SurveyCalculator.KnownPointCount, 50) = CDbl(points(i + 2))
        Next
        ' A combined scale of 1 keeps computed distances equal to grid distances.
        RoundingModule.CombinedScaleFactor = 1
        SurveyCalculator.CurrentCommand = ""
        ' The value 0 keeps duplicate names refused, which several tests check.
        SurveyCalculator.AllowDuplicateNames = 0
        Dim form As MainForm = MapDriver.Map()
        ' The input panel starts hidden, so a test can assert that a command shows it.
        form.pnlInput.Visible = False
        ' Repaints now, while the bounds are 0, so they are taken from the new known points before
        ' any tap is turned into screen coordinates.
        form.Refresh()
        Return form
    End Function

    Private Shared Sub Finish(ByVal form As MainForm)
        ' Clears the command before restoring, so nothing half-entered remains when the old state
        ' returns.
        SurveyCalculator.CurrentCommand = ""
        restore()
        form.Refresh()
    End Sub

    ''' <summary>What the tests change on the map (its controls and menus, the point columns, the counts):
    ''' the action puts it back, so the next test finds the map as this one did (behind the licence screen).</summary>
    Private Shared Function Snapshot(ByVal form As MainForm) As Action
        ' These private fields hold each control's own setting. The Visible property also reads
        ' false while a parent is hidden, so saving it instead would hide controls on restore. If
        ' the fields are absent, the list is empty and only texts are saved.
        Dim flags = GetType(Control).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.Name = "is_visible" Or f.Name = "is_enabled").ToList()
        Dim controls As New List(Of Control)
        ' Walks the control tree depth-first from the form, so every nested control's text and
        ' flags are saved.
        Dim collect As Action(Of Control) = Sub(c)
                                                controls.Add(c)
                                                For Each child As Control In c.Controls : collect(child) : Next
                                            End Sub
        collect(form)
        Dim saved = controls.Select(Function(c) New Object() {c, c.Text, flags.Select(Function(f) f.GetValue(c)).ToList()}).ToList()
        Dim items As New List(Of MenuItem)
        ' Menu items nest, so each item's sub-items are collected too.
        Dim collectItems As Action(Of Menu) = Sub(m)
                                                  For Each item As MenuItem In m.MenuItems : items.Add(item) : collectItems(item) : Next
                                              End Sub
        If form.Menu IsNot Nothing Then collectItems(form.Menu)
        Dim savedItems = items.Select(Function(m) New Object() {m, m.Enabled, m.Checked}).ToList()
        Dim arrays As Array() = {RoundingModule.MarkerEast, RoundingModule.MarkerNorth, RoundingModule.MarkerNames, SurveyCalculator.MarkerLabelDx, SurveyCalculator.MarkerLabelDy}
        ' Clone copies each array's elements, so later writes by the test leave the copies intact.
        Dim copies = arrays.Select(Function(a) CType(a.Clone(), Array)).ToList()
        Dim counts As Integer() = {SurveyCalculator.PlacedPointCount, SurveyCalculator.PerpPointCount, SurveyCalculator.AngDistPointCount, SurveyCalculator.AzDistPointCount,
            SurveyCalculator.DistDistPointCount, SurveyCalculator.SplitOnePointCount, SurveyCalculator.SplitTwoPointCount, SurveyCalculator.IntervalPointCount,
            SurveyCalculator.WalkPointCount, SurveyCalculator.KnownPointCount}
        Dim unit As Double = RoundingModule.CombinedScaleFactor
        Dim slots As Integer() = {RoundingModule.TraverseCount, RoundingModule.SideShotStationCount, RoundingModule.TieSetupCount, RoundingModule.TraverseKind, RoundingModule.SideShotFlag}
        Dim bounds As Double() = {SurveyCalculator.MinEast, SurveyCalculator.MinNorth, SurveyCalculator.MaxEast, SurveyCalculator.MaxNorth}
        Return Sub()
                   For Each entry In saved
                       Dim c As Control = CType(entry(0), Control)
                       ' Only texts that differ are assigned, so unchanged controls see no
                       ' assignment at all.
                       If c.Text <> CStr(entry(1)) Then c.Text = CStr(entry(1))
                       Dim values = CType(entry(2), List(Of Object))
                       For k As Integer = 0 To flags.Count - 1
                           If flags(k).Name = "is_visible" Then c.Visible = CBool(values(k)) Else c.Enabled = CBool(values(k))
                       Next
                   Next
                   For Each entry In savedItems
                       CType(entry(0), MenuItem).Enabled = CBool(entry(1))
                       CType(entry(0), MenuItem).Checked = CBool(entry(2))
                   Next
                   For k As Integer = 0 To arrays.Length - 1
                       ' Copies into the existing arrays instead of replacing the fields, so any
                       ' other reference to these arrays sees the restored values.
                       Array.Copy(copies(k), arrays(k), arrays(k).Length)
                   Next
                   SurveyCalculator.PlacedPointCount = counts(0) : SurveyCalculator.PerpPointCount = counts(1) : SurveyCalculator.AngDistPointCount = counts(2)
                   SurveyCalculator.AzDistPointCount = counts(3) : SurveyCalculator.DistDistPointCount = counts(4) : SurveyCalculator.SplitOnePointCount = counts(5)
                   SurveyCalculator.SplitTwoPointCount = counts(6) : SurveyCalculator.IntervalPointCount = counts(7) : SurveyCalculator.WalkPointCount = counts(8)
                   SurveyCalculator.KnownPointCount = counts(9)
                   RoundingModule.CombinedScaleFactor = unit
                   RoundingModule.TraverseCount = slots(0) : RoundingModule.SideShotStationCount = slots(1) : RoundingModule.TieSetupCount = slots(2)
                   RoundingModule.TraverseKind = slots(3) : RoundingModule.SideShotFlag = slots(4)
                   SurveyCalculator.MinEast = bounds(0) : SurveyCalculator.MinNorth = bounds(1) : SurveyCalculator.MaxEast = bounds(2) : SurveyCalculator.MaxNorth = bounds(3)
               End Sub
    End Function

    ''' <summary>Types a value into the input panel's fields and presses its OK; returns the messages shown.</summary>
    Private Shared Function Ok(ByVal form As MainForm, ByVal button As Control, ByVal field1 As String, Optional ByVal field2 As String = Nothing, Optional ByVal field3 As String = Nothing) As List(Of String)
        ' field1 is always overwritten. field2 and field3 are left as they are when not given, so
        ' a later call can change field1 alone.
        form.InputTextBox.Text = field1
        If field2 IsNot Nothing Then form.txtField2.Text = field2
        If field3 IsNot Nothing Then form.SecondInputTextBox.Text = field3
        ' The button is clicked as a control, and the texts of any message boxes it raises are
        ' returned.
        Return FormDriver.Answering(Sub() MapDriver.ClickOn(button))
    End Function

    ' Distance and azimuth from the first tapped point to the second, and on to the next one (chained).
    <Fact>
    Public Sub DistanceAndAzimuthBetweenTappedPointsChainToTheNextPoint()
        ' Points are given as N then E, but Tap takes E then N. So the second tap, (1100, 1000),
        ' is B at N 1000, E 1100.
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1000, 1100, "C", 1100, 1100)
        Try
            form.askDistanceMenu.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1000)
            Assert.Equal("หมุด A  ->  B", form.label1.Text)
            Assert.Equal(100, SurveyCalculator.AskDistance, 6)
            ' A to B runs 100 m due east, azimuth 90 degrees. The value is held in radians, hence
            ' the conversion.
            Assert.Equal(90, SurveyCalculator.AskDistAzAzimuth * 180 / Math.PI, 6)
            Assert.StartsWith("ระยะ 100", form.label2.Text)
            ' The next tap measures on from the last point: B to C runs 100 m due north, azimuth
            ' 0.
            MapDriver.Tap(form, 1100, 1100)
            Assert.Equal("หมุด B  ->  C", form.label1.Text)
            Assert.Equal(100, SurveyCalculator.AskDistance, 6)
            Assert.Equal(0, SurveyCalculator.AskDistAzAzimuth, 6)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The angle at the station from the backsight to each foresight, and the distance to the foresight.
    <Fact>
    Public Sub AngleAndDistanceAtAStationForEachForesight()
        Dim form As MainForm = MapWith("S", 1000, 1000, "B", 1100, 1000, "F1", 1000, 1100, "F2", 900, 1000)
        Try
            form.askMenuItem.PerformClick()
            ' The taps go station S, then backsight B (north of S), then foresight F1 (east of S).
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1000, 1100)
            MapDriver.Tap(form, 1100, 1000)
            Assert.Equal("หมุด S-B-F1", form.label1.Text)
            ' Clockwise from north to east is 90 degrees, and F1 lies 100 m from S.
            Assert.Equal(90, SurveyCalculator.AngleValue * 180 / Math.PI, 6)
            Assert.Equal(100, SurveyCalculator.AngleDistance, 6)
            ' F2 lies due south, so the same station and backsight give 180 degrees without being
            ' tapped again.
            MapDriver.Tap(form, 1000, 900)
            Assert.Equal("หมุด S-B-F2", form.label1.Text)
            Assert.Equal(180, SurveyCalculator.AngleValue * 180 / Math.PI, 6)
        Finally
            Finish(form)
        End Try
    End Sub

    ' A tap places a point where it is drawn; its name must be given and unique.
    <Fact>
    Public Sub PenPlacesANamedPointAtTheTap()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1100, 1100)
        Try
            form.mnPen.PerformClick()
            ' Picks a spot with no point on it, between A and B, and converts it to screen pixels
            ' the same way a tap is converted.
            Dim spot As System.Drawing.Point = MapDriver.ScreenOf(form, 1050, 1040)
            MapDriver.TapAt(form, spot)
            Assert.True(form.pnlInput.Visible)
            ' An empty name and the existing name A are both refused before P is accepted.
            Assert.Equal({"กรุณาป้อนชื่อหมุด"}, Ok(form, form.AddPointButton, ""))
            Assert.Equal({"ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่"}, Ok(form, form.AddPointButton, "A"))
            Assert.Empty(Ok(form, form.AddPointButton, "P"))
            Assert.Equal(2, SurveyCalculator.PlacedPointCount)
            Assert.Equal("P", RoundingModule.MarkerNames(1, 59))
            ' The stored ground point must map back to the tapped pixel. The coordinates
            ' themselves are checked only to within 1 m.
            Assert.Equal(spot, MapDriver.ScreenOf(form, RoundingModule.MarkerEast(1, 59), RoundingModule.MarkerNorth(1, 59)))
            Assert.Equal(1040, RoundingModule.MarkerNorth(1, 59), 1.0)
            Assert.Equal(1050, RoundingModule.MarkerEast(1, 59), 1.0)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The scale the OK of the pen's panel sets from k and the mean height H. mnPen_Click fills the k/H
    ' fields only when minus_type = "10000", which nothing sets, so here the values are typed directly.
    <Fact>
    Public Sub PenScaleFromKAndHeight()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1100, 1100)
        Try
            form.mnPen.PerformClick()
            ' With k given, a blank height is refused.
            Assert.Equal({"กรุณาป้อนค่าความสูงเฉลี่ย เป็นตัวเลขเท่านั้น"}, Ok(form, form.ActionButton, "0.9996", ""))
            Assert.Empty(Ok(form, form.ActionButton, "0.9996", "100"))
            ' With R = 6358211.105 and H = 100, R/(R+H) ≈ 0.9999843, so the factor is about
            ' 0.9995843.
            Assert.Equal(0.9996 * 6358211.105 / (6358211.105 + 100), RoundingModule.CombinedScaleFactor, 12)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The point where two lines, each given by two tapped points, cross (column 59).
    <Fact>
    Public Sub IntersectionOfTwoCrossingLines()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1100, 1100, "C", 1000, 1100, "D", 1100, 1000)
        Try
            form.intersectionMenuItem.PerformClick()
            ' Taps A and B, then C (E 1100, N 1000) and D (E 1000, N 1100). These are the two
            ' diagonals of a 100 m square.
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1100)
            MapDriver.Tap(form, 1100, 1000)
            MapDriver.Tap(form, 1000, 1100)
            Assert.True(form.pnlInput.Visible)
            ' C is an existing name, so it is refused.
            Assert.Equal({"ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่"}, Ok(form, form.ActionButton, "C"))
            Ok(form, form.ActionButton, "X") ' the perpendicular block's blanked "" then also asks for a name
            Assert.Equal(2, SurveyCalculator.PlacedPointCount)
            Assert.Equal("X", RoundingModule.MarkerNames(1, 59))
            ' The diagonals cross at the square's centre, N 1050, E 1050, stored in row 1 of
            ' column 59.
            Assert.Equal(1050, RoundingModule.MarkerNorth(1, 59), 6)
            Assert.Equal(1050, RoundingModule.MarkerEast(1, 59), 6)
            Assert.Equal("", SurveyCalculator.CurrentCommand)
            ' a line along one north (A to C) crosses the line from D through X at C's place
            form.intersectionMenuItem.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1000)
            MapDriver.Tap(form, 1000, 1100)
            ' D to X drops 50 m north for every 50 m east, so it reaches N 1000 at E 1100.
            MapDriver.Tap(form, 1050, 1050)
            Ok(form, form.ActionButton, "Y")
            ' The second point goes in row 2, since PlacedPointCount is now 2.
            Assert.Equal("Y", RoundingModule.MarkerNames(2, 59))
            Assert.Equal(1000, RoundingModule.MarkerNorth(2, 59), 6)
            Assert.Equal(1100, RoundingModule.MarkerEast(2, 59), 6)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The foot of the perpendicular from the tapped station to the tapped line (column 58).
    <Fact>
    Public Sub RightAngleOffsetFromAStationToALine()
        Dim form As MainForm = MapWith("P", 1100, 1000, "A", 1000, 1000, "B", 1100, 1200)
        Try
            form.rightAngleOffsetMenuItem.PerformClick()
            ' Taps P (E 1000, N 1100) as the station, then A and B as the line.
            MapDriver.Tap(form, 1000, 1100)
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1200, 1100)
            Assert.Equal({"กรุณาป้อนชื่อหมุด"}, Ok(form, form.ActionButton, ""))
            Assert.Empty(Ok(form, form.ActionButton, "F"))
            Assert.Equal(2, SurveyCalculator.PerpPointCount)
            Assert.Equal("F", RoundingModule.MarkerNames(1, 58))
            ' A to B runs 100 north and 200 east, and P is 100 north of A. The foot is therefore
            ' (100·100)/(100² + 200²) = 0.2 of the way along the line: N 1020, E 1040.
            Assert.Equal(1020, RoundingModule.MarkerNorth(1, 58), 6)
            Assert.Equal(1040, RoundingModule.MarkerEast(1, 58), 6)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The angle is turned clockwise from the backsight at the station (column 57).
    <Fact>
    Public Sub AngleAndDistancePointFromStationAndBacksight()
        Dim form As MainForm = MapWith("S", 1000, 1000, "B", 1100, 1000)
        Try
            MapDriver.ClickOn(form.btnAngleDistance)
            MapDriver.Tap(form, 1000, 1000)
            ' The second tap, N 1100 E 1000, is B due north, so the backsight azimuth is 0.
            MapDriver.Tap(form, 1000, 1100)
            Assert.True(form.pnlInput.Visible)
            ' The fields are angle, distance and name, and a letter in the angle field is refused.
            Assert.Equal({"กรุณาป้อนมุมราบ เป็นตัวเลขเท่านั้น"}, Ok(form, form.ActionButton, "a", "50", "Q"))
            ' 90.3000 is 90°30', or 90.5 degrees. With the backsight at 0, Q is placed 50 m from S
            ' at azimuth 90.5.
            Assert.Empty(Ok(form, form.ActionButton, "90.3000", "50", "Q"))
            Assert.Equal(2, SurveyCalculator.AngDistPointCount)
            Assert.Equal("Q", RoundingModule.MarkerNames(1, 57))
            Assert.Equal(1000 + 50 * Math.Cos(90.5 * Math.PI / 180), RoundingModule.MarkerNorth(1, 57), 6)
            Assert.Equal(1000 + 50 * Math.Sin(90.5 * Math.PI / 180), RoundingModule.MarkerEast(1, 57), 6)
        Finally
            Finish(form)
        End Try
    End Sub

    ' Azimuth 45°00'00" and 100 m from (1000, 1000) give N 1070.711, E 1070.711 (column 56).
    <Fact>
    Public Sub AzimuthAndDistancePlacesThePointInColumn56()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1200, 1200)
        Try
            form.azimuthDistanceMenuItem.PerformClick()
            ' Only the station is tapped; azimuth, distance and name are typed.
            MapDriver.Tap(form, 1000, 1000)
            Assert.True(form.pnlInput.Visible)
            Assert.Equal({"กรุณาป้อนชื่อหมุด"}, Ok(form, form.ActionButton, "45.0000", "100", ""))
            Assert.Empty(Ok(form, form.ActionButton, "45.0000", "100", "P1"))
            Assert.Equal(2, SurveyCalculator.AzDistPointCount)
            Assert.Equal("P1", RoundingModule.MarkerNames(1, 56))
            ' 100 × sin 45 = 70.711 in each direction.
            Assert.Equal(1070.711, RoundingModule.MarkerNorth(1, 56), 3)
            Assert.Equal(1070.711, RoundingModule.MarkerEast(1, 56), 3)
        Finally
            Finish(form)
        End Try
    End Sub

    ' The point 60 m from the left and 80 m from the right point, 100 m apart (law of cosines; column 55).
    <Fact>
    Public Sub PointFromTwoDistances()
        Dim form As MainForm = MapWith("L", 1000, 1000, "R", 1000, 1100)
        Try
            form.triangleDistancesMenuItem.PerformClick()
            ' Tap L and type 60, then tap R and type 80. AddPointButton then takes the name.
            MapDriver.Tap(form, 1000, 1000)
            Assert.Empty(Ok(form, form.ActionButton, "60"))
            MapDriver.Tap(form, 1100, 1000)
            Assert.Empty(Ok(form, form.ActionButton, "80"))
            Assert.Empty(Ok(form, form.AddPointButton, "T"))
            Assert.Equal(2, SurveyCalculator.DistDistPointCount)
            Assert.Equal("T", RoundingModule.MarkerNames(1, 55))
            ' With a base of 100, the point lies (60² − 80² + 100²)/200 = 36 m along L to R and
            ' √(60² − 36²) = 48 m off the line, on the south side: N 952, E 1036.
            Assert.Equal(952, RoundingModule.MarkerNorth(1, 55), 6)
            Assert.Equal(1036, RoundingModule.MarkerEast(1, 55), 6)
            ' the next point from two distances may not take T's name
            form.triangleDistancesMenuItem.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            Ok(form, form.ActionButton, "60")
            MapDriver.Tap(form, 1100, 1000)
            Ok(form, form.ActionButton, "80")
            ' T now stands in column 55, so the same name is refused and the count stays at 2.
            Assert.Equal({"ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่"}, Ok(form, form.AddPointButton, "T"))
            Assert.Equal(2, SurveyCalculator.DistDistPointCount)
        Finally
            Finish(form)
        End Try
    End Sub

    ' Sides that make no triangle with the base (10 + 10 < 100) are refused and the command ends.
    <Fact>
    Public Sub TwoDistancesThatMakeNoTriangleAreRefused()
        Dim form As MainForm = MapWith("L", 1000, 1000, "R", 1000, 1100)
        Try
            form.triangleDistancesMenuItem.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            ' An empty distance is refused first; 10 is then taken for L.
            Assert.Equal({"กรุณาป้อนระยะทาง เป็นตัวเลขเท่านั้น"}, Ok(form, form.ActionButton, ""))
            Assert.Empty(Ok(form, form.ActionButton, "10"))
            MapDriver.Tap(form, 1100, 1000)
            ' 10 + 10 falls short of the 100 m base.
            Assert.Equal({" ความยาวด้านไม่ถูกต้อง"}, Ok(form, form.ActionButton, "10"))
            Assert.Equal(1, SurveyCalculator.DistDistPointCount)
            Assert.Equal("", SurveyCalculator.CurrentCommand)
            Assert.False(form.pnlInput.Visible)
        Finally
            Finish(form)
        End Try
    End Sub

    ' A 40 x 40 m square split into two 800 m² parts by one line from the south side's midpoint (column 54).
    <Fact>
    Public Sub SplitASquareInHalfWithOneLine()
        Dim form As MainForm = MapWith("SW", 1000, 1000, "M", 1000, 1020, "SE", 1000, 1040, "NE", 1040, 1040, "NW", 1040, 1000)
        Try
            form.oneDotLimitMenuItem.PerformClick()
            ' Taps M (E 1020, N 1000), SE and NE, then presses compute.
            MapDriver.Tap(form, 1020, 1000)
            MapDriver.Tap(form, 1040, 1000)
            MapDriver.Tap(form, 1040, 1040)
            Assert.Empty(FormDriver.Answering(Sub() MapDriver.ClickOn(form.compute_button)))
            ' Next come NE and NW, the north side, where the new point is placed.
            MapDriver.Tap(form, 1040, 1040)
            MapDriver.Tap(form, 1000, 1040)
            Assert.True(form.pnlInput.Visible)
            Assert.Equal({"กรุณาป้อนเนื้อที่ เป็นตัวเลขเท่านั้น"}, Ok(form, form.ActionButton, "x"))
            Assert.Empty(Ok(form, form.ActionButton, "0.200"))
            Assert.Empty(Ok(form, form.AddPointButton, "N1"))
            Assert.Equal(2, SurveyCalculator.SplitOnePointCount)
            Assert.Equal("N1", RoundingModule.MarkerNames(1, 54))
            ' N1 at the north side's midpoint makes M, SE, NE, N1 a 20 by 40 m part, which is 800
            ' m².
            Assert.Equal(1040, RoundingModule.MarkerNorth(1, 54), 3)
            Assert.Equal(1020, RoundingModule.MarkerEast(1, 54), 3)
        Finally
            Finish(form)
        End Try
    End Sub

    ' An area the line cannot cut off (more than the whole 1600 m² square) is refused.
    <Fact>
    Public Sub SplitAreaBeyondTheOnlineLineIsRefused()
        Dim form As MainForm = MapWith("SW", 1000, 1000, "M", 1000, 1020, "SE", 1000, 1040, "NE", 1040, 1040, "NW", 1040, 1000)
        Try
            form.oneDotLimitMenuItem.PerformClick()
            MapDriver.Tap(form, 1020, 1000)
            MapDriver.Tap(form, 1040, 1000)
            MapDriver.Tap(form, 1040, 1040)
            FormDriver.Answering(Sub() MapDriver.ClickOn(form.compute_button))
            MapDriver.Tap(form, 1040, 1040)
            MapDriver.Tap(form, 1000, 1040)
            ' Nothing is stored, so the count stays 1.
            Assert.Equal({"ค่าที่คำนวณได้ ไม่อยู่ในเส้นonline ที่กำหนด "}, Ok(form, form.ActionButton, "1.000"))
            Assert.Equal(1, SurveyCalculator.SplitOnePointCount)
        Finally
            Finish(form)
        End Try
    End Sub

    ' A trapezoid (bottom 60 m, top 40 m, 40 m high, east side slanted) split by an east-west line into a
    ' 1000 m² part: h = (60 - √2600) / 0.5 on both sides (column 53).
    <Fact>
    Public Sub SplitAnAreaWithTwoLines()
        Dim form As MainForm = MapWith("SW", 1000, 1000, "SE", 1000, 1060, "NE", 1040, 1040, "NW", 1040, 1000)
        Try
            form.twoPointMenuItem.PerformClick()
            ' Taps SW and SE (E 1060, N 1000) and presses compute, then taps the sides SE, NE, NW
            ' and SW.
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1060, 1000)
            Assert.Empty(FormDriver.Answering(Sub() MapDriver.ClickOn(form.compute_button)))
            MapDriver.Tap(form, 1060, 1000)
            MapDriver.Tap(form, 1040, 1040)
            MapDriver.Tap(form, 1000, 1040)
            MapDriver.Tap(form, 1000, 1000)
            Assert.True(form.pnlInput.Visible)
            Assert.Equal("ภาคทิศ(ขนาน)", form.lblField1.Text)
            ' The azimuth field is passed back exactly as filled in; only the area is typed.
            Assert.Empty(Ok(form, form.ActionButton, form.InputTextBox.Text, "0.250"))
            Assert.Empty(Ok(form, form.AddPointButton, "X1"))
            Assert.Empty(Ok(form, form.btnNext, "X2"))
            ' The east side narrows 0.5 m for each metre north, so a part of height h has area 60h
            ' − 0.25h² = 1000. Solving gives h = (60 − √2600)/0.5 ≈ 18.02.
            Dim h As Double = (60 - Math.Sqrt(2600)) / 0.5
            ' Two points are stored, so the count goes from 1 to 3.
            Assert.Equal(3, SurveyCalculator.SplitTwoPointCount)
            Assert.Equal(1000 + h, RoundingModule.MarkerNorth(1, 53), 3)
            Assert.Equal(1000, RoundingModule.MarkerEast(1, 53), 3)
            Assert.Equal(1000 + h, RoundingModule.MarkerNorth(2, 53), 3)
            Assert.Equal(1060 - 0.5 * h, RoundingModule.MarkerEast(2, 53), 3)
            ' Names are compared sorted, because which side takes X1 is not fixed.
            Assert.Equal({"X1", "X2"}, {RoundingModule.MarkerNames(1, 53), RoundingModule.MarkerNames(2, 53)}.OrderBy(Function(n) n))
        Finally
            Finish(form)
        End Try
    End Sub

    ' The online walk takes the tapped line to the walk form, whose marks land in column 51.
    <Fact>
    Public Sub OnlineWalkContinuesInTheWalkForm()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1060, 1080)
        Dim walk As WalkForm = lanrenix.My.Forms.WalkForm
        Try
            form.onlineWalkMenuItem.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            ' Taps A, then B (E 1080, N 1060), which is √(60² + 80²) = 100 m away.
            MapDriver.Tap(form, 1080, 1060)
            Application.DoEvents()
            Assert.True(walk.Visible)
            ' The walk form replaces the map on screen.
            Assert.False(form.Visible)
            Assert.Equal(100, SurveyCalculator.OnlineDistance, 6)
            Dim find = Function(name As String) CType(walk.Controls.Find(name, True)(0), TextBox)
            find("txtsta0").Text = "w1"
            ' The value 50 in the first row puts w1 halfway along the 100 m line: N 1030, E 1040.
            find("txtangle0").Text = "50"
            Assert.Empty(FormDriver.Answering(Sub() walk.ComputeButton.PerformClick()))
            Assert.Equal("w1", RoundingModule.MarkerNames(1, 51))
            Assert.Equal(1030, RoundingModule.MarkerNorth(1, 51), 6)
            Assert.Equal(1040, RoundingModule.MarkerEast(1, 51), 6)
        Finally
            ' Hidden in Finally so the shared walk form does not stay open.
            walk.Visible = False
            Finish(form)
        End Try
    End Sub

    ' The online interval hands the tapped line to the same form.
    <Fact>
    Public Sub OnlineIntervalOpensTheFormOfTheLine()
        Dim form As MainForm = MapWith("A", 1000, 1000, "B", 1060, 1080)
        Dim walk As WalkForm = lanrenix.My.Forms.WalkForm
        Try
            form.onlineIntervalMenuItem.PerformClick()
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1080, 1060)
            Application.DoEvents()
            Assert.True(walk.Visible)
            ' These globals carry the mode and the two tapped names over to the walk form.
            Assert.Equal("interval", SurveyCalculator.OnlineMode)
            Assert.Equal("A", SurveyCalculator.OnlineName1)
            Assert.Equal("B", SurveyCalculator.OnlineName2)
        Finally
            walk.Visible = False
            Finish(form)
        End Try
    End Sub

    ' The station 60 m from the backsight and 80 m from the foresight, 90° between them, 100 m apart.
    <Fact>
    Public Sub FindTheInstrumentStation()
        Dim form As MainForm = MapWith("L", 1000, 1000, "R", 1000, 1100)
        Try
            ' The taps are L, then R.
            MapDriver.ClickOn(form.btnfindstart)
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1000)
            Assert.True(form.findStationPanel.Visible)
            form.findDist1TextBox.Text = "60"
            form.findDist2TextBox.Text = "80"
            form.findAngleTextBox.Text = "90.0000"
            ' 60, 80 and 90 degrees make the same 60-80-100 triangle as the two-distance job. The
            ' station is therefore N 952, E 1036, stored in row 1 of column 59 before a name is
            ' asked for.
            Assert.Empty(FormDriver.Answering(Sub() MapDriver.ClickOn(form.btnfindstation)))
            Assert.Equal(952, RoundingModule.MarkerNorth(1, 59), 6)
            Assert.Equal(1036, RoundingModule.MarkerEast(1, 59), 6)
            ' Naming the station raises PlacedPointCount from 1 to 2.
            Assert.Empty(Ok(form, form.AddPointButton, "S"))
            Assert.Equal(2, SurveyCalculator.PlacedPointCount)
            Assert.Equal("S", RoundingModule.MarkerNames(1, 59))
        Finally
            Finish(form)
        End Try
    End Sub

    ' Compute clicked with a field left empty is refused; sides in line with the pins (angle 0) that round to a
    ' cosine past -1 end the command with nothing stored and no name asked for.
    <Fact>
    Public Sub FindStationRefusesAnEmptyFieldAndSidesThatMakeNoTriangle()
        Dim form As MainForm = MapWith("L", 1000, 1000, "R", 1000, 1100)
        Try
            MapDriver.ClickOn(form.btnfindstart)
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1000)
            form.findDist1TextBox.Text = "60"
            form.findDist2TextBox.Text = ""
            form.findAngleTextBox.Text = "90.0000"
            ' The empty second distance is refused, and the panel stays open for another try.
            Assert.Equal({"กรุณาป้อนตัวเลขเท่านั้น"}, FormDriver.Answering(Sub() MapDriver.ClickOn(form.btnfindstation)))
            Assert.True(form.findStationPanel.Visible)
            form.findDist1TextBox.Text = "10.2"
            form.findDist2TextBox.Text = "50"
            form.findAngleTextBox.Text = "0.0000"
            Assert.Equal({" ความยาวด้านไม่ถูกต้อง"}, FormDriver.Answering(Sub() MapDriver.ClickOn(form.btnfindstation)))
            ' Row 1 of column 59 keeps the 0 that MapWith left.
            Assert.Equal(0.0, RoundingModule.MarkerNorth(1, 59))
            Assert.False(form.pnlInput.Visible)
            Assert.Equal("", SurveyCalculator.CurrentCommand)
        Finally
            Finish(form)
        End Try
    End Sub

    ' Worked from the foresight's end (findRightButton), the solution is the same station; a non-number is refused on Enter.
    <Fact>
    Public Sub FindStationFromTheForesightEndGivesTheSameStation()
        Dim form As MainForm = MapWith("L", 1000, 1000, "R", 1000, 1100)
        Try
            MapDriver.ClickOn(form.btnfindstart)
            MapDriver.Tap(form, 1000, 1000)
            MapDriver.Tap(form, 1100, 1000)
            form.findDist1TextBox.Text = "x"
            ' Raising OnKeyPress with an Enter character on the first distance box refuses x at
            ' once.
            Assert.Equal({"กรุณาป้อนตัวเลขเท่านั้น"}, FormDriver.Answering(Sub() MapDriver.Raise(form.findDist1TextBox, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))))
            form.findDist1TextBox.Text = "60"
            form.findDist2TextBox.Text = "80"
            form.findAngleTextBox.Text = "90.0000"
            ' Switches to working from the foresight end before compute is pressed.
            MapDriver.ClickOn(form.findRightButton)
            Assert.Empty(FormDriver.Answering(Sub() MapDriver.ClickOn(form.btnfindstation)))
            Assert.Equal(952, RoundingModule.MarkerNorth(1, 59), 6)
            Assert.Equal(1036, RoundingModule.MarkerEast(1, 59), 6)
        Finally
            Finish(form)
        End Try
    End Sub
End Class
