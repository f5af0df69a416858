Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the whole drawing to the text file named by SurveyCalculator.placename as
    ''' comma-separated lines in one fixed order. Most sections are a count line followed by rows
    ''' whose number that count decides, and nothing marks where a section ends, so a reader must
    ''' repeat the same counts and conditions in the same order. All values come from shared fields
    ''' in RoundingModule and SurveyCalculator; the lines here only read them.
    ''' </summary>
    Public Sub WriteSurveyFile()
        Me.LoadProgressBar.Visible = True 'Show Progress Bar
        Dim i As Integer, j As Integer
        Dim writer As System.IO.StreamWriter 'save variable

        LoadProgressBar.Value = 0
        ' The path constructor creates the file or overwrites an existing one; the writer stays
        ' open until Close at the very end of the method.
        writer = New System.IO.StreamWriter(SurveyCalculator.placename) 'sets filename to save as

        ' An empty first line comes before any data, so the view span and zoom sit on the second
        ' line of the file.
        writer.WriteLine("")
        ' View block: span and zoom, then the left/bottom corner and the right/top corner, each
        ' pair on its own line in east,north order.
        writer.WriteLine(SurveyCalculator.ViewSpan & "," & SurveyCalculator.ZoomFactor)
        writer.WriteLine(SurveyCalculator.ViewLeftE & "," & SurveyCalculator.ViewBottomN)
        writer.WriteLine(SurveyCalculator.ViewRightE & "," & SurveyCalculator.ViewTopN)
        ' Neither call can reach this writer, which is local to this method, so nothing they do
        ' lands in this file between the view block and the scale line.
        SaveLevelOrder()
        SaveAdministratorOnly()
        ' The scale line's shape depends on UnitMode: non-empty gives a single field, the combined
        ' scale factor; empty gives three fields (K factor text, mean height text, combined
        ' factor) and also calls SaveKAndHText.
        If SurveyCalculator.UnitMode <> "" Then
            writer.WriteLine(RoundingModule.CombinedScaleFactor)
        Else
            writer.WriteLine(RoundingModule.KFactorText & "," & RoundingModule.MeanHeightText & "," & RoundingModule.CombinedScaleFactor)
            SaveKAndHText()
        End If
        ' Traverse header: kind, side-shot flag and coords-only flag. Kind 1 adds two lines
        ' (backsight name with start azimuth, then start north/east), kind 2 adds five lines
        ' describing both ends, and any other kind adds none.
        writer.WriteLine(RoundingModule.TraverseKind & "," & RoundingModule.SideShotFlag & "," & SurveyCalculator.TraverseCoordsOnly)

        If RoundingModule.TraverseKind = 1 Then
            writer.WriteLine(RoundingModule.ClosedBacksightName & "," & RoundingModule.ClosedStartAzimuth)
            writer.WriteLine(RoundingModule.ClosedStartN & "," & RoundingModule.ClosedStartE)
        ElseIf RoundingModule.TraverseKind = 2 Then
            writer.WriteLine(RoundingModule.OpenBacksightName & "," & RoundingModule.OpenStartName)
            writer.WriteLine(RoundingModule.OpenEndName & "," & RoundingModule.OpenForesightName)
            writer.WriteLine(RoundingModule.OpenStartAzimuth & "," & RoundingModule.OpenEndAzimuth)
            writer.WriteLine(RoundingModule.OpenStartN & "," & RoundingModule.OpenStartE)
            writer.WriteLine(RoundingModule.OpenEndN & "," & RoundingModule.OpenEndE)
        End If

        ' The count is always written, but rows follow only when it is above 1, so a count of 1
        ' writes nothing more. The traverse arrays are zero-based, hence i - 1. With coords-only 0
        ' there are three blocks (name/angle/distance, north/east/azimuth, label offsets);
        ' otherwise two (name/north/east, label offsets). A count of 3 therefore gives 9 rows or 6
        ' rows.
        writer.WriteLine(RoundingModule.TraverseCount)
        If RoundingModule.TraverseCount > 1 Then
            If SurveyCalculator.TraverseCoordsOnly = 0 Then
                For i = 1 To RoundingModule.TraverseCount
                    writer.WriteLine(RoundingModule.TraverseNames(i - 1) & "," & RoundingModule.TraverseAngles(i - 1) & "," & RoundingModule.TraverseDistances(i - 1))
                Next i
            End If
            For i = 1 To RoundingModule.TraverseCount
                If SurveyCalculator.TraverseCoordsOnly = 0 Then
                    writer.WriteLine(RoundingModule.TraverseNorth(i - 1) & "," & RoundingModule.TraverseEast(i - 1) & "," & RoundingModule.TraverseAzimuths(i - 1))
                Else
                    writer.WriteLine(RoundingModule.TraverseNames(i - 1) & "," & RoundingModule.TraverseNorth(i - 1) & "," & RoundingModule.TraverseEast(i - 1))
                End If
            Next i
            For i = 1 To RoundingModule.TraverseCount
                writer.WriteLine(SurveyCalculator.TraverseLabelDy(i - 1) & "," & SurveyCalculator.TraverseLabelDx(i - 1))
            Next i
        End If

        ' Side shots: station arrays use the 1-based index j, shot arrays use row i - 1 in column
        ' j. Each station writes two header lines and then three lines per shot, so a station with
        ' 2 shots takes 2 + 6 = 8 lines and a station with 0 shots takes only its 2 header lines.
        writer.WriteLine(RoundingModule.SideShotStationCount)
        If RoundingModule.SideShotStationCount > 0 Then
            For j = 1 To RoundingModule.SideShotStationCount
                writer.WriteLine(RoundingModule.ShotsPerStation(j) & "," & RoundingModule.SideShotBacksightNames(j) & "," & RoundingModule.SideShotBackAzimuths(j))
                writer.WriteLine(RoundingModule.SideShotStationNames(j) & "," & RoundingModule.SideShotStationNorth(j) & "," & RoundingModule.SideShotStationEast(j))
                If RoundingModule.ShotsPerStation(j) > 0 Then
                    For i = 1 To RoundingModule.ShotsPerStation(j)
                        writer.WriteLine(RoundingModule.SideShotNames(i - 1, j) & "," & RoundingModule.SideShotAngles(i - 1, j) & "," & RoundingModule.SideShotDistances(i - 1, j))
                        writer.WriteLine(RoundingModule.SideShotNorth(i - 1, j) & "," & RoundingModule.SideShotEast(i - 1, j))
                        writer.WriteLine(SurveyCalculator.SideShotLabelDy(i - 1, j) & "," & SurveyCalculator.SideShotLabelDx(i - 1, j))
                    Next i
                End If
            Next j
        End If

        ' Tie setups follow the side-shot layout but keep their points in MarkerNames, MarkerNorth
        ' and MarkerEast, the same tables whose columns 50 to 59 hold the point groups written
        ' below.
        writer.WriteLine(RoundingModule.TieSetupCount)
        If RoundingModule.TieSetupCount > 0 Then
            For j = 1 To RoundingModule.TieSetupCount
                writer.WriteLine(RoundingModule.TiesPerSetup(j) & "," & RoundingModule.TieBacksightNames(j) & "," & RoundingModule.TieBackAzimuths(j))
                writer.WriteLine(RoundingModule.TieStationNames(j) & "," & RoundingModule.TieStationNorth(j) & "," & RoundingModule.TieStationEast(j))
                If RoundingModule.TiesPerSetup(j) > 0 Then
                    For i = 1 To RoundingModule.TiesPerSetup(j) 'iterates each point to write
                        writer.WriteLine(RoundingModule.MarkerNames(i - 1, j) & "," & RoundingModule.TieAngles(i - 1, j) & "," & RoundingModule.TieDistances(i - 1, j))
                        writer.WriteLine(RoundingModule.MarkerNorth(i - 1, j) & "," & RoundingModule.MarkerEast(i - 1, j))
                        writer.WriteLine(SurveyCalculator.MarkerLabelDy(i - 1, j) & "," & SurveyCalculator.MarkerLabelDx(i - 1, j))
                    Next i
                End If
            Next j
        End If

        LoadProgressBar.Value = 50
        ' Each point group from here down is a count, then rows 1 to count - 1 of one fixed marker
        ' column, first as name,north,east lines and then as label-offset lines. For
        ' PlacedPointCount = 4 that is rows 1 to 3 of column 59: three point lines, then three
        ' label lines; a count of 0 or 1 writes only the count. Row PlacedPointCount itself is
        ' left out, and btnfindstation_Click stores a newly computed station in exactly that row.
        writer.WriteLine(SurveyCalculator.PlacedPointCount)
        j = 59
        If SurveyCalculator.PlacedPointCount > 1 Then
            For i = 1 To SurveyCalculator.PlacedPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.PlacedPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        ' The following groups repeat this layout, each in its own column, stepping down from 58
        ' here to 51; j is reassigned before each group so none reads an earlier group's column.
        writer.WriteLine(SurveyCalculator.PerpPointCount)
        j = 58
        If SurveyCalculator.PerpPointCount > 1 Then
            For i = 1 To SurveyCalculator.PerpPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.PerpPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.AngDistPointCount)
        j = 57
        If SurveyCalculator.AngDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AngDistPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.AngDistPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.AzDistPointCount)
        j = 56
        If SurveyCalculator.AzDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AzDistPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.AzDistPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.DistDistPointCount)
        j = 55
        If SurveyCalculator.DistDistPointCount > 1 Then
            j = 55
            For i = 1 To SurveyCalculator.DistDistPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.DistDistPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.SplitOnePointCount)
        j = 54
        If SurveyCalculator.SplitOnePointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.SplitTwoPointCount)
        j = 53
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.IntervalPointCount)
        j = 52
        If SurveyCalculator.IntervalPointCount > 1 Then
            For i = 1 To SurveyCalculator.IntervalPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.IntervalPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.WalkPointCount)
        j = 51
        If SurveyCalculator.WalkPointCount > 1 Then
            For i = 1 To SurveyCalculator.WalkPointCount - 1
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.WalkPointCount - 1
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        ' Known points break the pattern: rows 1 through the count inclusive are written whenever
        ' the count is above 0, so a count of 2 writes rows 1 and 2 of column 50.
        writer.WriteLine(SurveyCalculator.KnownPointCount)
        j = 50
        If SurveyCalculator.KnownPointCount > 0 Then
            For i = 1 To SurveyCalculator.KnownPointCount
                writer.WriteLine(RoundingModule.MarkerNames(i, j) & "," & RoundingModule.MarkerNorth(i, j) & "," & RoundingModule.MarkerEast(i, j))
            Next i
            For i = 1 To SurveyCalculator.KnownPointCount
                writer.WriteLine(SurveyCalculator.MarkerLabelDy(i, j) & "," & SurveyCalculator.MarkerLabelDx(i, j))
            Next i
        End If

        LoadProgressBar.Value = 75
        ' Parcel geometry for the total, separate and remain groups: each group writes its parcel
        ' count, and only when that is above 1 a vertex-count line per parcel, followed, when that
        ' vertex count is above 1, by its north,east vertices. Two total parcels with 4 and 3
        ' vertices take 1 + (1 + 4) + (1 + 3) = 10 lines.
        writer.WriteLine(SurveyCalculator.TotalParcelCount)
        If SurveyCalculator.TotalParcelCount > 1 Then
            For i = 1 To SurveyCalculator.TotalParcelCount
                writer.WriteLine(SurveyCalculator.TotalVertexCount(i))
                If SurveyCalculator.TotalVertexCount(i) > 1 Then
                    For j = 1 To SurveyCalculator.TotalVertexCount(i)
                        writer.WriteLine(SurveyCalculator.TotalVertexN(i, j) & "," & SurveyCalculator.TotalVertexE(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.SeparateParcelCount)
        If SurveyCalculator.SeparateParcelCount > 1 Then
            For i = 1 To SurveyCalculator.SeparateParcelCount
                writer.WriteLine(SurveyCalculator.SeparateVertexCount(i))
                If SurveyCalculator.SeparateVertexCount(i) > 1 Then
                    For j = 1 To SurveyCalculator.SeparateVertexCount(i)
                        writer.WriteLine(SurveyCalculator.SeparateVertexN(i, j) & "," & SurveyCalculator.SeparateVertexE(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.RemainParcelCount)
        If SurveyCalculator.RemainParcelCount > 1 Then
            For i = 1 To SurveyCalculator.RemainParcelCount
                writer.WriteLine(SurveyCalculator.RemainVertexCount(i))
                If SurveyCalculator.RemainVertexCount(i) > 1 Then
                    For j = 1 To SurveyCalculator.RemainVertexCount(i)
                        writer.WriteLine(SurveyCalculator.RemainVertexN(i, j) & "," & SurveyCalculator.RemainVertexE(i, j))
                    Next j
                End If
            Next i
        End If

        ' Per-parcel attributes are written by attribute rather than by parcel: label positions
        ' for all three groups, then areas, then active flags, each block present only when its
        ' group count is above 1. These blocks carry no counts of their own, so a reader has to
        ' reuse the counts read in the geometry section.
        If SurveyCalculator.TotalParcelCount > 1 Then
            For i = 1 To SurveyCalculator.TotalParcelCount
                writer.WriteLine(SurveyCalculator.TotalLabelN(i) & "," & SurveyCalculator.TotalLabelE(i))
            Next i
        End If
        If SurveyCalculator.SeparateParcelCount > 1 Then
            For i = 1 To SurveyCalculator.SeparateParcelCount
                writer.WriteLine(SurveyCalculator.SeparateLabelN(i) & "," & SurveyCalculator.SeparateLabelE(i))
            Next i
        End If
        If SurveyCalculator.RemainParcelCount > 1 Then
            For i = 1 To SurveyCalculator.RemainParcelCount
                writer.WriteLine(SurveyCalculator.RemainLabelN(i) & "," & SurveyCalculator.RemainLabelE(i))
            Next i
        End If
        If SurveyCalculator.TotalParcelCount > 1 Then
            For i = 1 To SurveyCalculator.TotalParcelCount
                writer.WriteLine(SurveyCalculator.TotalArea(i))
            Next i
        End If
        If SurveyCalculator.SeparateParcelCount > 1 Then
            For i = 1 To SurveyCalculator.SeparateParcelCount
                ' Separate and remain parcels carry land number and survey page alongside the
                ' area; total parcels carry the area alone.
                writer.WriteLine(SurveyCalculator.SeparateLandNo(i) & "," & SurveyCalculator.SeparateSurveyPage(i) & "," & SurveyCalculator.SeparateArea(i))
            Next i
        End If
        If SurveyCalculator.RemainParcelCount > 1 Then
            For i = 1 To SurveyCalculator.RemainParcelCount
                writer.WriteLine(SurveyCalculator.RemainLandNo(i) & "," & SurveyCalculator.RemainSurveyPage(i) & "," & SurveyCalculator.RemainArea(i))
            Next i
        End If
        If SurveyCalculator.TotalParcelCount > 1 Then
            For i = 1 To SurveyCalculator.TotalParcelCount
                writer.WriteLine(SurveyCalculator.TotalActive(i))
            Next i
        End If
        If SurveyCalculator.SeparateParcelCount > 1 Then
            For i = 1 To SurveyCalculator.SeparateParcelCount
                ' The separate group's flag line also carries SeparateNumber; the other two groups
                ' write the flag alone.
                writer.WriteLine(SurveyCalculator.SeparateNumber(i) & "," & SurveyCalculator.SeparateActive(i))
            Next i
        End If
        If SurveyCalculator.RemainParcelCount > 1 Then
            For i = 1 To SurveyCalculator.RemainParcelCount
                writer.WriteLine(SurveyCalculator.RemainActive(i))
            Next i
        End If

        ' The status labels show the saved path before the writer is closed.
        LoadProgressBar.Value = 100
        LoadProgressBar.Visible = False
        label1.Text = "บันทึกไฟล์ "
        label2.Text = SurveyCalculator.placename
        writer.Close()

    End Sub
End Class
