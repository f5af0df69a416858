' Resets the in-memory survey job held by the form and by SurveyCalculator, and maps an angle in
' radians to a pair of sign values of 2, -2 or 0. ClearJobData works through each kind of data in
' turn: traverse, side shots, ties, the point lists kept in the high columns of the marker grid,
' and the three parcel sets. For each, it blanks only the entries that the current count marks as
' in use, then sets that count to its empty value. Every loop shares SharedLoopI and SharedLoopJ,
' so no step can rely on those variables keeping a value from an earlier loop. GetQuadrantSigns
' and GetQuadrantSignsAlt split the circle at the same boundaries and return exact negatives of
' each other for every angle they handle.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each clearing loop is bounded by a stored count, so the counts must still describe their
    ''' arrays when this runs. Entries past a count are left unchanged, and the label offset arrays
    ''' are the only ones reset over a fixed range.
    ''' </summary>
    Public Sub ClearJobData()
        ' The view returns to no pending pan, no zoom, zoom and combined scale factors of 1, and
        ' pan start and end points both at the origin.
        SurveyCalculator.KeepView = 0
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
        pinList.Visible = False
        pinList.Items.Clear()
        allPinsList.Items.Clear()
        pinSearchTextBox.Focus()
        SurveyCalculator.ZoomFactor = 1
        CombinedScaleFactor = 1
        SurveyCalculator.PanStartX = 0
        SurveyCalculator.PanStartY = 0
        SurveyCalculator.PanEndX = 0
        SurveyCalculator.PanEndY = 0
        ' Closed and open traverse settings go back to zero angles and coordinates and empty
        ' station names.
        TraverseKind = 0
        SideShotFlag = 0
        ClosedStartN = 0
        ClosedStartE = 0
        ClosedStartAzimuth = 0
        ClosedBacksightName = ""
        ' These two are set to 1 rather than 0, which matches the one-based station and setup rows
        ' cleared below.
        RoundingModule.SideShotLastStation = 1
        RoundingModule.TieLastSetup = 1
        OpenBacksightName = "" : OpenStartName = ""
        OpenEndName = "" : OpenForesightName = ""
        OpenStartAzimuth = 0
        OpenEndAzimuth = 0 : OpenStartN = 0 : OpenStartE = 0
        OpenEndN = 0 : OpenEndE = 0
        ' SharedLoopI and SharedLoopJ are not declared here, so these loops overwrite whatever
        ' values they held.
        For SharedLoopI = 0 To 59
            ' Indexes 0 to 59 are written whatever the counts are, so these arrays must hold at
            ' least 60 entries in each dimension.
            SurveyCalculator.TraverseLabelDx(SharedLoopI) = 10
            SurveyCalculator.TraverseLabelDy(SharedLoopI) = 10
        Next
        For SharedLoopI = 0 To 59
            For SharedLoopJ = 0 To 59
                SurveyCalculator.MarkerLabelDx(SharedLoopI, SharedLoopJ) = 11
                SurveyCalculator.MarkerLabelDy(SharedLoopI, SharedLoopJ) = 9
                SurveyCalculator.SideShotLabelDx(SharedLoopI, SharedLoopJ) = 10
                SurveyCalculator.SideShotLabelDy(SharedLoopI, SharedLoopJ) = 10
            Next
        Next
        ' Entries 1..TraverseCount map to zero-based indexes 0..TraverseCount-1.
        If (TraverseCount > 0) Then
            For SharedLoopI = 1 To TraverseCount
                TraverseNames(SharedLoopI - 1) = ""
                TraverseAngles(SharedLoopI - 1) = 0
                TraverseDistances(SharedLoopI - 1) = 0
            Next
            For SharedLoopI = 1 To TraverseCount
                TraverseNorth(SharedLoopI - 1) = 0
                TraverseEast(SharedLoopI - 1) = 0
                TraverseAzimuths(SharedLoopI - 1) = 0
            Next
        End If
        ' TraverseCount is zeroed only after both loops, because each loop uses it as its upper
        ' bound.
        TraverseCount = 0
        ' Here the row index runs from 1 to SideShotStationCount directly, so row 0 is not touched. The
        ' first grid index is zero-based.
        If (SideShotStationCount > 0) Then
            ' Station rows are one-based, while the shots within a row are zero-based. For
            ' example, SideShotStationCount = 2 with ShotsPerStation(1) = 3 clears
            ' SideShotNames(0..2, 1), then clears row 2 up to its own count.
            For SharedLoopJ = 1 To SideShotStationCount
                SideShotBacksightNames(SharedLoopJ) = ""
                SideShotBackAzimuths(SharedLoopJ) = 0
                SideShotStationNames(SharedLoopJ) = ""
                SideShotStationNorth(SharedLoopJ) = 0
                SideShotStationEast(SharedLoopJ) = 0
                If (ShotsPerStation(SharedLoopJ) > 0) Then
                    For SharedLoopI = 1 To ShotsPerStation(SharedLoopJ)
                        SideShotNames(SharedLoopI - 1, SharedLoopJ) = ""
                        SideShotAngles(SharedLoopI - 1, SharedLoopJ) = 0
                        SideShotDistances(SharedLoopI - 1, SharedLoopJ) = 0
                        SideShotNorth(SharedLoopI - 1, SharedLoopJ) = 0
                        SideShotEast(SharedLoopI - 1, SharedLoopJ) = 0
                    Next
                End If
                ' ShotsPerStation(SharedLoopJ) is the bound of the inner loop above, so it is zeroed
                ' only after that loop has run.
                ShotsPerStation(SharedLoopJ) = 0
            Next
        End If
        SideShotStationCount = 0
        If (TieSetupCount > 0) Then
            ' Ties use the same layout as side shots: setups are one-based rows and the ties in
            ' each are zero-based. They are written into MarkerNames, MarkerNorth and MarkerEast,
            ' the same grids that the point lists below use in columns 50 to 59.
            For SharedLoopJ = 1 To TieSetupCount
                TieBacksightNames(SharedLoopJ) = ""
                TieBackAzimuths(SharedLoopJ) = 0
                TieStationNames(SharedLoopJ) = ""
                TieStationNorth(SharedLoopJ) = 0
                TieStationEast(SharedLoopJ) = 0
                If (TiesPerSetup(SharedLoopJ) > 0) Then
                    For SharedLoopI = 1 To TiesPerSetup(SharedLoopJ)
                        MarkerNames(SharedLoopI - 1, SharedLoopJ) = ""
                        TieAngles(SharedLoopI - 1, SharedLoopJ) = 0
                        TieDistances(SharedLoopI - 1, SharedLoopJ) = 0
                        MarkerNorth(SharedLoopI - 1, SharedLoopJ) = 0
                        MarkerEast(SharedLoopI - 1, SharedLoopJ) = 0
                    Next
                End If
                ' Zeroed after the inner loop for the same reason as ShotsPerStation.
                TiesPerSetup(SharedLoopJ) = 0
            Next
        End If
        TieSetupCount = 0
        ' Rows 59 down to 51 keep a count of 1 after reset. Only indexes 1..count-1 are
        ' cleared, so index 0 of each row stays. For example, PlacedPointCount = 4 clears indexes 1,
        ' 2 and 3.
        SharedLoopJ = 59
        ' Each of the point kinds in columns 59 down to 51 repeats this pattern with its own
        ' column and count. Only the column number and the SurveyCalculator count change, and a
        ' count of 1 skips its loop entirely.
        If (SurveyCalculator.PlacedPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.PlacedPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.PlacedPointCount = 1
        SharedLoopJ = 58
        If (SurveyCalculator.PerpPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.PerpPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.PerpPointCount = 1
        SharedLoopJ = 57
        If (SurveyCalculator.AngDistPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.AngDistPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.AngDistPointCount = 1
        SharedLoopJ = 56
        If (SurveyCalculator.AzDistPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.AzDistPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.AzDistPointCount = 1
        SharedLoopJ = 55
        If (SurveyCalculator.DistDistPointCount > 1) Then
            SharedLoopJ = 55
            For SharedLoopI = 1 To SurveyCalculator.DistDistPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.DistDistPointCount = 1
        SharedLoopJ = 54
        If (SurveyCalculator.SplitOnePointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.SplitOnePointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.SplitOnePointCount = 1
        SharedLoopJ = 53
        If (SurveyCalculator.SplitTwoPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.SplitTwoPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.SplitTwoPointCount = 1
        SharedLoopJ = 52
        If (SurveyCalculator.IntervalPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.IntervalPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.IntervalPointCount = 1
        SharedLoopJ = 51
        If (SurveyCalculator.WalkPointCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.WalkPointCount - 1
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.WalkPointCount = 1
        SharedLoopJ = 50
        ' Row 50 differs from rows 51 to 59. It clears indexes 1..KnownPointCount and resets its
        ' count to 0, not 1.
        If (SurveyCalculator.KnownPointCount > 0) Then
            For SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                MarkerNames(SharedLoopI, SharedLoopJ) = ""
                MarkerNorth(SharedLoopI, SharedLoopJ) = 0
                MarkerEast(SharedLoopI, SharedLoopJ) = 0
            Next
        End If
        SurveyCalculator.KnownPointCount = 0
        ' Total, separate and remaining parcels are one-based and reset to a count of 1. Each entry's flag
        ' becomes 1, and its point grid is cleared up to its own point count.
        If (SurveyCalculator.TotalParcelCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.TotalParcelCount
                SurveyCalculator.TotalLabelN(SharedLoopI) = 0
                SurveyCalculator.TotalLabelE(SharedLoopI) = 0
                SurveyCalculator.TotalArea(SharedLoopI) = 0
                SurveyCalculator.TotalActive(SharedLoopI) = 1
                ' TotalVertexCount (vertex count) is not reset here, so the old point counts remain.
                For SharedLoopJ = 1 To SurveyCalculator.TotalVertexCount(SharedLoopI)
                    SurveyCalculator.TotalVertexN(SharedLoopI, SharedLoopJ) = 0
                    SurveyCalculator.TotalVertexE(SharedLoopI, SharedLoopJ) = 0
                Next
            Next
        End If
        SurveyCalculator.TotalParcelCount = 1
        ' Separate parcels also clear their land number and survey page fields, and the same rule
        ' applies: nothing is cleared when the count is 1.
        If (SurveyCalculator.SeparateParcelCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.SeparateParcelCount
                SurveyCalculator.SeparateLabelN(SharedLoopI) = 0
                SurveyCalculator.SeparateLabelE(SharedLoopI) = 0
                SurveyCalculator.SeparateLandNo(SharedLoopI) = 0
                SurveyCalculator.SeparateSurveyPage(SharedLoopI) = 0
                SurveyCalculator.SeparateArea(SharedLoopI) = 0
                SurveyCalculator.SeparateActive(SharedLoopI) = 1
                ' SeparateVertexCount is not reset, matching the total parcels.
                For SharedLoopJ = 1 To SurveyCalculator.SeparateVertexCount(SharedLoopI)
                    SurveyCalculator.SeparateVertexN(SharedLoopI, SharedLoopJ) = 0
                    SurveyCalculator.SeparateVertexE(SharedLoopI, SharedLoopJ) = 0
                Next
            Next
        End If
        SurveyCalculator.SeparateParcelCount = 1
        ' Remaining parcels follow the separate parcel pattern field for field, including the
        ' count-of-1 case.
        If (SurveyCalculator.RemainParcelCount > 1) Then
            For SharedLoopI = 1 To SurveyCalculator.RemainParcelCount
                SurveyCalculator.RemainLabelN(SharedLoopI) = 0
                SurveyCalculator.RemainLabelE(SharedLoopI) = 0
                SurveyCalculator.RemainLandNo(SharedLoopI) = 0
                SurveyCalculator.RemainSurveyPage(SharedLoopI) = 0
                SurveyCalculator.RemainArea(SharedLoopI) = 0
                SurveyCalculator.RemainActive(SharedLoopI) = 1
                ' RemainVertexCount is not reset, matching the total parcels.
                For SharedLoopJ = 1 To SurveyCalculator.RemainVertexCount(SharedLoopI)
                    SurveyCalculator.RemainVertexN(SharedLoopI, SharedLoopJ) = 0
                    SurveyCalculator.RemainVertexE(SharedLoopI, SharedLoopJ) = 0
                Next
            Next
        End If
        SurveyCalculator.RemainParcelCount = 1
    End Sub

    ''' <summary>
    ''' Picks a sign pair for the quarter of the circle that angle falls in. The boundaries are π/2,
    ''' PiValue and 3π/2, and 2π is excluded. The results are 2 or -2, with signX = 0 only when
    ''' angle exactly equals π/2 or 3π/2. An angle below 0, or at or above 6.28318530717958, matches
    ''' no branch and leaves both ByRef values as the caller passed them.
    ''' </summary>
    Public Sub GetQuadrantSigns(angle As Double, ByRef signX As Double, ByRef signY As Double)
        ' Example: angle = 1.0 lies in this first range and gives signX = -2, signY = -2.
        If ((angle >= 0 And angle < 1.570796326794895)) Then
            signX = -2 : signY = -2
        ElseIf (angle = 1.570796326794895) Then
            signX = 0
            signY = -2
        ElseIf (angle > 1.570796326794895 And angle <= PiValue) Then
            signX = 2
            signY = -2
        ElseIf (angle > PiValue And angle < 4.712388980384685) Then
            signX = 2 : signY = 2
        ElseIf (angle = 4.712388980384685) Then
            signX = 0
            signY = 2
        ElseIf (angle > 4.712388980384685 And angle < 6.28318530717958) Then
            signX = -2
            signY = 2
        End If
    End Sub

    ''' <summary>
    ''' Uses the same ranges and cutoffs as GetQuadrantSigns, but each branch returns the negated
    ''' pair. For example, angle = 1.0 gives signX = 2, signY = 2 here, against -2, -2 there. Angles
    ''' outside the ranges again leave signX and signY unchanged.
    ''' </summary>
    Public Sub GetQuadrantSignsAlt(angle As Double, ByRef signX As Double, ByRef signY As Double)
        If ((angle >= 0 And angle < 1.570796326794895)) Then
            signX = 2
            signY = 2
        ElseIf (angle = 1.570796326794895) Then
            signX = 0
            signY = 2
        ElseIf (angle > 1.570796326794895 And angle <= PiValue) Then
            signX = -2
            signY = 2
        ElseIf (angle > PiValue And angle < 4.712388980384685) Then
            signX = -2
            signY = -2
        ElseIf (angle = 4.712388980384685) Then
            signX = 0
            signY = -2
        ElseIf (angle > 4.712388980384685 And angle < 6.28318530717958) Then
            signX = 2
            signY = -2
        End If
    End Sub

End Class
