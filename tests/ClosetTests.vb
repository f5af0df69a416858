Imports System.Reflection
Imports lanrenix

' The closed traverse form (วงรอบปิด): a loop computed through the form, and its accuracy rule.
Public Class ClosetTests
    ' A 100 m square run anticlockwise from A (N 1000, E 1000): first leg due north, each interior angle read 1" too
    ' large, legs north/west/south/east measured 100.03, 99.995, 100.00, 100.035 (misclosure N +0.03, E +0.04).
    Private Shared ReadOnly Pins() As String = {"B", "C", "D", "A"}
    ''' <summary>
    ''' The four legs sum to 400.06 m, the total length the compass-rule check below divides by.
    ''' </summary>
    Private Shared ReadOnly Distances() As Double = {100.03, 99.995, 100.0, 100.035}

    ''' <summary>
    ''' Fills a new form with the square loop, clicks Compute, and returns the texts
    ''' FormDriver.Answering gathers during the click; the form is disposed even if the click
    ''' throws.
    ''' </summary>
    Friend Shared Function Compute(ByVal angle As String) As List(Of String)
        Dim form = Filled(angle)
        Try
            Return FormDriver.Answering(Sub() form.ComputeButton.PerformClick())
        Finally
            form.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Station A is set at N 1000, E 1000 with azimuth 0; every row gets the same angle string, so
    ''' "90.0001" gives each interior angle 90°00'01".
    ''' </summary>
    Private Shared Function Filled(ByVal angle As String) As closet
        Dim form As New closet()
        FormDriver.Showing(form)
        form.BacksightBox.Text = "A"
        form.NorthingBox.Text = "1000"
        form.EastingBox.Text = "1000"
        form.AzimuthBox.Text = "0"
        form.KBox.Text = "1"
        form.HeightBox.Text = "0"
        ' Rows 0 to 3 get B, C, D and A, so the loop ends back on its start.
        For i = 0 To 3
            JobFormRows.Row(Of TextBox)(form, "Txtsta", i).Text = Pins(i)
            JobFormRows.Row(Of TextBox)(form, "txtangle", i).Text = angle
            JobFormRows.Row(Of TextBox)(form, "txtDist", i).Text = CStr(Distances(i))
        Next
        Return form
    End Function

    <Fact>
    Public Sub ClosedLoopIsAdjustedByTheCompassRuleOntoItsStartAndMarkedOnTheMap()
        ' The menu item is cleared first, so its being checked at the end can only come from this
        ' compute.
        lanrenix.My.Forms.MainForm.ClosedTraverseMenuItem.Checked = False
        Dim texts = Compute("90.0001")

        Assert.Equal(1, texts.Count)
        ' The linear misclosure is √(0.03² + 0.04²) = 0.05 m over 400.06 m, 400.06 / 0.05 ≈ 8001,
        ' and it is within the limit.
        Assert.StartsWith("ACCURACY = 1: 8001" & vbCrLf, texts(0))
        Assert.DoesNotContain("เกินเกณฑ์", texts(0))
        ' Angles corrected to 90 degrees: azimuths 0, 270, 180, 90; the misclosure goes back in proportion to length.
        Dim dN() As Double = {100.03, 0, -100.0, 0}
        Dim dE() As Double = {0, -99.995, 0, 100.035}
        Dim n As Double = 1000, e As Double = 1000
        For i = 0 To 3
            ' Each leg takes back its share of the misclosure: leg 1 gets N −0.03 × 100.03 /
            ' 400.06 ≈ −0.0075.
            n += dN(i) - 0.03 * Distances(i) / 400.06
            e += dE(i) - 0.04 * Distances(i) / 400.06
            Assert.Equal(Pins(i), RoundingModule.TraverseNames(i))
            ' The results are kept in shared RoundingModule arrays, so they can still be read
            ' after the form is disposed.
            Assert.Equal(n, RoundingModule.TraverseNorth(i), 6)
            Assert.Equal(e, RoundingModule.TraverseEast(i), 6)
        Next
        ' The corrections add up to the whole misclosure, so the last point lands back on A.
        Assert.Equal(1000.0, RoundingModule.TraverseNorth(3), 6)
        Assert.Equal(1000.0, RoundingModule.TraverseEast(3), 6)
        Assert.Equal(1, RoundingModule.TraverseKind)
        Assert.True(lanrenix.My.Forms.MainForm.ClosedTraverseMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub AngularMisclosureBeyondFortyFiveSecondsTimesRootNFails()
        ' 4 x 30" = 2' against 45" x sqrt(4) = 1'30": 30" over.
        Dim texts = Compute("90.0030")

        ' The allowed misclosure is 45" × √4 = 90". The actual one is 4 × 30" = 120", which is 30"
        ' over.
        Assert.Equal(1, texts.Count)
        Assert.Contains("ค่าที่ยอมรับได้" & vbCrLf & lanrenix.SurveyCalculator.FormatDmsString(90 / 3600.0), texts(0))
        Assert.Contains("เกินเกณฑ์" & vbCrLf & lanrenix.SurveyCalculator.FormatDmsString(30 / 3600.0), texts(0))
    End Sub

    <Fact>
    Public Sub ComputeRefusedForAMissingDistanceKeepsTheEarlierLoop()
        ' A first valid compute fills the shared traverse arrays that the refused compute must
        ' leave alone.
        Dim form = Filled("90.0001")
        Try
            FormDriver.Answering(Sub() form.ComputeButton.PerformClick())
            ' A fifth row typed without its distance: the compute is refused, the loop computed before stays.
            JobFormRows.Row(Of TextBox)(form, "Txtsta", 4).Text = "E"
            JobFormRows.Row(Of TextBox)(form, "txtangle", 4).Text = "90"
            Dim texts = FormDriver.Answering(Sub() form.ComputeButton.PerformClick())

            Assert.Equal({"กรุณาป้อนระยะทาง ลำดับที่ 5"}, texts)
            ' The count, names, distances and coordinates are all still the earlier four-point
            ' loop.
            Assert.Equal(4, RoundingModule.TraverseCount)
            Assert.Equal("A", RoundingModule.TraverseNames(3))
            Assert.Equal(100.035, RoundingModule.TraverseDistances(3))
            Assert.Equal(1000.0, RoundingModule.TraverseNorth(3), 6)
            Assert.Equal(1000.0, RoundingModule.TraverseEast(3), 6)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub InsertAndDeleteWithEveryRowBelowFilledStayWithinTheFiftyRows()
        ' The rows run from index 0 to 49, so filling all fifty leaves no empty row.
        Dim form As New closet()
        FormDriver.Showing(form)
        Try
            For i = 0 To 49
                JobFormRows.Row(Of TextBox)(form, "Txtsta", i).Text = "P" & CStr(i + 1)
                JobFormRows.Row(Of TextBox)(form, "txtangle", i).Text = "90"
                JobFormRows.Row(Of TextBox)(form, "txtDist", i).Text = "10"
            Next
            ' No empty row to push the rows into: nothing moves.
            form._selectedIndex = 10
            form.InsertButton.PerformClick()
            Assert.Equal("P11", JobFormRows.Row(Of TextBox)(form, "Txtsta", 10).Text)
            Assert.Equal("P50", JobFormRows.Row(Of TextBox)(form, "Txtsta", 49).Text)
            ' The rows below move up and the last one empties.
            form._selectedIndex = 10
            ' Deleting row 10 removes P11 and moves each later row up one place.
            form.DeleteButton.PerformClick()
            Assert.Equal("P12", JobFormRows.Row(Of TextBox)(form, "Txtsta", 10).Text)
            Assert.Equal("P50", JobFormRows.Row(Of TextBox)(form, "Txtsta", 48).Text)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "Txtsta", 49).Text)
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "txtangle", 49).Text)
            ' The last row itself.
            JobFormRows.Row(Of TextBox)(form, "Txtsta", 49).Text = "P51"
            JobFormRows.Row(Of TextBox)(form, "txtangle", 49).Text = "90"
            ' Deleting the last row only empties it. Row 48 is not touched.
            form._selectedIndex = 49
            form.DeleteButton.PerformClick()
            Assert.Equal("", JobFormRows.Row(Of TextBox)(form, "Txtsta", 49).Text)
            Assert.Equal("P50", JobFormRows.Row(Of TextBox)(form, "Txtsta", 48).Text)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class

' The job forms' row boxes are private arrays built at run time: read them by field name.
Friend Module JobFormRows
    ''' <summary>
    ''' Reads the private instance field of that exact name by reflection and returns element index
    ''' cast to T. A misspelt or wrongly cased name makes GetField return Nothing, and the GetValue
    ''' call then fails.
    ''' </summary>
    Public Function Row(Of T)(ByVal form As Form, ByVal field As String, ByVal index As Integer) As T
        Dim rows = CType(form.GetType().GetField(field, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Array)
        Return CType(rows.GetValue(index), T)
    End Function
End Module
