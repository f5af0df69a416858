Imports System.IO
Imports System.Reflection
Imports System.Drawing
Imports lanrenix

' The map's file jobs (new job, open, save / save as, export name,N,E, delete a file, JPEG at a scale,
' metre <-> เส้น, exit), driven through the map's own menu items, buttons and dialogs.
Public Class FileJobsTests
    Private Shared Function TempFile(ByVal extension As String) As String
        ' A unique name in the temp folder; the format "N" writes the Guid as 32 digits with no
        ' hyphens.
        Return Path.Combine(Path.GetTempPath(), "lanrenix-file-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    ' A job as a user makes it: a closed traverse computed by closet (A-B-C-D square from N 1000, E 1000) and two
    ' intersection points (column 59), one of them deleted (the -9999.99999 mark the delete command leaves).
    Private Shared Sub MakeJob(ByVal map As MainForm)
        ' Clears the map's tables first, so only this job's data is drawn and saved.
        map.ClearJobData()
        ClosetTests.Compute("90.0001")
        RoundingModule.MarkerNames(1, 59) = "X1" : RoundingModule.MarkerNorth(1, 59) = 1050.25 : RoundingModule.MarkerEast(1, 59) = 950.5
        ' X2 carries the delete mark.
        RoundingModule.MarkerNames(2, 59) = "X2" : RoundingModule.MarkerNorth(2, 59) = -9999.99999 : RoundingModule.MarkerEast(2, 59) = -9999.99999
        RoundingModule.MarkerNames(3, 59) = "X3" : RoundingModule.MarkerNorth(3, 59) = 1020.125 : RoundingModule.MarkerEast(3, 59) = 1080.0626
        ' One past the last row used (rows 1 to 3), because JobFields reads rows 1 to count - 1.
        SurveyCalculator.PlacedPointCount = 4
        SurveyCalculator.KeepView = 0
        map.Refresh()
    End Sub

    ' Everything the survey file (F1) holds for this job, field by field.
    Private Shared Function JobFields() As List(Of Object)
        ' The order here is the order compared: header values first, then every traverse row, then
        ' every column 59 row.
        Dim f As New List(Of Object) From {
            SurveyCalculator.ViewSpan, SurveyCalculator.ZoomFactor, SurveyCalculator.ViewLeftE, SurveyCalculator.ViewBottomN, SurveyCalculator.ViewRightE, SurveyCalculator.ViewTopN,
            RoundingModule.KFactorText, RoundingModule.MeanHeightText, RoundingModule.CombinedScaleFactor,
            RoundingModule.TraverseKind, RoundingModule.SideShotFlag, SurveyCalculator.TraverseCoordsOnly, RoundingModule.ClosedBacksightName, RoundingModule.ClosedStartAzimuth,
            RoundingModule.ClosedStartN, RoundingModule.ClosedStartE, RoundingModule.TraverseCount, RoundingModule.SideShotStationCount, RoundingModule.TieSetupCount,
            SurveyCalculator.PlacedPointCount, SurveyCalculator.KnownPointCount, SurveyCalculator.TotalParcelCount, SurveyCalculator.SeparateParcelCount, SurveyCalculator.RemainParcelCount}
        For i = 0 To RoundingModule.TraverseCount - 1
            f.AddRange({RoundingModule.TraverseNames(i), RoundingModule.TraverseAngles(i), RoundingModule.TraverseDistances(i), RoundingModule.TraverseNorth(i),
                        RoundingModule.TraverseEast(i), RoundingModule.TraverseAzimuths(i), SurveyCalculator.TraverseLabelDx(i), SurveyCalculator.TraverseLabelDy(i)})
        Next
        For i = 1 To SurveyCalculator.PlacedPointCount - 1
            f.AddRange({RoundingModule.MarkerNames(i, 59), RoundingModule.MarkerNorth(i, 59), RoundingModule.MarkerEast(i, 59),
                        SurveyCalculator.MarkerLabelDx(i, 59), SurveyCalculator.MarkerLabelDy(i, 59)})
        Next
        Return f
    End Function

    Private Shared Sub AssertJobFields(ByVal saved As List(Of Object))
        Dim loaded = JobFields()
        Assert.Equal(saved.Count, loaded.Count)
        For i = 0 To saved.Count - 1
            ' Doubles are compared to six decimals; everything else is compared as a string.
            If TypeOf saved(i) Is Double Then
                Assert.Equal(CDbl(saved(i)), CDbl(loaded(i)), 6)
            Else
                Assert.Equal(CStr(saved(i)), CStr(loaded(i)))
            End If
        Next
    End Sub

    Private Shared Function Drawing(ByVal map As MainForm) As Bitmap
        map.Refresh()
        ' Reads the map's private MapBitmap by reflection after a redraw, and copies it so later
        ' redraws leave this result unchanged.
        Return New Bitmap(CType(GetType(MainForm).GetField("MapBitmap", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(map), Bitmap))
    End Function

    Private Shared Function SameImage(ByVal a As Bitmap, ByVal b As Bitmap) As Boolean
        ' Sizes must match before the pixels are compared one by one.
        If a.Size <> b.Size Then Return False
        For x = 0 To a.Width - 1
            For y = 0 To a.Height - 1
                If a.GetPixel(x, y) <> b.GetPixel(x, y) Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Public Sub NewJobFromTheFilePanelStartsAnEmptyJobSavedUnderMyDocuments()
        Dim map = MapDriver.Map()
        ' A unique name under the documents folder, with no extension.
        Dim file As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "งานใหม่" & Guid.NewGuid().ToString("N"))
        Dim registrationShown = map.pnlInput.Visible ' the input panel is also the registration panel here
        Try
            MakeJob(map)
            SurveyCalculator.DefaultPenState = 1
            map.newFileMenuItem.PerformClick()
            Assert.True(map.filePanel.Visible)
            map.fileNameTextBox.Text = Path.GetFileName(file)
            ' Messages from create are absorbed, not checked.
            FormDriver.Answering(Sub() MapDriver.ClickOn(map.createButton))

            Assert.False(map.filePanel.Visible)
            ' A new job starts with no traverse rows, traverse kind 0 and a point count of 1,
            ' meaning no rows.
            Assert.Equal(0, RoundingModule.TraverseCount)
            Assert.Equal(0, RoundingModule.TraverseKind)
            Assert.Equal(1, SurveyCalculator.PlacedPointCount)
            Assert.True(map.SaveMenuItem.Enabled)
            ' The job path is the documents folder, a backslash and the name, with no extension
            ' added.
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & Path.GetFileName(file), SurveyCalculator.placename)
            ' The Windows CE "\My Documents\" is the user's documents folder; the save menu writes the job there.
            map.SaveMenuItem.PerformClick()
            Assert.True(System.IO.File.Exists(file))
            ' A saved job's first line is empty; a file that starts with "VPS 2.0" is refused in
            ' the open test.
            Assert.Equal("", System.IO.File.ReadAllLines(file)(0))
        Finally
            System.IO.File.Delete(file)
            SurveyCalculator.DefaultPenState = 1
            map.SaveMenuItem.Enabled = False
            map.pnlInput.Visible = registrationShown
        End Try
    End Sub

    <Fact>
    Public Sub SavedJobOpensAgainWithTheSameFieldsAndDrawing()
        Dim map = MapDriver.Map()
        Dim file = TempFile(".txt")
        Try
            MakeJob(map)
            Dim saved = JobFields()
            Dim before = Drawing(map)
            ' Settings the save must keep; LoadLevelOrder and LoadAdministratorOnly read them back
            ' after the clear.
            SurveyCalculator.levelOrder = 3 : SurveyCalculator.administratorOnly = 1
            map.SaveMenuItem.Enabled = False
            ' Not OpenEndName yet: the save button asks for a name first (save as).
            Dim shown = FormDriver.ChoosingFile(file, Sub() MapDriver.ClickOn(map.button1))
            Assert.Equal({"กรุณาตั้งชื่อไฟล์ก่อน"}, shown)
            ' After save as the job has a name, so Save is enabled and the path is shown.
            Assert.True(map.SaveMenuItem.Enabled)
            Assert.Equal(file, map.label2.Text)

            ' The program again, with its tables empty; its start reads back the settings the save kept.
            map.ClearJobData()
            SurveyCalculator.levelOrder = 0 : SurveyCalculator.administratorOnly = 0
            map.LoadLevelOrder()
            map.LoadAdministratorOnly()
            Assert.Equal(3, SurveyCalculator.levelOrder)
            Assert.Equal(1S, SurveyCalculator.administratorOnly)
            ' Unchecked so that the open has to check it again.
            map.ClosedTraverseMenuItem.Checked = False
            ' Shows that the clear changed the fields, so the match after opening is meaningful.
            Assert.NotEqual(saved, JobFields())
            shown = FormDriver.ChoosingFile(file, Sub() map.openMenu.PerformClick())
            Assert.Empty(shown)
            AssertJobFields(saved)
            Assert.True(map.ClosedTraverseMenuItem.Checked)
            Assert.Equal(file, SurveyCalculator.placename)
            ' The redrawn map matches the one from before the save, pixel for pixel.
            Assert.True(SameImage(before, Drawing(map)))

            ' K left empty (ค่าพิกัดฉาก asks for it only in its traverse topic): the K, H, unit line starts with a comma.
            RoundingModule.KFactorText = ""
            saved = JobFields()
            map.SaveMenuItem.PerformClick()
            map.ClearJobData()
            ' Saving and opening again with K empty gives the same fields.
            Assert.Empty(FormDriver.ChoosingFile(file, Sub() map.openMenu.PerformClick()))
            AssertJobFields(saved)
        Finally
            map.ClearJobData()
            map.SaveMenuItem.Enabled = False
            SurveyCalculator.levelOrder = 0 : SurveyCalculator.administratorOnly = 0
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub OpenRefusesAFileOfAnotherVersionOrWithABadNumberAndCancelKeepsTheJob()
        Dim map = MapDriver.Map()
        Dim file = TempFile(".txt"), broken = TempFile(".txt")
        Try
            MakeJob(map)
            Dim kept = JobFields()
            ' A file whose first line names another version.
            System.IO.File.WriteAllLines(file, {"VPS 2.0", "100,1", "0,0", "100,100"})
            ' With Nothing the file dialog is cancelled, and the job's fields stay as they were.
            Dim shown = FormDriver.ChoosingFile(Nothing, Sub() map.openMenu.PerformClick())
            Assert.Equal({"มันไม่ได้เป็นไฟล์ VPS เวอร์ชันปัจจุบัน"}, shown)
            Assert.Equal(kept, JobFields())

            ' A marker name, showing that a refused open keeps the current job's name.
            SurveyCalculator.placename = "job"
            shown = FormDriver.ChoosingFile(file, Sub() map.openMenu.PerformClick())
            Assert.Equal({"กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น"}, shown)
            Assert.Equal("job", SurveyCalculator.placename)

            ' This version, but a scale that is no number: refused the same way, and the file is let go (it can be
            ' written again).
            System.IO.File.WriteAllLines(broken, {"", "100,x", "0,0", "100,100"})
            shown = FormDriver.ChoosingFile(broken, Sub() map.openMenu.PerformClick())
            Assert.Equal({"กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น"}, shown)
            Assert.Equal("job", SurveyCalculator.placename)
            System.IO.File.WriteAllText(broken, "")
            ' a scale line that lost its comma: refused the same way, not searched for a comma forever
            System.IO.File.WriteAllLines(broken, {"", "100"})
            shown = FormDriver.ChoosingFile(broken, Sub() map.openMenu.PerformClick())
            Assert.Equal({"กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น"}, shown)
        Finally
            map.ClearJobData()
            System.IO.File.Delete(file)
            System.IO.File.Delete(broken)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsCancelledWritesNothing()
        Dim map = MapDriver.Map()
        Try
            map.SaveMenuItem.Enabled = False
            ' Cancelling the dialog of menuItem11 reports the job as unsaved and leaves Save
            ' disabled.
            Dim shown = FormDriver.ChoosingFile(Nothing, Sub() map.menuItem11.PerformClick())
            Assert.Equal({"ยังไม่ได้บันทึก"}, shown)
            Assert.False(map.SaveMenuItem.Enabled)
        Finally
            map.SaveMenuItem.Enabled = False
        End Try
    End Sub

    <Fact>
    Public Sub ExportWritesOneNameNELinePerLivePoint()
        Dim map = MapDriver.Map()
        Dim file = TempFile(".txt")
        Try
            MakeJob(map)
            Dim shown = FormDriver.ChoosingFile(file, Sub() map.ExportMenuItem.PerformClick())
            Assert.Empty(shown)
            ' Detail groups and traverse rows are not exported; the deleted X2 is left out.
            Assert.Equal({"X1,1050.250,950.500", "X3,1020.125,1080.063"}, System.IO.File.ReadAllLines(file, System.Text.Encoding.Default))
            ' label2 shows the exported path.
            Assert.Equal(file, map.label2.Text)
        Finally
            map.ClearJobData()
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheChosenFileOnlyAfterYes()
        Dim map = MapDriver.Map()
        Dim file = TempFile(".txt")
        Try
            System.IO.File.WriteAllText(file, "x")
            ' No keeps the file; the prompt is the text followed by the path.
            Dim shown = FormDriver.ChoosingFile(file, Sub() map.DeleteMenuItem.PerformClick(), DialogResult.No)
            Assert.Equal({"ลบไฟล์" & file}, shown)
            Assert.True(System.IO.File.Exists(file))
            ' Yes deletes it.
            shown = FormDriver.ChoosingFile(file, Sub() map.DeleteMenuItem.PerformClick(), DialogResult.Yes)
            Assert.Equal({"ลบไฟล์" & file}, shown)
            Assert.False(System.IO.File.Exists(file))
            Assert.Equal(file, map.label2.Text)
        Finally
            ' File.Delete does nothing when the file is already gone.
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DrawingIsSavedAsAJpegAtOneToAThousand()
        Dim map = MapDriver.Map()
        Dim file = TempFile(".jpg")
        Try
            MakeJob(map)
            ' Two points 3 units apart east, 2 north: at 1:1000 a unit is 40 x 1 mm on paper (x40 unless the work is
            ' in "ซม."), at the image's ImageDpi dpi.
            RoundingModule.MarkerNorth(1, 59) = 1000 : RoundingModule.MarkerEast(1, 59) = 1000
            RoundingModule.MarkerNorth(3, 59) = 1002 : RoundingModule.MarkerEast(3, 59) = 1003
            ' The dialog is cancelled, so nothing is written.
            Dim shown = FormDriver.ChoosingFile(Nothing, Sub() map.scale1000Menu.PerformClick())
            Assert.Equal({"ยังไม่ได้บันทึก"}, shown)
            Assert.False(System.IO.File.Exists(file))

            shown = FormDriver.ChoosingFile(file, Sub() map.scale1000Menu.PerformClick())
            Assert.Equal({"บันทึกไฟล์ภาพ" & vbCrLf & "มาตราส่วน 1:1000" & vbCrLf & "เรียบร้อยแล้ว"}, shown)
            Using image As New Bitmap(file)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, image.RawFormat.Guid)
                Assert.Equal(New Size(map.ImageWidth, map.ImageHeight), image.Size)
                ' The constant is inches per millimetre (1/25.4), so perUnit is pixels per unit:
                ' 40 mm x dpi / 25.4. At 254 dpi that is 400 px.
                Dim perUnit = 0.03937007874015748 * map.ImageDpi * 40
                ' The 3 x 2 unit box is centred: the image spans width / perUnit units, and half
                ' of what the points don't use lies on each side.
                Dim originE = 1000 - (map.ImageWidth / perUnit - 3) / 2, originN = 1000 - (map.ImageHeight / perUnit - 2) / 2
                For Each p In {New PointF(1000, 1000), New PointF(1003, 1002), New PointF(1001.5, 1001)}
                    ' Image rows run downward, so north is flipped.
                    Dim x = CInt(perUnit * (p.X - originE)), y = CInt(map.ImageHeight - perUnit * (p.Y - originN))
                    ' A point counts as dark if any pixel up to 6 px either way along its row or
                    ' column is below brightness 0.5.
                    Dim dark = Enumerable.Range(-6, 13).Any(Function(d) image.GetPixel(x + d, y).GetBrightness() < 0.5 OrElse image.GetPixel(x, y + d).GetBrightness() < 0.5)
                    ' the two points are drawn where the scale puts them, nothing between them
                    Assert.Equal(p.X <> 1001.5, dark)
                Next
            End Using
        Finally
            map.ClearJobData()
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SwitchingToSenAsksFirstThenFlipsTheUnit()
        Dim map = MapDriver.Map()
        Try
            SurveyCalculator.ptype = ""
            ' No keeps the metre work: the question is shown, then a message that metres stay.
            Dim shown = FormDriver.Answering(DialogResult.No, Sub() map.menuItem25.PerformClick())
            Assert.Equal({"เปลี่ยนเป็นงานเส้น", "ทำงานเมตรเหมือนเดิม"}, shown)
            Assert.Equal("", SurveyCalculator.ptype)

            ' Yes: the job is offered for saving first (cancelled here), then the work is in เส้น.
            shown = FormDriver.ChoosingFile(Nothing, Sub() map.menuItem25.PerformClick(), DialogResult.Yes)
            Assert.Equal({"เปลี่ยนเป็นงานเส้น", "ยังไม่ได้บันทึก"}, shown)
            Assert.Equal("m", SurveyCalculator.ptype)
            ' เส้น work shows four decimals, and the unit button now reads เส้น.
            Assert.Equal("0.0000", SurveyCalculator.DisplayText)
            Assert.Equal("เส้น", map.button1.Text)
            Assert.True(map.button1.Visible)
            Assert.Equal("เปลี่ยนเป็นงานเมตร", map.menuItem25.Text)
        Finally
            ' The metre settings and captions are put back for the tests that follow.
            SurveyCalculator.ptype = ""
            SurveyCalculator.DisplayText = "0.000"
            map.menuItem25.Text = "เปลี่ยนเป็นงานเส้น"
            map.button1.Text = "เมตร"
        End Try
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveThenCloses()
        ' A fresh form is used because the exit closes and disposes it; Show runs inside Answering
        ' to absorb any start-up messages.
        Dim map As New MainForm()
        Try
            FormDriver.Answering(Sub() map.Show())
            Dim shown = FormDriver.Answering(DialogResult.No, Sub() map.menuItem24.PerformClick())
            Assert.Equal({"จัดเก็บข้อมูลก่อนเลิกทำงาน"}, shown)
            Assert.True(map.IsDisposed)
        Finally
            ' Dispose on a form that is already disposed does nothing.
            map.Dispose()
        End Try
    End Sub
End Class
