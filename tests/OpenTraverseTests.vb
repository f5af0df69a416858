Imports System.Reflection
Imports lanrenix

' The open (link) traverse form OpenTraverseForm "วงรอบเปิด": its compute, the rules it rests on, and its row editing.
Public Class OpenTraverseTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test gets its own form, shown by
    ''' the constructor and disposed by Dispose.
    ''' </summary>
    Private ReadOnly form As OpenTraverseForm

    Public Sub New()
        ' The globals are zeroed before the form exists, so each test starts with no traverse
        ' stored and both flags down. Several tests then assert what compute changes.
        RoundingModule.TraverseKind = 0
        RoundingModule.TraverseCount = 0
        SurveyCalculator.ClearFlag = 0
        SurveyCalculator.RefreshFlag = 0
        form = New OpenTraverseForm()
        form.Show()
        ' Timer1 builds pages 1-14 after the form shows, then hides the progress bar.
        Dim until As Date = Now.AddSeconds(5)
        ' And evaluates both sides. The loop pumps messages so Timer1's ticks can run, and it
        ' gives up after five seconds instead of hanging if the bar never hides.
        Do While form.ProgressBar1.Visible And Now < until
            Application.DoEvents()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' Runs action and answers each message box it shows; returns "caption|text" of each.
    Private Shared Function Messages(ByVal action As Action) As List(Of String)
        ' Including captions lets a test tell a pass header from a fail header. A message with an
        ' empty caption comes back as "|" followed by its text.
        Return FormDriver.Answering(DialogResult.OK, action, True)
    End Function

    ' Backsight B -> A(1000, 1000) -> P1 -> C(1000, 1200) -> foresight, start azimuth 180, closing azimuth 45.
    Private Sub EnterLinkTraverse(ByVal angleAtP1 As String, ByVal lastDistance As String)
        ' Angles are typed as d.mmss. From back azimuth 180, the turning angles 90, 180 and 135
        ' give legs at 90, 90 and 45. Two 100 m legs east then reach C exactly and close on 45, so
        ' any misclosure comes only from the angle at P1 and the last distance the caller passes.
        form.DataName1.Text = "B"
        form.DataName2.Text = "A"
        form.DataAzimuthOut.Text = "180.0000"
        form.DataNOut.Text = "1000"
        form.DataEOut.Text = "1000"
        form.DataK.Text = "1"
        form.DataHAv.Text = "0"
        form.DataName3.Text = "C"
        form.DataNIn.Text = "1000"
        form.DataEIn.Text = "1200"
        form.DataName4.Text = "F"
        form.DataAzimuthIn.Text = "45.0000"
        Row(0, "A", "90.0000", "0")
        Row(1, "P1", angleAtP1, "100")
        Row(2, "C", "135.0000", lastDistance)
    End Sub

    Private Sub Row(ByVal index As Integer, ByVal name As String, ByVal angle As String, ByVal distance As String)
        Box("StationTextBoxes", index).Text = name
        Box("AngleTextBoxes", index).Text = angle
        Box("DistanceTextBoxes", index).Text = distance
    End Sub

    Private Function Box(ByVal array As String, ByVal index As Integer) As TextBox
        ' The row arrays are private fields, so they are read by reflection. The index counts rows
        ' from the first row of the whole list, not from the visible page.
        Dim boxes = CType(GetType(OpenTraverseForm).GetField(array, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), TextBox())
        Return boxes(index)
    End Function

    Private Function Compute() As List(Of String)
        Return Messages(Sub() form.btncompute.PerformClick())
    End Function

    <Fact>
    Public Sub ComputeAdjustsTheTraverseOntoTheClosingStationAndMarksItOnTheMap()
        ' The item is unchecked and ClearFlag raised first, so the asserts below show that a
        ' passing compute checks the map's item and lowers the flag.
        lanrenix.My.Forms.MainForm.OpenTraverseJobMenuItem.Checked = False
        SurveyCalculator.ClearFlag = 1
        EnterLinkTraverse("180.0010", "100.01")

        ' 180.0010 is 10 seconds over 180, and 100.01 adds 1 cm over 200 m. Both stay within the
        ' limits, so exactly one pass message follows.
        Dim shown = Compute()

        Assert.Equal(1, shown.Count)
        Assert.StartsWith("ผ่านเกณฑ์|ACCURACY = 1: 19977", shown(0))
        Assert.Equal(2, RoundingModule.TraverseKind)
        Assert.Equal(3, RoundingModule.TraverseCount)
        Assert.Equal({"A", "P1", "C"}, RoundingModule.TraverseNames.Take(3).ToArray())
        Assert.Equal(1000.0, RoundingModule.TraverseNorth(0), 6)
        Assert.Equal(1000.0, RoundingModule.TraverseEast(0), 6)
        Assert.Equal(1000.0, RoundingModule.TraverseNorth(2), 6)
        Assert.Equal(1200.0, RoundingModule.TraverseEast(2), 6)
        ' After adjustment, P1 sits within 1 cm of its unadjusted east of 1100.
        Assert.Equal(1100.0, RoundingModule.TraverseEast(1), 2)
        Assert.True(lanrenix.My.Forms.MainForm.OpenTraverseJobMenuItem.Checked)
        Assert.Equal(0, SurveyCalculator.ClearFlag)
    End Sub

    <Fact>
    Public Sub AngularMisclosureIsSpreadInWholeSecondsTheRemainderOnTheFirstStations()
        EnterLinkTraverse("180.0010", "100.01")

        Compute()

        ' Corrections are held in degrees. Multiplying by 3600 gives seconds, and rounding to six
        ' places drops floating-point noise.
        Dim seconds = RoundingModule.OpenAngleCorrections.Take(3).Select(Function(p) Math.Round(p * 3600, 6)).ToArray()
        ' A 10 second excess over three stations gives -3 each with -1 left over. The leftover
        ' goes to the first station, so the result is -4, -3, -3.
        Assert.Equal({-4.0, -3.0, -3.0}, seconds)
    End Sub

    <Fact>
    Public Sub AnAngularMisclosureBeyond45SecondsTimesRootNFails()
        ' 180.0200 is 2 minutes, which is 120 seconds over. That is beyond 45 × √3 ≈ 77.9 seconds
        ' for three stations.
        EnterLinkTraverse("180.0200", "100.01")

        Dim shown = Compute()

        Assert.Equal(1, shown.Count)
        Assert.StartsWith("ไม่ผ่านเกณฑ์ !|", shown(0))
        Assert.Contains("เกินเกณฑ์", shown(0))
    End Sub

    <Fact>
    Public Sub ALinearAccuracyBelow1To3000Fails()
        ' An extra 10 cm over about 200 m is near 1:2000, below 1:3000. The angle stays within its
        ' limit, so the over-limit wording is absent.
        EnterLinkTraverse("180.0010", "100.1")

        Dim shown = Compute()

        Assert.Equal(1, shown.Count)
        Assert.StartsWith("ไม่ผ่านเกณฑ์ !|ACCURACY = 1: 2000", shown(0))
        Assert.DoesNotContain("เกินเกณฑ์", shown(0))
    End Sub

    <Fact>
    Public Sub AMissingClosingAzimuthIsRefusedWithItsMessage()
        EnterLinkTraverse("180.0010", "100.01")
        ' With the closing azimuth blank, compute stops before storing anything, so TraverseKind
        ' keeps the 0 the constructor set.
        form.DataAzimuthIn.Text = ""

        Dim shown = Compute()

        Assert.Equal({"|กรุณาป้อนค่าภาคทิศเข้าบรรจบ"}, shown)
        Assert.Equal(0, RoundingModule.TraverseKind)
    End Sub

    <Fact>
    Public Sub EnterOnAnEmptyClosingStationAsksForIt()
        ' OnKeyPress is protected, so it is invoked by reflection with an Enter character on the
        ' empty closing-station box.
        Dim shown = Messages(Sub() GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.DataName3, {New KeyPressEventArgs(ChrW(13))}))

        Assert.Equal({"|กรุณาป้อนชื่อหมุดเข้าบรรจบ"}, shown)
    End Sub

    <Fact>
    Public Sub EnterScalesATypedDistanceOnlyOnce()
        form.btn1.PerformClick()
        form.CurrentIndex = 1
        Dim distance = Box("DistanceTextBoxes", 1)
        distance.Text = "2.5"
        ' Setting Text in code leaves Modified false, so Modified is set here to stand for typing.
        distance.Modified = True ' as typed

        ' Two Enters must leave the value scaled only once: 2.5 becomes 100, and the second press
        ' leaves 100 as it is.
        For i = 1 To 2
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(distance, {New KeyPressEventArgs(ChrW(13))})
        Next

        Assert.Equal("100", distance.Text)
    End Sub

    <Fact>
    Public Sub InsertShiftsTheRowsDownAndDeleteShiftsThemBack()
        Row(0, "A", "90.0000", "0")
        Row(1, "P1", "180.0000", "100")
        Row(2, "C", "135.0000", "100")

        form.CurrentIndex = 1
        ' Insert at row 1 pushes P1 and C down one row and leaves row 1 blank.
        form.btninsert.PerformClick()

        Assert.Equal({"A", "", "P1", "C", ""}, Enumerable.Range(0, 5).Select(Function(i) Box("StationTextBoxes", i).Text).ToArray())
        Assert.Equal("180.0000", Box("AngleTextBoxes", 2).Text)
        ' After insert the current index is -1, so it is set again before delete.
        Assert.Equal(-1, form.CurrentIndex)

        form.CurrentIndex = 1
        ' Deleting the blank row 1 pulls P1 and C back up, with their angles and distances.
        form.btndel.PerformClick()

        Assert.Equal({"A", "P1", "C", ""}, Enumerable.Range(0, 4).Select(Function(i) Box("StationTextBoxes", i).Text).ToArray())
        Assert.Equal("100", Box("DistanceTextBoxes", 2).Text)
    End Sub

    <Fact>
    Public Sub AFullLastPageNeitherCrashesNorLosesRows()
        ' Fills all 60 rows, S0 to S59.
        For i = 0 To 59
            Row(i, "S" & i, "90.0000", "10")
        Next
        ' Value 14 shows the last page of the scroll range.
        form.VScrollBar1.Value = 14
        ' A box the last page cannot focus: the row probe runs past row 59 into slot 60.
        form.OnBoxEntered(Box("StationTextBoxes", 0), EventArgs.Empty)

        ' Inserting into a full list must not push S59 off the end, so all 60 rows are expected
        ' unchanged.
        form.CurrentIndex = 58
        form.btninsert.PerformClick()

        Assert.Equal(Enumerable.Range(0, 60).Select(Function(i) "S" & i).ToArray(), Enumerable.Range(0, 60).Select(Function(i) Box("StationTextBoxes", i).Text).ToArray())

        form.CurrentIndex = 58
        ' Delete at row 58 moves S59 up and leaves the freed last row blank in all three columns.
        form.btndel.PerformClick()

        Assert.Equal("S59", Box("StationTextBoxes", 58).Text)
        Assert.Equal({"", "", ""}, {Box("StationTextBoxes", 59).Text, Box("AngleTextBoxes", 59).Text, Box("DistanceTextBoxes", 59).Text})
    End Sub
End Class
