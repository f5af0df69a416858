Imports System.Drawing
Imports System.Reflection
Imports lanrenix

' The map's drawing and view jobs, driven on the program's map as a user drives them.
Public Class ViewJobsTests
    Implements IDisposable

    ' A closed traverse, a 100 m square P1..P4 (as closet leaves it), and one known point K1 in its middle (column 50).
    Private ReadOnly Names() As String = {"P1", "P2", "P3", "P4"}
    ''' <summary>
    ''' With East, these place P1 at (2000, 1000), P2 at (2100, 1000), P3 at (2100, 1100) and P4 at
    ''' (2000, 1100), given as (E, N); K1 at (2050, 1050) is their middle.
    ''' </summary>
    Private ReadOnly North() As Double = {1000, 1000, 1100, 1100}
    Private ReadOnly East() As Double = {2000, 2100, 2100, 2000}
    Private ReadOnly form As MainForm

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from this job. The map's
    ''' data is cleared, the four stations go in slots 0..3 of arrays ReDim'd to 0..4, and there is
    ''' one known point, no pending command and the view history at slot 1; then Refresh fits and
    ''' draws it.
    ''' </summary>
    Public Sub New()
        form = MapDriver.Map()
        form.ClearJobData()
        RoundingModule.TraverseKind = 1
        RoundingModule.TraverseCount = 4
        ReDim RoundingModule.TraverseNames(4), RoundingModule.TraverseAngles(4), RoundingModule.TraverseDistances(4), RoundingModule.TraverseAzimuths(4), RoundingModule.TraverseNorth(4), RoundingModule.TraverseEast(4)
        For i As Integer = 0 To 3
            RoundingModule.TraverseNames(i) = Names(i)
            RoundingModule.TraverseNorth(i) = North(i)
            RoundingModule.TraverseEast(i) = East(i)
        Next
        SurveyCalculator.KnownPointCount = 1
        RoundingModule.MarkerNames(1, 50) = "K1"
        RoundingModule.MarkerNorth(1, 50) = 1050
        RoundingModule.MarkerEast(1, 50) = 2050
        SurveyCalculator.CurrentCommand = ""
        ' The fit made by the following Refresh thus becomes the first history entry, which the
        ' previous-view test steps back to and cannot pass.
        SurveyCalculator.ViewHistoryIndex = 1
        form.Refresh()
    End Sub

    ''' <summary>
    ''' Resets the shared statics and menu state the tests change, clicking MenuItem62 before the
    ''' job is cleared, so the next constructor starts from the same map.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SurveyCalculator.CurrentCommand = ""
        SurveyCalculator.ToolMode = ""
        MapDriver.ClickOn(form.MenuItem62)
        form.ClearJobData()
        SurveyCalculator.KnownPointCount = 0
        form.Refresh()
    End Sub

    Private Function Canvas() As Bitmap
        ' MapBitmap is private, so reflection reads the bitmap the map draws into; pixel checks
        ' look at it rather than at the screen.
        Return CType(GetType(MainForm).GetField("MapBitmap", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Bitmap)
    End Function

    ''' <summary>How many pixels of the drawn map in the box (dx1..dx2, dy1..dy2) around the world point are not white.</summary>
    Private Function Inked(ByVal east As Double, ByVal north As Double, ByVal dx1 As Integer, ByVal dx2 As Integer, ByVal dy1 As Integer, ByVal dy2 As Integer) As Integer
        Dim p As Point = MapDriver.ScreenOf(form, east, north)
        Dim bmp As Bitmap = Canvas()
        Dim n As Integer = 0
        ' Both bounds are inclusive, so (6, 18, 6, 16) scans 13 × 11 = 143 pixels below and to the
        ' right of the point.
        For x As Integer = p.X + dx1 To p.X + dx2
            For y As Integer = p.Y + dy1 To p.Y + dy2
                ' Any colour other than pure white counts, so a faint or antialiased stroke still
                ' registers.
                If bmp.GetPixel(x, y).ToArgb() <> Color.White.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Private Function Centre() As Point
        ' Integer division rounds the centre down on an odd width; AssertNear's one-pixel slack
        ' covers that.
        Return New Point(form.CanvasPicture.Width \ 2, form.CanvasPicture.Height \ 2)
    End Function

    Private Sub AssertNear(ByVal expected As Point, ByVal actual As Point)
        ' Screen positions come from a rounded world-to-pixel mapping, so one pixel either way is
        ' accepted.
        Assert.InRange(actual.X, expected.X - 1, expected.X + 1)
        Assert.InRange(actual.Y, expected.Y - 1, expected.Y + 1)
    End Sub

    Private Function View() As Double()
        ' Span, zoom and lower-left corner together fix the view, so comparing these four-value
        ' arrays compares whole views.
        Return {SurveyCalculator.ViewSpan, SurveyCalculator.ZoomFactor, SurveyCalculator.ViewLeftE, SurveyCalculator.ViewBottomN}
    End Function

    <Fact>
    Public Sub LoadedJobShowsTraverseNamesAndPoints()
        ' The fit pads the data by a third on each side: the whole square lies inside the canvas.
        For i As Integer = 0 To 3
            Dim p As Point = MapDriver.ScreenOf(form, East(i), North(i))
            Assert.InRange(p.X, 0, form.CanvasPicture.Width)
            Assert.InRange(p.Y, 0, form.CanvasPicture.Height)
        Next
        ' The midpoint of the P1–P2 side, the bottom edge of the square.
        Dim lineMiddle As Point = MapDriver.ScreenOf(form, 2050, 1000)
        ' The row at the point and the rows one above and one below are checked for the blue pen
        ' colour, allowing the line to fall one pixel off.
        Assert.Contains(SurveyCalculator.BluePen.Color.ToArgb(), Enumerable.Range(-1, 3).Select(Function(d) Canvas().GetPixel(lineMiddle.X, lineMiddle.Y + d).ToArgb()))
        Assert.True(Inked(2100, 1000, 6, 18, 6, 16) > 0) ' the name P2, drawn below right of its station
        Assert.True(Inked(2050, 1050, -4, -1, -4, 4) > 0) ' the circle of K1
    End Sub

    <Fact>
    Public Sub DetailPointsAloneAreFittedToTheirOwnExtent()
        form.ClearJobData() ' a job of side shots only, away from the square drawn before
        SurveyCalculator.KnownPointCount = 0
        ' One setup with two ties; D1 and D2 sit in rows 0 and 1 of column 1, 100 m apart east and
        ' north.
        RoundingModule.TieSetupCount = 1 : RoundingModule.TiesPerSetup(1) = 2
        RoundingModule.MarkerNames(0, 1) = "D1" : RoundingModule.MarkerEast(0, 1) = 5000 : RoundingModule.MarkerNorth(0, 1) = 3000
        RoundingModule.MarkerNames(1, 1) = "D2" : RoundingModule.MarkerEast(1, 1) = 5100 : RoundingModule.MarkerNorth(1, 1) = 3100
        form.Refresh()
        Assert.Equal(100 * 5 / 3, SurveyCalculator.ViewSpan, 6) ' the data's 100 m padded by a third on each side
        ' The padded span is 100 + 2 × 33.33 = 166.67 m, and the data's middle, (5050, 3050),
        ' lands on the canvas centre.
        AssertNear(Centre(), MapDriver.ScreenOf(form, 5050, 3050))
    End Sub

    <Fact>
    Public Sub DisplayOptionsAndPresetsSwitchTheLayersTheyName()
        MapDriver.ClickOn(form.MenuItem61) ' "แปลงรวม": traverse lines and names and tie lines off; circles, mark names, parcels on
        ' The flags are read in this order: traverse lines, traverse names, tie lines, then the
        ' three check_ flags.
        Assert.Equal({0, 0, 0, 1, 1, 1}, {SurveyCalculator.ShowTraverseLines, SurveyCalculator.ShowTraverseNames, SurveyCalculator.ShowTieLines, SurveyCalculator.check_detail_minute_tenthsecond, SurveyCalculator.check_detail_second_tenthsecond, SurveyCalculator.check_tenthsecond})
        form.Refresh()
        ' A 7 × 5 box around the side's midpoint must stay white once traverse lines are off.
        Assert.Equal(0, Inked(2050, 1000, -3, 3, -2, 2)) ' traverse line
        Assert.Equal(0, Inked(2100, 1000, 6, 18, 6, 16)) ' traverse name (MenuItem48 "ชื่อหมุดวงรอบ")
        Assert.True(Inked(2050, 1050, -4, -1, -4, 4) > 0) ' circle of a mark (MenuItem50 "วงกลมหลักเขต")
        ' Unchecking the menu item alone, without a preset, is enough for the next Refresh to drop
        ' the circle.
        form.MenuItem50.Checked = False
        form.Refresh()
        Assert.Equal(0, Inked(2050, 1050, -4, -1, -4, 4))
        ' An item can be switched back on after a preset turned it off.
        form.MenuItem48.Checked = True
        form.Refresh()
        Assert.True(Inked(2100, 1000, 6, 18, 6, 16) > 0)
    End Sub

    <Fact>
    Public Sub WhatAJobFormComputesIsShownEvenAfterTheEmptyMapWasZoomed()
        form.ClearJobData() ' the program just started: no data, no data extremes yet, so the empty map's extent is 0
        ' The zoom-in below then acts on a view with nothing to fit.
        SurveyCalculator.MinEast = 0 : SurveyCalculator.MaxEast = 0 : SurveyCalculator.MinNorth = 0 : SurveyCalculator.MaxNorth = 0
        form.Refresh()
        MapDriver.ClickOn(form.btnin)
        ' The known-coordinates form opens while the map is zoomed from this empty state; the test
        ' then checks that entering K1 there still gives a drawable view.
        form.KnownCoordinatesMenuItem.PerformClick()
        Dim known As lanrenix.ค่าพิกัดฉาก = lanrenix.My.MyProject.Forms.ค่าพิกัดฉาก
        Try
            Assert.True(known.Visible)
            Dim ready As Date = Now.AddSeconds(5) ' the form builds its rows 7..60 from a timer after it shows
            ' And, not AndAlso, so both conditions are evaluated each pass. DoEvents lets the
            ' timer tick until txtsta59 exists or five seconds pass.
            Do While known.Controls.Find("txtsta59", True).Length = 0 And Now < ready
                Application.DoEvents()
            Loop
            ' The map stays hidden while the job form is open and comes back when that form is
            ' closed.
            Assert.False(form.Visible)
            CType(known.Controls.Find("txtsta0", True)(0), TextBox).Text = "K1"
            ' Row 0 takes the name, then 1050 in txtangle0 and 2050 in txtdist0, which the map
            ' draws at N 1050, E 2050.
            CType(known.Controls.Find("txtangle0", True)(0), TextBox).Text = "1050"
            CType(known.Controls.Find("txtdist0", True)(0), TextBox).Text = "2050"
            Assert.Empty(FormDriver.Answering(Sub() known.ConfirmButton.PerformClick()))
            known.CloseButton.PerformClick()
            Assert.True(form.Visible)
            form.Refresh()
            Application.DoEvents()
            Assert.False(form.IsDisposed) ' a paint that throws (CInt of a NaN position in DrawPoints) closes the map under Mono
            ' K1 landing on the canvas shows the view was refitted to the new data rather than
            ' kept from the empty, zoomed map.
            Dim k1 As Point = MapDriver.ScreenOf(form, 2050, 1050)
            Assert.InRange(k1.X, 0, form.CanvasPicture.Width)
            Assert.InRange(k1.Y, 0, form.CanvasPicture.Height)
            Assert.True(Inked(2050, 1050, -4, -1, -4, 4) > 0)
        Finally
            ' Restores visibility even on failure, so later tests still drive a shown map.
            known.Visible = False
            form.Visible = True
        End Try
    End Sub

    <Fact>
    Public Sub ZoomInAndOutKeepTheCentreAndStopAtTheSmallestScale()
        Dim middle As Double() = {2050, 1050}
        AssertNear(Centre(), MapDriver.ScreenOf(form, middle(0), middle(1)))
        ' The pixel length of the 100 m P1–P2 side at the fitted view.
        Dim span As Double = MapDriver.ScreenOf(form, 2100, 1000).X - MapDriver.ScreenOf(form, 2000, 1000).X
        MapDriver.ClickOn(form.btnin)
        Assert.Equal(1.2, SurveyCalculator.ZoomFactor, 6)
        AssertNear(Centre(), MapDriver.ScreenOf(form, middle(0), middle(1)))
        ' At zoom factor 1.2 the side is 1.2 times as long, give or take two pixels of rounding.
        Assert.InRange(MapDriver.ScreenOf(form, 2100, 1000).X - MapDriver.ScreenOf(form, 2000, 1000).X, span * 1.2 - 2, span * 1.2 + 2)
        form.zoomOutMenuItem.PerformClick()
        form.zoomOutMenuItem.PerformClick()
        form.zoomOutMenuItem.PerformClick()
        form.zoomOutMenuItem.PerformClick()
        ' Each zoom-out takes 0.2 off (1.2, 1.0, 0.8, 0.6, 0.4), and every step keeps the square's
        ' middle at the centre.
        Assert.Equal(0.4, SurveyCalculator.ZoomFactor, 6)
        AssertNear(Centre(), MapDriver.ScreenOf(form, middle(0), middle(1)))
        MapDriver.ClickOn(form.btnout)
        Assert.Equal(0.2, SurveyCalculator.ZoomFactor, 6)
        MapDriver.ClickOn(form.btnout) ' below 0.4 zoom out does nothing
        Assert.Equal(0.2, SurveyCalculator.ZoomFactor, 6)
    End Sub

    <Fact>
    Public Sub ZoomWindowDragsARectangleAndShowsItsInside()
        MapDriver.ClickOn(form.btnbox)
        Assert.Equal("zoom", SurveyCalculator.ToolMode)
        Assert.Equal("เลือกมุมบนซ้ายของสี่เหลี่ยม", form.ZoomLabel.Text)
        Dim before As Double = SurveyCalculator.ViewSpan
        Dim corner As Point = MapDriver.ScreenOf(form, 2100, 1100)
        ' A 60 × 40 px drag from 20 px up-left of P3 to 40 px right and 20 px down of it; the
        ' rectangle's middle is 10 px right of P3 at P3's height.
        Dim start As New Point(corner.X - 20, corner.Y - 20), finish As New Point(corner.X + 40, corner.Y + 20)
        ' Raise calls the form's OnMouseDown, OnMouseMove and OnMouseUp in turn: press, drag,
        ' release.
        MapDriver.Raise(form, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, start.X, start.Y, 0))
        MapDriver.Raise(form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, finish.X, finish.Y, 0))
        MapDriver.Raise(form, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, finish.X, finish.Y, 0))
        ' Finishing the drag ends the tool and hides its prompt.
        Assert.Equal("", SurveyCalculator.ToolMode)
        Assert.False(form.ZoomLabel.Visible)
        ' the larger side (60 px) becomes the canvas width; the rectangle's middle, 10 px right of P3, the canvas middle
        Assert.Equal(before * 60 / form.CanvasPicture.Width, SurveyCalculator.ViewSpan, 6)
        Dim p3 As Point = MapDriver.ScreenOf(form, 2100, 1100)
        ' The offset is scaled by width / 60, so on a 600 px canvas P3 ends up 100 px left of the
        ' centre.
        AssertNear(New Point(Centre().X - CInt(10 * form.CanvasPicture.Width / 60), Centre().Y), p3)
    End Sub

    <Fact>
    Public Sub ArrowKeysAndArrowButtonsPanByAFifthOfTheirStep()
        Dim left0 As Double = SurveyCalculator.ViewLeftE, bottom0 As Double = SurveyCalculator.ViewBottomN
        ' Metres per pixel at the current view: span over zoom over canvas width.
        Dim metresPerPixel As Double = SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / form.CanvasPicture.Width
        MapDriver.Raise(form, "OnKeyDown", New KeyEventArgs(Keys.Left))
        ' One Left press moves the view's left edge 20 pixels' worth east, and Right moves it back
        ' exactly.
        Assert.Equal(left0 + 20 * metresPerPixel, SurveyCalculator.ViewLeftE, 6) ' one handler on KeyDown: one step
        MapDriver.Raise(form, "OnKeyDown", New KeyEventArgs(Keys.Right))
        Assert.Equal(left0, SurveyCalculator.ViewLeftE, 6)
        MapDriver.ClickOn(form.btnup)
        ' The up button lowers the bottom edge and down undoes it; the left and right buttons
        ' cancel each other likewise.
        Assert.True(SurveyCalculator.ViewBottomN < bottom0)
        MapDriver.ClickOn(form.btndown)
        Assert.Equal(bottom0, SurveyCalculator.ViewBottomN, 6)
        MapDriver.ClickOn(form.btnleft)
        MapDriver.ClickOn(form.btnright)
        Assert.Equal(left0, SurveyCalculator.ViewLeftE, 6)
    End Sub

    <Fact>
    Public Sub PreviousViewStepsBackThroughTheHistoryAndWholeDrawingRefits()
        Dim fitted As Double() = View()
        form.zoomInMenuItem.PerformClick()
        Dim zoomed As Double() = View()
        ' A pan also makes a history entry, so the first step back lands on the zoomed view, not
        ' the fitted one.
        MapDriver.Raise(form, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.NotEqual(zoomed(3), SurveyCalculator.ViewBottomN)
        MapDriver.ClickOn(form.btnbackview)
        Assert.Equal(zoomed, View())
        MapDriver.ClickOn(form.btnbackview)
        Assert.Equal(fitted, View())
        MapDriver.ClickOn(form.btnbackview) ' the first view has nothing before it
        Assert.Equal(fitted, View())
        form.zoomInMenuItem.PerformClick()
        MapDriver.Raise(form, "OnKeyDown", New KeyEventArgs(Keys.Left))
        MapDriver.ClickOn(form.backview3) ' whole drawing
        ' After zooming and panning again, whole drawing refits to the same four values as the
        ' first fit.
        Assert.Equal(fitted, View())
    End Sub

    <Fact>
    Public Sub HistoryRingOfTwentyEightViewsStartsAgainAtTheFirstSlot()
        ' Slot 28 is the last; the next view wraps to slot 1, which then holds the current zoom
        ' and left edge.
        SurveyCalculator.ViewHistoryIndex = 28
        form.zoomInMenuItem.PerformClick()
        Assert.Equal(1, SurveyCalculator.ViewHistoryIndex)
        Assert.Equal(SurveyCalculator.ZoomFactor, SurveyCalculator.ZoomFactorHistory(1))
        Assert.Equal(SurveyCalculator.ViewLeftE, SurveyCalculator.ViewLeftEHistory(1))
    End Sub

    <Fact>
    Public Sub ToolbarHidesAndShowsAllItsButtonsAndImageButtonsLookPressed()
        ' The button's text tells whether the buttons are currently shown; that state is restored
        ' at the end.
        Dim wasShown As Boolean = form.btnToggleAllButtons.Text <> "เปิดทุกปุ่ม"
        ' Start from shown buttons so the first click hides them.
        If Not wasShown Then MapDriver.ClickOn(form.btnToggleAllButtons)
        MapDriver.ClickOn(form.btnToggleAllButtons)
        Assert.Equal("เปิดทุกปุ่ม", form.btnToggleAllButtons.Text)
        Assert.All({form.btnup, form.btndown, form.btnleft, form.btnright, form.btnin, form.btnout, form.btnbackview, form.btnbox, form.backview3}, Sub(b) Assert.False(b.Visible))
        MapDriver.ClickOn(form.btnToggleAllButtons)
        Assert.Equal("ปิดทุกปุ่ม", form.btnToggleAllButtons.Text)
        Assert.All({form.btnup, form.btndown, form.btnleft, form.btnright, form.btnin, form.btnout, form.btnbackview, form.btnbox, form.backview3}, Sub(b) Assert.True(b.Visible))
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
        ' Pressing an image button hides it, and releasing shows it again.
        MapDriver.Raise(form.btnin, "OnMouseDown", press)
        Assert.False(form.btnin.Visible)
        MapDriver.Raise(form.btnin, "OnMouseUp", press)
        Assert.True(form.btnin.Visible)
        If Not wasShown Then MapDriver.ClickOn(form.btnToggleAllButtons)
    End Sub

    <Fact>
    Public Sub PinSearchListsNamesByPrefixCentresOnTheChosenOneAndRefusesAnUnknownName()
        form.pinSearchMenu.PerformClick()
        ' The menu toggles the search box, so a second click is needed if the first one hid it.
        If Not form.pinSearchTextBox.Visible Then form.pinSearchMenu.PerformClick()
        MapDriver.Raise(form.pinSearchTextBox, "OnGotFocus", EventArgs.Empty)
        ' Focus lists every name, the known point first and then the stations.
        Assert.Equal({"K1", "P1", "P2", "P3", "P4"}, form.pinList.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
        ' Typing filters the list to names that start with the text.
        form.pinSearchTextBox.Text = "P"
        Assert.Equal({"P1", "P2", "P3", "P4"}, form.pinList.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
        form.pinList.SelectedIndex = 2
        ' Clicking the list copies the chosen name, P3 at index 2, into the box and centres the
        ' map on it.
        MapDriver.ClickOn(form.pinList)
        Assert.Equal("P3", form.pinSearchTextBox.Text)
        AssertNear(Centre(), MapDriver.ScreenOf(form, 2100, 1100))
        form.pinSearchTextBox.Text = "K1"
        ' Enter, character 13, searches for the typed name the same way.
        MapDriver.Raise(form.pinSearchTextBox, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        AssertNear(Centre(), MapDriver.ScreenOf(form, 2050, 1050))
        form.pinSearchTextBox.Text = "Q9"
        MapDriver.ClickOn(form.searchButton)
        ' An unknown name is answered in the box itself, and the view stays on K1.
        Assert.Equal("ไม่พบหมุด", form.pinSearchTextBox.Text)
        AssertNear(Centre(), MapDriver.ScreenOf(form, 2050, 1050))
        ' Closes the search box again.
        form.pinSearchMenu.PerformClick()
    End Sub

    <Fact>
    Public Sub TapOnAPointShowsItsNameAndCoordinates()
        MapDriver.Tap(form, 2100, 1000)
        Assert.Equal("หมุด P2", form.label1.Text)
        ' Coordinates follow the DisplayText format, north first.
        Assert.Equal("N= " & Format(1000.0, SurveyCalculator.DisplayText) & "  E= " & Format(2100.0, SurveyCalculator.DisplayText), form.label2.Text)
        ' a mark is tapped on its name, drawn lq/lr (11, 9 after a new job) from the point
        Dim k1 As Point = MapDriver.ScreenOf(form, 2050, 1050)
        ' Two pixels past that offset lands inside K1's name.
        MapDriver.TapAt(form, New Point(k1.X + 11 + 2, k1.Y + 9 + 2))
        Assert.Equal("หมุด K1", form.label1.Text)
        Assert.Equal("N= " & Format(1050.0, SurveyCalculator.DisplayText) & "  E= " & Format(2050.0, SurveyCalculator.DisplayText), form.label2.Text)
    End Sub

    <Fact>
    Public Sub ScreenCoordinatesReadBackTheWorldPointUnderTheTap()
        MapDriver.ClickOn(form.btnScreenCoordinates)
        Assert.Equal("xy", SurveyCalculator.CurrentCommand)
        ' One canvas pixel in metres, used as the tolerance for the read-back coordinates.
        Dim pixel As Double = SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / form.CanvasPicture.Width
        For Each point In {New Double() {2000, 1000}, New Double() {2075, 1020}}
            MapDriver.TapAt(form, MapDriver.ScreenOf(form, point(0), point(1)))
            Assert.Equal("พิกัดหน้าจอ", form.label1.Text)
            ' Splitting on the N = and E = markers and dropping empty pieces leaves north, then
            ' east.
            Dim parts As String() = form.label2.Text.Split({"N = ", "E = "}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(point(1), CDbl(parts(0)), pixel)
            Assert.Equal(point(0), CDbl(parts(1)), pixel)
        Next
    End Sub

    <Fact>
    Public Sub ScaleLabelCyclesAndRewritesTheLastDistance()
        ' A distance-azimuth query from P1 to P2 of 100 m at azimuth π/2 is set up as the last
        ' result, which the scale click rewrites.
        SurveyCalculator.CurrentCommand = "askdistaz"
        SurveyCalculator.AskFromName = "P1"
        SurveyCalculator.AskToName = "P2"
        SurveyCalculator.AskDistance = 100
        SurveyCalculator.AskDistAzAzimuth = Math.PI / 2
        form.lblScale.Text = "x 1"
        ' ScaleUnit is shared state, so it is saved here and put back in Finally.
        Dim unit As String = SurveyCalculator.ScaleUnit
        Try
            SurveyCalculator.ScaleUnit = ""
            MapDriver.ClickOn(form.lblScale)
            ' With ScaleUnit empty, the label cycles from x 1 to x40 and the distance is
            ' multiplied: 100 × 40 = 4000.000.
            Assert.Equal("x40", form.lblScale.Text)
            Assert.Equal("หมุด P1  ->  P2", form.label1.Text)
            Assert.StartsWith("ระยะ 4000.000 ", form.label2.Text)
            MapDriver.ClickOn(form.lblScale)
            ' A second click returns to x 1 and the plain 100 m in DisplayText format.
            Assert.Equal("x 1", form.lblScale.Text)
            Assert.StartsWith("ระยะ " & Format(100.0, SurveyCalculator.DisplayText) & " ", form.label2.Text)
            SurveyCalculator.ScaleUnit = "/40"
            MapDriver.ClickOn(form.lblScale)
            ' With ScaleUnit set to /40, the click shows /40 and divides: 100 / 40 = 2.5000.
            Assert.Equal("/40", form.lblScale.Text)
            Assert.StartsWith("ระยะ 2.5000 ", form.label2.Text)
        Finally
            SurveyCalculator.ScaleUnit = unit
            form.lblScale.Text = "x 1"
        End Try
    End Sub
End Class
