Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both the toolbar button and the menu item. It asks for a job file and then reads it
    ''' line by line, in a fixed order, into the shared fields of SurveyCalculator and
    ''' RoundingModule. Along the way it turns the form's menu checks back on for each section the
    ''' file contains. The reader has no field names or markers to go by. Every section is located
    ''' only by how many lines came before it, so the read order here must match exactly the order
    ''' the file was written in.
    ''' </summary>
    Private Sub OpenProjectFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles openButton.Click, openMenu.Click
        Dim line, part1, part2, part3 As String
        Dim i As Integer
        Dim reader As System.IO.StreamReader
        Dim result As System.Windows.Forms.DialogResult
        Dim openDialog As New OpenFileDialog

        ' The filter depends on UnitMode, so the dialog is set up differently for each unit mode
        ' before it is shown.
        If SurveyCalculator.UnitMode = "16f493d95e0ec30dd8399ea4654a5b8d1970a6f38521fa5d7509a13f0ed86333" Then
            openDialog.Filter = ""
        Else
            openDialog.Filter = ""
        End If

        ' ShowDialog blocks until the user picks a file or cancels, and only OK and Cancel are
        ' handled below.
        result = openDialog.ShowDialog()

        Select Case result
            Case DialogResult.OK
                ' Old job data is cleared before anything is read. Arrays that the file does not
                ' fill will therefore not keep values from the previous job.
                ClearJobData()
                ' Every section check is reset here. From now on, a check is set only when the
                ' matching section in the file turns out to be non-empty, so the menu state
                ' mirrors the loaded file.
                menuTotal.Checked = False
                mnBuatPlangSeparate.Checked = False
                mnBuatPlangRamim.Checked = False
                seriesCheck.Checked = False
                OpenTraverseJobMenuItem.Checked = False
                KnownCoordinatesMenuItem.Checked = False
                ClosedTraverseMenuItem.Checked = False
                SideShotMenuItem.Checked = False
                DetailMenuItem.Checked = False
                table52Check.Checked = False
                WalkFormMenuItem.Checked = False

                ' อ่าน
                reader = New System.IO.StreamReader(openDialog.FileName)
                ' Any CDbl, CInt or CLng on text that does not convert throws, and that lands in
                ' the Catch below. The load then stops part-way, with whatever fields were already
                ' assigned left in place.
                Try
                part1 = ""
                part2 = ""
                part3 = ""

                ' The first line is a header that is compared against fixed text before any data
                ' is accepted.
                line = reader.ReadLine
                If line <> "" And line <> "" And line <> "" Then
                    MessageBox.Show("กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    ' Returning from inside the Try still runs the Finally block, so the reader is
                    ' closed on this path too.
                    Return
                End If

                ' The next three lines each hold two numbers: view span and zoom, then the left
                ' and bottom view edges (E, N), then the right and top view edges (E, N).
                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ViewSpan = CDbl(part1)
                SurveyCalculator.ZoomFactor = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ViewLeftE = CDbl(part1)
                SurveyCalculator.ViewBottomN = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ViewRightE = CDbl(part1)
                SurveyCalculator.ViewTopN = CDbl(part2)

                ' In one unit mode, this line carries three fields: K factor text, mean height
                ' text and the combined scale factor. In the other mode, the whole line is the
                ' scale factor alone. The form of the line therefore depends on UnitMode, which
                ' must already be set before the file is read.
                line = reader.ReadLine
                If SurveyCalculator.UnitMode = "" Then
                    SplitTriple(line, part1, part2, part3)
                    RoundingModule.KFactorText = part1
                    RoundingModule.MeanHeightText = part2
                    RoundingModule.CombinedScaleFactor = CDbl(part3)
                Else
                    RoundingModule.CombinedScaleFactor = CDbl(line)
                End If

                ' This line holds three integers: the traverse kind, the side-shot flag and the
                ' coordinates-only switch. All three decide which of the later line groups exist.
                line = reader.ReadLine
                SplitTriple(line, part1, part2, part3)
                RoundingModule.TraverseKind = CInt(part1)
                RoundingModule.SideShotFlag = CInt(part2)
                ' A side-shot flag of 3 checks the side-shot menu, independently of the side-shot
                ' station count read further down.
                If RoundingModule.SideShotFlag = 3 Then
                    SideShotMenuItem.Checked = True
                End If
                SurveyCalculator.TraverseCoordsOnly = CInt(part3)
                ' Kind 1 checks the closed-traverse item and kind 2 the open-traverse item.
                ' Neither is checked when the traverse is stored as coordinates only
                ' (TraverseCoordsOnly = 1).
                If RoundingModule.TraverseKind = 1 And SurveyCalculator.TraverseCoordsOnly = 0 Then
                    ClosedTraverseMenuItem.Checked = True
                End If
                If RoundingModule.TraverseKind = 2 And SurveyCalculator.TraverseCoordsOnly = 0 Then
                    OpenTraverseJobMenuItem.Checked = True
                End If

                ' The number of header lines depends on the kind. Kind 1 reads 2 lines (backsight
                ' name with start azimuth, then start N/E). Kind 2 reads 5 lines (names, names,
                ' the two azimuths, start N/E, end N/E). Any other kind reads none.
                If RoundingModule.TraverseKind = 1 Then
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ClosedBacksightName = part1
                    RoundingModule.ClosedStartAzimuth = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ClosedStartN = CDbl(part1)
                    RoundingModule.ClosedStartE = CDbl(part2)
                ElseIf RoundingModule.TraverseKind = 2 Then
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.OpenBacksightName = part1
                    RoundingModule.OpenStartName = part2
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.OpenEndName = part1
                    RoundingModule.OpenForesightName = part2
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.OpenStartAzimuth = CDbl(part1)
                    RoundingModule.OpenEndAzimuth = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.OpenStartN = CDbl(part1)
                    RoundingModule.OpenStartE = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.OpenEndN = CDbl(part1)
                    RoundingModule.OpenEndE = CDbl(part2)
                End If

                line = reader.ReadLine
                ' The count is read before the ReDim. ReDim x(n) gives indices 0 to n, and the
                ' loops below fill 0 to n-1. For example, a count of 4 gives arrays of 5 slots,
                ' with rows written to slots 0 to 3. ReDim without Preserve also discards earlier
                ' contents.
                RoundingModule.TraverseCount = CInt(line)
                ReDim RoundingModule.TraverseNames(RoundingModule.TraverseCount)
                ReDim RoundingModule.TraverseAngles(RoundingModule.TraverseCount)
                ReDim RoundingModule.TraverseDistances(RoundingModule.TraverseCount)
                ReDim RoundingModule.TraverseNorth(RoundingModule.TraverseCount)
                ReDim RoundingModule.TraverseEast(RoundingModule.TraverseCount)
                ReDim RoundingModule.TraverseAzimuths(RoundingModule.TraverseCount)

                ' In coordinates-only mode, any positive count checks the series item. Rows,
                ' however, are read only when the count is above 1.
                If SurveyCalculator.TraverseCoordsOnly = 1 And RoundingModule.TraverseCount > 0 Then
                    seriesCheck.Checked = True
                End If

                ' A count of 0 or 1 reads no traverse rows at all, so the next line read is the
                ' side-shot count.
                If RoundingModule.TraverseCount > 1 Then
                    ' The observation block (name, angle, distance per station) exists only in the
                    ' file when the traverse is not coordinates-only.
                    If SurveyCalculator.TraverseCoordsOnly = 0 Then
                        For i = 1 To RoundingModule.TraverseCount
                            line = reader.ReadLine
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.TraverseNames(i - 1) = part1
                            RoundingModule.TraverseAngles(i - 1) = CDbl(part2)
                            RoundingModule.TraverseDistances(i - 1) = CDbl(part3)
                        Next
                    End If

                    ' In both modes there is one line per station. With observations, the line
                    ' holds N, E and azimuth. In coordinates-only mode, it holds name, N and E, so
                    ' the name is stored here instead of in the earlier block.
                    For i = 1 To RoundingModule.TraverseCount
                        line = reader.ReadLine
                        If SurveyCalculator.TraverseCoordsOnly = 0 Then
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.TraverseNorth(i - 1) = CDbl(part1)
                            RoundingModule.TraverseEast(i - 1) = CDbl(part2)
                            RoundingModule.TraverseAzimuths(i - 1) = CDbl(part3)
                        Else
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.TraverseNames(i - 1) = part1
                            RoundingModule.TraverseNorth(i - 1) = CDbl(part2)
                            RoundingModule.TraverseEast(i - 1) = CDbl(part3)
                        End If
                    Next

                    ' The label offsets (dy, dx) come last, one line per station. TraverseLabelDy
                    ' and TraverseLabelDx are not resized here, so they must already be large
                    ' enough for TraverseCount entries.
                    For i = 1 To RoundingModule.TraverseCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.TraverseLabelDy(i - 1) = CDbl(part1)
                        SurveyCalculator.TraverseLabelDx(i - 1) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' A zero count skips the whole section. A positive count checks the side-shot item
                ' even if the flag read earlier was not 3.
                RoundingModule.SideShotStationCount = CInt(line)
                If RoundingModule.SideShotStationCount > 0 Then
                    SideShotMenuItem.Checked = True
                    ' The loop variable is the shared field RoundingModule.SharedLoopJ rather than
                    ' a local. Its value after this loop is whatever the For leaves behind, and
                    ' later sections overwrite it before use.
                    For RoundingModule.SharedLoopJ = 1 To RoundingModule.SideShotStationCount
                        ' Each station starts with two lines: shot count, backsight name and back
                        ' azimuth, then station name, N and E. Stations are stored from index 1
                        ' upward.
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) = CInt(part1)
                        RoundingModule.SideShotBacksightNames(RoundingModule.SharedLoopJ) = part2
                        RoundingModule.SideShotBackAzimuths(RoundingModule.SharedLoopJ) = CDbl(part3)
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.SideShotStationNames(RoundingModule.SharedLoopJ) = part1
                        RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ) = CDbl(part3)
                        ' Each shot takes three lines (name/angle/distance, N/E, label dy/dx), and
                        ' shots are stored from row 0. For example, 2 stations with 3 and 0 shots
                        ' consume 2+9+2 = 13 lines.
                        If RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) > 0 Then
                            For i = 1 To RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ)
                                line = reader.ReadLine
                                SplitTriple(line, part1, part2, part3)
                                RoundingModule.SideShotNames(i - 1, RoundingModule.SharedLoopJ) = part1
                                RoundingModule.SideShotAngles(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                                RoundingModule.SideShotDistances(i - 1, RoundingModule.SharedLoopJ) = CDbl(part3)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                RoundingModule.SideShotNorth(i - 1, RoundingModule.SharedLoopJ) = CDbl(part1)
                                RoundingModule.SideShotEast(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.SideShotLabelDy(i - 1, RoundingModule.SharedLoopJ) = CDbl(part1)
                                SurveyCalculator.SideShotLabelDx(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                RoundingModule.TieSetupCount = CInt(line)
                ' Tie setups follow the same layout as side shots. Their markers go into
                ' MarkerNames, MarkerNorth and MarkerEast columns 1 to TieSetupCount, so those
                ' columns share the arrays with the fixed point-table columns 50 to 59 used below.
                If RoundingModule.TieSetupCount > 0 Then
                    DetailMenuItem.Checked = True
                    For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) = CInt(part1)
                        RoundingModule.TieBacksightNames(RoundingModule.SharedLoopJ) = part2
                        RoundingModule.TieBackAzimuths(RoundingModule.SharedLoopJ) = CDbl(part3)
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.TieStationNames(RoundingModule.SharedLoopJ) = part1
                        RoundingModule.TieStationNorth(RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.TieStationEast(RoundingModule.SharedLoopJ) = CDbl(part3)
                        If RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) > 0 Then
                            For i = 1 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ)
                                line = reader.ReadLine
                                SplitTriple(line, part1, part2, part3)
                                RoundingModule.MarkerNames(i - 1, RoundingModule.SharedLoopJ) = part1
                                RoundingModule.TieAngles(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                                RoundingModule.TieDistances(i - 1, RoundingModule.SharedLoopJ) = CDbl(part3)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                RoundingModule.MarkerNorth(i - 1, RoundingModule.SharedLoopJ) = CDbl(part1)
                                RoundingModule.MarkerEast(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.MarkerLabelDy(i - 1, RoundingModule.SharedLoopJ) = CDbl(part1)
                                SurveyCalculator.MarkerLabelDx(i - 1, RoundingModule.SharedLoopJ) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                ' Each point table below uses its own fixed column of the shared marker arrays,
                ' counting down from 59. This table writes column 59.
                SurveyCalculator.PlacedPointCount = CInt(line)
                ' SharedLoopJ is reused here as a fixed column number rather than a loop counter,
                ' so it must be set before the loop bodies index with it.
                RoundingModule.SharedLoopJ = 59
                ' The stored count is one more than the number of rows. A count of N reads N-1
                ' name/N/E lines into rows 1 to N-1, then N-1 label lines. Row 0 is left
                ' untouched. For example, a count of 4 reads 3 + 3 = 6 lines, and a count of 0 or
                ' 1 reads none.
                If SurveyCalculator.PlacedPointCount > 1 Then
                    For i = 1 To SurveyCalculator.PlacedPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.PlacedPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 58 and uses the same count-minus-one row layout as the
                ' table above.
                SurveyCalculator.PerpPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 58
                If SurveyCalculator.PerpPointCount > 1 Then
                    For i = 1 To SurveyCalculator.PerpPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.PerpPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 57 and uses the same count-minus-one row layout.
                SurveyCalculator.AngDistPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 57
                If SurveyCalculator.AngDistPointCount > 1 Then
                    For i = 1 To SurveyCalculator.AngDistPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.AngDistPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 56 and uses the same count-minus-one row layout.
                SurveyCalculator.AzDistPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 56
                If SurveyCalculator.AzDistPointCount > 1 Then
                    For i = 1 To SurveyCalculator.AzDistPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.AzDistPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 55 and uses the same count-minus-one row layout.
                SurveyCalculator.DistDistPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 55
                If SurveyCalculator.DistDistPointCount > 1 Then
                    For i = 1 To SurveyCalculator.DistDistPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.DistDistPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 54 and uses the same count-minus-one row layout.
                SurveyCalculator.SplitOnePointCount = CInt(line)
                RoundingModule.SharedLoopJ = 54
                If SurveyCalculator.SplitOnePointCount > 1 Then
                    For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 53 and uses the same count-minus-one row layout.
                SurveyCalculator.SplitTwoPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 53
                If SurveyCalculator.SplitTwoPointCount > 1 Then
                    For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 52 and uses the same layout. A count above 1 also
                ' checks table52Check.
                SurveyCalculator.IntervalPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 52
                If SurveyCalculator.IntervalPointCount > 1 Then
                    table52Check.Checked = True
                    For i = 1 To SurveyCalculator.IntervalPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.IntervalPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' This table writes column 51 and uses the same layout. A count above 1 also
                ' checks the walk-form item.
                SurveyCalculator.WalkPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 51
                If SurveyCalculator.WalkPointCount > 1 Then
                    WalkFormMenuItem.Checked = True
                    For i = 1 To SurveyCalculator.WalkPointCount - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.WalkPointCount - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' Unlike the tables above, known points use the count directly. A count of N reads
                ' N lines into rows 1 to N, and then N label lines. Any count above 0 checks the
                ' known-coordinates item.
                SurveyCalculator.KnownPointCount = CInt(line)
                RoundingModule.SharedLoopJ = 50
                If SurveyCalculator.KnownPointCount > 0 Then
                    KnownCoordinatesMenuItem.Checked = True
                    For i = 1 To SurveyCalculator.KnownPointCount
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.MarkerNames(i, RoundingModule.SharedLoopJ) = part1
                        RoundingModule.MarkerNorth(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                        RoundingModule.MarkerEast(i, RoundingModule.SharedLoopJ) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.KnownPointCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.MarkerLabelDy(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                        SurveyCalculator.MarkerLabelDx(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                ' The parcel groups (total, separate, remain) are gated on a count above 1. Once
                ' past that gate, they read parcels 1 to count, so a count of 3 reads three
                ' parcels, while a count of 1 reads nothing.
                SurveyCalculator.TotalParcelCount = CInt(line)
                If SurveyCalculator.TotalParcelCount > 1 Then
                    menuTotal.Checked = True
                    For i = 1 To SurveyCalculator.TotalParcelCount
                        line = reader.ReadLine
                        ' Each parcel starts with its vertex count. Vertices 1 to count follow,
                        ' one N/E pair per line, and again only when the count is above 1. A
                        ' parcel with a vertex count of 1 therefore contributes just this single
                        ' line.
                        SurveyCalculator.TotalVertexCount(i) = CInt(line)
                        If SurveyCalculator.TotalVertexCount(i) > 1 Then
                            For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.TotalVertexCount(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.TotalVertexN(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                                SurveyCalculator.TotalVertexE(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                ' The separate parcels are stored the same way as the total parcels, in their own
                ' Separate arrays.
                SurveyCalculator.SeparateParcelCount = CInt(line)
                If SurveyCalculator.SeparateParcelCount > 1 Then
                    mnBuatPlangSeparate.Checked = True
                    For i = 1 To SurveyCalculator.SeparateParcelCount
                        line = reader.ReadLine
                        SurveyCalculator.SeparateVertexCount(i) = CInt(line)
                        If SurveyCalculator.SeparateVertexCount(i) > 1 Then
                            For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.SeparateVertexCount(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.SeparateVertexN(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                                SurveyCalculator.SeparateVertexE(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                ' The remaining parcels are stored the same way again, in their own Remain arrays.
                SurveyCalculator.RemainParcelCount = CInt(line)
                If SurveyCalculator.RemainParcelCount > 1 Then
                    mnBuatPlangRamim.Checked = True
                    For i = 1 To SurveyCalculator.RemainParcelCount
                        line = reader.ReadLine
                        SurveyCalculator.RemainVertexCount(i) = CInt(line)
                        If SurveyCalculator.RemainVertexCount(i) > 1 Then
                            For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.RemainVertexCount(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.RemainVertexN(i, RoundingModule.SharedLoopJ) = CDbl(part1)
                                SurveyCalculator.RemainVertexE(i, RoundingModule.SharedLoopJ) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                ' The per-parcel extras come after all three vertex groups, one attribute at a
                ' time for all three groups in turn. Each block is read only when its group's
                ' count passed the same above-1 test, so skipping a group here keeps the line
                ' positions in step with the writer.
                If SurveyCalculator.TotalParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.TotalParcelCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.TotalLabelN(i) = CDbl(part1)
                        SurveyCalculator.TotalLabelE(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.SeparateParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.SeparateParcelCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.SeparateLabelN(i) = CDbl(part1)
                        SurveyCalculator.SeparateLabelE(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.RemainParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.RemainParcelCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.RemainLabelN(i) = CDbl(part1)
                        SurveyCalculator.RemainLabelE(i) = CDbl(part2)
                    Next
                End If

                ' Total parcels store only an area, one number per line.
                If SurveyCalculator.TotalParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.TotalParcelCount
                        line = reader.ReadLine
                        SurveyCalculator.TotalArea(i) = CDbl(line)
                    Next
                End If

                ' For each separate parcel the line holds a land number and a survey page, both
                ' read as Long, plus an area as Double.
                If SurveyCalculator.SeparateParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.SeparateParcelCount
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.SeparateLandNo(i) = CLng(part1)
                        SurveyCalculator.SeparateSurveyPage(i) = CLng(part2)
                        SurveyCalculator.SeparateArea(i) = CDbl(part3)
                    Next
                End If

                If SurveyCalculator.RemainParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.RemainParcelCount
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.RemainLandNo(i) = CLng(part1)
                        SurveyCalculator.RemainSurveyPage(i) = CLng(part2)
                        SurveyCalculator.RemainArea(i) = CDbl(part3)
                    Next
                End If

                ' The last blocks are integer flags. Separate parcels also carry a number before
                ' their flag, so their lines hold two fields while the total and remain lines hold
                ' one.
                If SurveyCalculator.TotalParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.TotalParcelCount
                        line = reader.ReadLine
                        SurveyCalculator.TotalActive(i) = CInt(line)
                    Next
                End If

                If SurveyCalculator.SeparateParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.SeparateParcelCount
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.SeparateNumber(i) = CInt(part1)
                        SurveyCalculator.SeparateActive(i) = CInt(part2)
                    Next
                End If

                If SurveyCalculator.RemainParcelCount > 1 Then
                    For i = 1 To SurveyCalculator.RemainParcelCount
                        line = reader.ReadLine
                        SurveyCalculator.RemainActive(i) = CInt(line)
                    Next
                End If
                Catch ex As Exception
                    ' A parse failure anywhere shows the same message as the header check and
                    ' returns before the file name is recorded. Fields that were already assigned
                    ' keep their new values.
                    MessageBox.Show("กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Return
                Finally
                    ' Finally runs on success, on the Catch's Return and on the header Return, so
                    ' the file handle is released on every path through the Try.
                    reader.Close()
                End Try

                ' The file name is stored only after a complete read, because both failure paths
                ' return before reaching this point.
                SurveyCalculator.placename = openDialog.FileName
                ' KeepView is set before Refresh, so the repaint that Refresh triggers already
                ' sees it.
                SurveyCalculator.KeepView = 1
                Me.Refresh()

                ' The work panel is enabled and the status labels are updated only after a load
                ' that finished without an error.
                workPanel.Enabled = True
                label1.Text = "เปิดไฟล์  "
                label2.Text = SurveyCalculator.placename

            Case DialogResult.Cancel
                MessageBox.Show("มันไม่ได้เป็นไฟล์ VPS เวอร์ชันปัจจุบัน", "VPS: รุ่นเก่า", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Select
        ' The dialog is disposed once the Select ends, both after a successful load and after
        ' Cancel.
        openDialog.Dispose()

    End Sub
End Class
