Imports System.IO

' ค่าพิกัดฉาก (known coordinates "พิกัดฉากสมบูรณ์"): name,N,E rows, typed or read from a file, become the map's column-50 points.
Public Class KnownCoordinatesTests
    ''' <summary>
    ''' Searches the form's whole control tree and takes the first match; a name with no control
    ''' throws instead of returning Nothing.
    ''' </summary>
    Private Shared Function Box(ByVal form As Form, ByVal name As String) As TextBox
        Return CType(form.Controls.Find(name, True)(0), TextBox)
    End Function

    ''' <summary>
    ''' Any message box the confirm click raises is answered OK and its text collected, so an empty
    ''' list means the rows were taken without a warning.
    ''' </summary>
    Private Shared Sub Confirm(ByVal form As lanrenix.ค่าพิกัดฉาก)
        Dim shown = FormDriver.Answering(Sub() form.ConfirmButton.PerformClick())
        Assert.Empty(shown)
    End Sub

    ''' <summary>
    ''' Rows of column 50 are numbered from 1, so the i-th expected value sits at index i - 1; the
    ''' count must match exactly, and the known-coordinates menu item must end up checked.
    ''' </summary>
    Private Shared Sub AssertColumn50(ByVal names As String(), ByVal norths As Double(), ByVal easts As Double())
        Assert.Equal(names.Length, lanrenix.SurveyCalculator.KnownPointCount)
        For i = 1 To names.Length
            Assert.Equal(names(i - 1), lanrenix.RoundingModule.MarkerNames(i, 50))
            Assert.Equal(norths(i - 1), lanrenix.RoundingModule.MarkerNorth(i, 50), 6)
            Assert.Equal(easts(i - 1), lanrenix.RoundingModule.MarkerEast(i, 50), 6)
        Next
        Assert.True(lanrenix.My.Forms.MainForm.KnownCoordinatesMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub TypedRowsBecomeColumn50Points()
        lanrenix.SurveyCalculator.KnownPointCount = 0 ' a new job: no known points yet
        Dim form As New lanrenix.ค่าพิกัดฉาก()
        Try
            FormDriver.Showing(form)
            Dim rows = {"A1,1523456.123,654321.987", "A2,1523500.5,654400.25", "A3,1523410,654390"}
            For i = 0 To rows.Length - 1
                Dim parts = rows(i).Split(","c)
                ' The boxes named txtsta, txtangle and txtdist take the name, N and E, each
                ' suffixed with the 0-based row.
                Box(form, "txtsta" & i).Text = parts(0)
                Box(form, "txtangle" & i).Text = parts(1)
                Box(form, "txtdist" & i).Text = parts(2)
            Next
            Confirm(form)
            AssertColumn50({"A1", "A2", "A3"}, {1523456.123, 1523500.5, 1523410}, {654321.987, 654400.25, 654390})
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ReadButtonLoadsANameNEFile()
        ' A GUID in the name keeps a run from reading a file left over from another.
        Dim path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "lanrenix-known-" & Guid.NewGuid().ToString("N") & ".txt")
        Dim numbers = Enumerable.Range(1, 61).ToArray() ' one line more than the form's sixty rows
        File.WriteAllLines(path, numbers.Select(Function(i) "หมุด" & i & "," & (1000.5 + i) & "," & (2000.25 + i)))
        lanrenix.SurveyCalculator.KnownPointCount = 0 ' a new job: no known points yet
        Dim form As New lanrenix.ค่าพิกัดฉาก()
        Try
            FormDriver.Showing(form)
            Dim shown = FormDriver.ChoosingFile(path, Sub() form.ReadFileButton.PerformClick())
            Assert.Empty(shown)
            Assert.Equal(path, form.Label1.Text)
            ' Row indices start at 0, so the sixtieth line lands in txtsta59 and the sixty-first
            ' has no row to go to.
            Assert.Equal("หมุด60", Box(form, "txtsta59").Text)
            form.SelectedRow = 59 ' the last row deleted
            form.DeleteButton.PerformClick()
            Assert.Equal("", Box(form, "txtsta59").Text)
            Confirm(form)
            ' Sixty rows less the deleted last one leave the first 59 lines.
            Dim kept = numbers.Take(59)
            AssertColumn50(kept.Select(Function(i) "หมุด" & i).ToArray(), kept.Select(Function(i) 1000.5 + i).ToArray(), kept.Select(Function(i) 2000.25 + i).ToArray())

            File.WriteAllLines(path, {"หมุด1,1000.5,2000.25", "หมุด2,1010,2020.75"}) ' a shorter file read next replaces the rows
            ' The second read must leave no stale rows: after confirming, the count is 2, not the
            ' 59 confirmed before.
            Assert.Empty(FormDriver.ChoosingFile(path, Sub() form.ReadFileButton.PerformClick()))
            Confirm(form)
            AssertColumn50({"หมุด1", "หมุด2"}, {1000.5, 1010}, {2000.25, 2020.75})
        Finally
            form.Dispose()
            ' The temporary file is removed even when an assertion fails.
            File.Delete(path)
        End Try
    End Sub
End Class
