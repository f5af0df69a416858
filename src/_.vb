Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub WriteSurveyFile()
        Me.LoadProgressBar.Visible = True 'Show Progress Bar
        Dim i As Integer, j As Integer
        Dim writer As System.IO.StreamWriter 'save variable

        LoadProgressBar.Value = 0
        writer = New System.IO.StreamWriter(SurveyCalculator.placename) 'sets filename to save as

        writer.WriteLine("")
        writer.WriteLine(SurveyCalculator.ࡉ & "," & SurveyCalculator.ދ)
        writer.WriteLine(SurveyCalculator.ޏ & "," & SurveyCalculator.ސ)
        writer.WriteLine(SurveyCalculator.ࡃ & "," & SurveyCalculator.ࡄ)
        SaveLevelOrder()
        SaveAdministratorOnly()
        If SurveyCalculator.mr <> "" Then
            writer.WriteLine(RoundingModule.CombinedScaleFactor)
        Else
            writer.WriteLine(RoundingModule.KFactorText & "," & RoundingModule.MeanHeightText & "," & RoundingModule.CombinedScaleFactor)
            SaveKAndHText()
        End If
        writer.WriteLine(RoundingModule.TraverseKind & "," & RoundingModule.SideShotFlag & "," & SurveyCalculator.क़)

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

        writer.WriteLine(RoundingModule.TraverseCount)
        If RoundingModule.TraverseCount > 1 Then
            If SurveyCalculator.क़ = 0 Then
                For i = 1 To RoundingModule.TraverseCount
                    writer.WriteLine(RoundingModule.TraverseNames(i - 1) & "," & RoundingModule.TraverseAngles(i - 1) & "," & RoundingModule.TraverseDistances(i - 1))
                Next i
            End If
            For i = 1 To RoundingModule.TraverseCount
                If SurveyCalculator.क़ = 0 Then
                    writer.WriteLine(RoundingModule.TraverseNorth(i - 1) & "," & RoundingModule.TraverseEast(i - 1) & "," & RoundingModule.TraverseAzimuths(i - 1))
                Else
                    writer.WriteLine(RoundingModule.TraverseNames(i - 1) & "," & RoundingModule.TraverseNorth(i - 1) & "," & RoundingModule.TraverseEast(i - 1))
                End If
            Next i
            For i = 1 To RoundingModule.TraverseCount
                writer.WriteLine(SurveyCalculator.TraverseLabelDy(i - 1) & "," & SurveyCalculator.TraverseLabelDx(i - 1))
            Next i
        End If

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
        writer.WriteLine(SurveyCalculator.ࡰ)
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡱ(i))
                If SurveyCalculator.ࡱ(i) > 1 Then
                    For j = 1 To SurveyCalculator.ࡱ(i)
                        writer.WriteLine(SurveyCalculator.ࡳ(i, j) & "," & SurveyCalculator.ࡴ(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.ࡿ)
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢀ(i))
                If SurveyCalculator.ࢀ(i) > 1 Then
                    For j = 1 To SurveyCalculator.ࢀ(i)
                        writer.WriteLine(SurveyCalculator.ࢁ(i, j) & "," & SurveyCalculator.ࢂ(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.ib)
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ic(i))
                If SurveyCalculator.ic(i) > 1 Then
                    For j = 1 To SurveyCalculator.ic(i)
                        writer.WriteLine(SurveyCalculator.id(i, j) & "," & SurveyCalculator.ie(i, j))
                    Next j
                End If
            Next i
        End If

        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡺ(i) & "," & SurveyCalculator.ࡻ(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ia(i) & "," & SurveyCalculator.ࢉ(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ij(i) & "," & SurveyCalculator.ik(i))
            Next i
        End If
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡾ(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢍ(i) & "," & SurveyCalculator.ࢎ(i) & "," & SurveyCalculator.ࢋ(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.io(i) & "," & SurveyCalculator.ip(i) & "," & SurveyCalculator.im(i))
            Next i
        End If
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.iu(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢄ(i) & "," & SurveyCalculator.it(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ࢠ(i))
            Next i
        End If

        LoadProgressBar.Value = 100
        LoadProgressBar.Visible = False
        label1.Text = "บันทึกไฟล์ "
        label2.Text = SurveyCalculator.placename
        writer.Close()

    End Sub
End Class
