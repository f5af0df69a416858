Imports lanrenix

' A tap on the map finds the point drawn under it and nothing beside it; the survey-file reader's line splitters.
Public Class HitTestTests
    ' One point of each kind the map draws: a traverse point (HitTestTraversePoint), a tie point (HitTestMarkerLabel, picked at
    ' its name, which the map draws MarkerLabelDx/MarkerLabelDy from the point) and a side shot (HitTestSideShot).
    <Theory>
    <InlineData("A", 1000.0, 1000.0, False)>
    <InlineData("T1", 1100.0, 1000.0, True)>
    <InlineData("S1", 1050.0, 1050.0, False)>
    Public Sub ATapFindsThePointWhereItIsDrawnAndMissesBesideIt(ByVal name As String, ByVal east As Double, ByVal north As Double, ByVal atName As Boolean)
        Dim saved() As Integer = {RoundingModule.TraverseCount, RoundingModule.TieSetupCount, RoundingModule.TiesPerSetup(1), RoundingModule.SideShotStationCount, RoundingModule.ShotsPerStation(1)}
        Dim savedSeries() As Object = {RoundingModule.TraverseEast, RoundingModule.TraverseNorth, RoundingModule.TraverseNames}
        ' traverse points A, B; tie T1 in row 1 (its name 11 right and 9 down, as a new job sets it); side shot S1 from A
        ReDim RoundingModule.TraverseEast(1), RoundingModule.TraverseNorth(1), RoundingModule.TraverseNames(1)
        RoundingModule.TraverseNames(0) = "A" : RoundingModule.TraverseEast(0) = 1000 : RoundingModule.TraverseNorth(0) = 1000
        RoundingModule.TraverseNames(1) = "B" : RoundingModule.TraverseEast(1) = 1100 : RoundingModule.TraverseNorth(1) = 1100
        RoundingModule.TraverseCount = 2
        RoundingModule.MarkerNames(0, 1) = "T1" : RoundingModule.MarkerEast(0, 1) = 1100 : RoundingModule.MarkerNorth(0, 1) = 1000
        SurveyCalculator.MarkerLabelDx(0, 1) = 11 : SurveyCalculator.MarkerLabelDy(0, 1) = 9
        RoundingModule.TieSetupCount = 1 : RoundingModule.TiesPerSetup(1) = 1
        RoundingModule.SideShotNames(0, 1) = "S1" : RoundingModule.SideShotEast(0, 1) = 1050 : RoundingModule.SideShotNorth(0, 1) = 1050
        RoundingModule.SideShotStationEast(1) = 1000 : RoundingModule.SideShotStationNorth(1) = 1000
        RoundingModule.SideShotStationCount = 1 : RoundingModule.ShotsPerStation(1) = 1
        ' no marks of other jobs (columns 50-59) on the map meanwhile
        Dim columns = {"KnownPointCount", "WalkPointCount", "IntervalPointCount", "SplitTwoPointCount", "SplitOnePointCount", "DistDistPointCount",
                       "AzDistPointCount", "AngDistPointCount", "PerpPointCount", "PlacedPointCount"}.Select(Function(c) GetType(SurveyCalculator).GetField(c)).ToList()
        Dim savedColumns = columns.Select(Function(f) f.GetValue(Nothing)).ToList()
        columns.ForEach(Sub(f) f.SetValue(Nothing, 0))
        SurveyCalculator.CurrentCommand = ""
        Try
            Dim map As MainForm = MapDriver.Map()
            map.Refresh()
            Application.DoEvents()
            Dim p As System.Drawing.Point = MapDriver.ScreenOf(map, east, north)
            If atName Then p.Offset(CInt(map.PixelScale * 11), CInt(map.PixelScale * 9))

            map.label1.Text = ""
            MapDriver.TapAt(map, New System.Drawing.Point(p.X + 2, p.Y + 2))
            Assert.Equal("หมุด " & name, map.label1.Text)

            map.label1.Text = ""
            MapDriver.TapAt(map, New System.Drawing.Point(p.X + 16, p.Y + 2))
            MapDriver.TapAt(map, New System.Drawing.Point(p.X + 2, p.Y - 8))
            Assert.Equal("", map.label1.Text)
        Finally
            RoundingModule.TraverseCount = saved(0) : RoundingModule.TieSetupCount = saved(1) : RoundingModule.TiesPerSetup(1) = saved(2)
            RoundingModule.SideShotStationCount = saved(3) : RoundingModule.ShotsPerStation(1) = saved(4)
            RoundingModule.TraverseEast = savedSeries(0) : RoundingModule.TraverseNorth = savedSeries(1) : RoundingModule.TraverseNames = savedSeries(2)
            For c = 0 To 9
                columns(c).SetValue(Nothing, savedColumns(c))
            Next
        End Try
    End Sub

    ' The reader's lines: "view,scale", "K,height,unit" (the height may be empty), "name,N,E".
    <Theory>
    <InlineData("1.1,239.5", "1.1", "239.5", Nothing)>
    <InlineData("-12.25,7", "-12.25", "7", Nothing)>
    <InlineData("0.9996,,1", "0.9996", "", "1")>
    <InlineData("หมุด 1,1523.456,2011.5", "หมุด 1", "1523.456", "2011.5")>
    <InlineData("2,3,0", "2", "3", "0")>
    Public Sub ALineSplitsAtItsCommas(ByVal line As String, ByVal first As String, ByVal second As String, ByVal third As String)
        Dim map As MainForm = lanrenix.My.MyProject.Forms.MainForm
        Dim a As String = Nothing, b As String = Nothing, c As String = Nothing
        If third Is Nothing Then
            map.SplitPair(line, a, b)
        Else
            map.SplitTriple(line, a, b, c)
        End If
        Assert.Equal({first, second, third}, {a, b, c})
    End Sub
End Class
