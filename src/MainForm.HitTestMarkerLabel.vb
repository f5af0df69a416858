Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every marker offset and size below is multiplied by this. It starts at 1, the plain pixel
    ''' size of the markers.
    ''' </summary>
    Public PixelScale As Single = 1

    ''' <summary>
    ''' Tests one tap position (x, y) against every plotted marker and stops at the first hit. It
    ''' checks the slot groups 1 to TieSetupCount first, then groups 59 down to 51, then group 50, so
    ''' where markers overlap the earlier group wins. On a miss the ByRef outputs are left as the
    ''' caller passed them and False is returned. The flag argument is not read.
    ''' </summary>
    Public Function HitTestMarkerLabel(ByVal x As Integer, ByVal y As Integer, ByRef itemIndex As Integer, ByRef groupIndex As Integer, ByRef label As String, ByVal flag As Boolean) As Boolean
        ' found becomes True only just before one of the early Returns. No loop carries on after
        ' it changes, so a later group can never replace an earlier hit.
        Dim found As Boolean = False
        ' i is the slot number in the first loop and the item number in every group loop after it.
        ' k is used only as the item index inside the slot loop.
        Dim i As Integer
        Dim k As Integer
        ' The four box edges are worked out again for each marker before its test, so nothing
        ' carries over from one marker or group to the next.
        Dim boxLeft As Double
        Dim boxTop As Double
        Dim boxRight As Double
        Dim boxBottom As Double

        ' Slot groups index their items from 0, unlike groups 50 to 59, which start at 1.
        If RoundingModule.TieSetupCount > 0 Then
            ' MarkerEast, MarkerNorth, MarkerNames, MarkerLabelDx and MarkerLabelDy are all
            ' indexed (item, column). Here the slot number i is the column, while the later loops
            ' use the fixed columns 59 down to 50, so slot groups and numbered groups read the
            ' same tables.
            For i = 1 To RoundingModule.TieSetupCount
                ' TiesPerSetup(i) is the item count of slot i, so a count of 0 skips that slot.
                For k = 0 To RoundingModule.TiesPerSetup(i) - 1
                    ' The drawing position is the point's MarkerEast/MarkerNorth value scaled across the
                    ' control size by ZoomFactor/ViewSpan, plus a per-point nudge MarkerLabelDx/MarkerLabelDy scaled by PixelScale. The same
                    ' formula is repeated for every group, so a change here must be copied to all
                    ' of them.
                    boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(k, i) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(k, i)
                    ' The vertical term is taken from CanvasPicture.Height, so a larger MarkerNorth value gives a
                    ' smaller top, higher up the control.
                    boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(k, i) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(k, i)
                    ' Shifting back by 6 and spanning 20 gives a tap area wider than the marker.
                    ' For example, with PixelScale = 1 and a point at (100, 50), the box runs from (94, 44)
                    ' to (114, 64).
                    boxLeft -= PixelScale * 6
                    ' With PixelScale = 2, the point at (100, 50) gives a box from (88, 38) to
                    ' (128, 78). The 6 and the 20 scale together, so the tap area stays anchored 6
                    ' scaled units up and left of the nudged point.
                    boxTop -= PixelScale * 6
                    ' boxRight and boxBottom must be computed after the shift, because they are
                    ' measured from the shifted corner. Computing them first would widen the box
                    ' to 26 units, for example from 94 to 120 for a point at x 100.
                    boxRight = boxLeft + PixelScale * 20
                    boxBottom = boxTop + PixelScale * 20
                    ' VB And binds tighter than Or, so each axis test reads "inside left-to-right,
                    ' or inside right-to-left". The second form only matters when PixelScale is negative
                    ' and the box is reversed. The comparisons are strict, so a tap exactly on an
                    ' edge misses. On a hit the marker is redrawn before the outputs are set. CInt
                    ' rounds half to even and throws OverflowException if a coordinate lies
                    ' outside the Int32 range. The second draw subtracts the MarkerLabelDx/MarkerLabelDy nudge again, so
                    ' it sits at the un-nudged position plus PixelScale.
                    If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                        ' The plain circle is drawn at the box's top-left corner inside a 9-unit
                        ' square. With PixelScale 1 and the box at (94, 44) it covers 94..103 by
                        ' 44..53, up and left of the nudged point. Each draw call disposes the
                        ' previous SelectionGraphics and creates a new one on the form, so the
                        ' ring is lost on the next repaint.
                        DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        ' Worked example: PixelScale 1, box at (94, 44), MarkerLabelDx 3 and
                        ' MarkerLabelDy -2 give the wide circle at (92, 47). That is 5 units left
                        ' of and above the un-nudged point (97, 52), so this ring follows the raw
                        ' point rather than the nudged one.
                        DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(k, i)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(k, i)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        ' The outputs are assigned only after both draws succeed. If either CInt
                        ' throws, the caller's ByRef values stay as they were passed in, and the
                        ' exception leaves the method.
                        found = True
                        itemIndex = k
                        ' itemIndex holds the 0-based k and groupIndex holds the slot number, so
                        ' together they address MarkerNames(k, i), the same cell read for label.
                        groupIndex = i
                        ' label is read from the same (item, column) cell as the position. A hit
                        ' therefore returns whatever name is stored there, empty or not.
                        label = RoundingModule.MarkerNames(k, i)
                        ' The first match returns at once, so later groups are never tested and
                        ' never redrawn.
                        Return found
                    End If
                Next
            Next
        End If

        ' Groups 51 to 59 test items 1 through count − 1 only. A count of 0 or 1 tests nothing,
        ' and item 0 is never tested.
        If SurveyCalculator.PlacedPointCount > 1 Then
            ' Worked count: PlacedPointCount = 4 tests items 1, 2 and 3 of column 59. Each group
            ' below follows the same pattern with its own SurveyCalculator counter.
            For i = 1 To SurveyCalculator.PlacedPointCount - 1
                ' Worked example: Width 400, ViewSpan 100, ViewLeftE 0, ZoomFactor 2, MarkerEast
                ' 25, PixelScale 1 and MarkerLabelDx 4 give 2 × (4 × 25) + 4 = 204. ZoomFactor
                ' multiplies the mapped position but not the nudge, so zoom scales about the
                ' control's left edge while the nudge stays in PixelScale units.
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 59) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 59)
                ' Worked example: Height 300, ViewSpan 150, ViewBottomN 10, ZoomFactor 1,
                ' MarkerNorth 70 and MarkerLabelDy -5 give 300 − 2 × 60 − 5 = 175. A point lying
                ' at ViewBottomN maps to the full Height before zoom.
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 59) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 59)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                ' A PixelScale of 0 makes every box zero-wide. Both strict comparisons on each
                ' axis then fail, so no marker in any group can be hit.
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 59)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 59)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 59
                    label = RoundingModule.MarkerNames(i, 59)
                    ' Returning here means groups 58 down to 50 are never tested for this tap,
                    ' even when one of their boxes also contains it.
                    Return found
                End If
            Next
        End If

        ' Group 58 is bounded by PerpPointCount. It is reached only when no slot marker and no
        ' group-59 marker contained the tap.
        If SurveyCalculator.PerpPointCount > 1 Then
            For i = 1 To SurveyCalculator.PerpPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 58) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 58)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 58) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 58)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 58)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 58)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 58
                    label = RoundingModule.MarkerNames(i, 58)
                    Return found
                End If
            Next
        End If

        ' Group 57 is bounded by AngDistPointCount. A count of 1 fails the guard just as 0 does,
        ' so the loop body never runs.
        If SurveyCalculator.AngDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AngDistPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 57) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 57)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 57) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 57)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 57)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 57)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 57
                    label = RoundingModule.MarkerNames(i, 57)
                    Return found
                End If
            Next
        End If

        If SurveyCalculator.AzDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.AzDistPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 56) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 56)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 56) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 56)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 56)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 56)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 56
                    label = RoundingModule.MarkerNames(i, 56)
                    Return found
                End If
            Next
        End If

        ' Group 55 is bounded by DistDistPointCount. A tap inside boxes of both group 56 and group
        ' 55 is reported as group 56, because that group is tested first.
        If SurveyCalculator.DistDistPointCount > 1 Then
            For i = 1 To SurveyCalculator.DistDistPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 55) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 55)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 55) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 55)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 55)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 55)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 55
                    label = RoundingModule.MarkerNames(i, 55)
                    Return found
                End If
            Next
        End If

        If SurveyCalculator.SplitOnePointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitOnePointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 54) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 54)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 54) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 54)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 54)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 54)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 54
                    label = RoundingModule.MarkerNames(i, 54)
                    Return found
                End If
            Next
        End If

        ' Group 53 is bounded by SplitTwoPointCount, tested after the group 54 counter
        ' SplitOnePointCount.
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            For i = 1 To SurveyCalculator.SplitTwoPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 53) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 53)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 53) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 53)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 53)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 53)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 53
                    label = RoundingModule.MarkerNames(i, 53)
                    Return found
                End If
            Next
        End If

        If SurveyCalculator.IntervalPointCount > 1 Then
            For i = 1 To SurveyCalculator.IntervalPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 52) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 52)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 52) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 52)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 52)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 52)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 52
                    label = RoundingModule.MarkerNames(i, 52)
                    Return found
                End If
            Next
        End If

        ' Worked count: WalkPointCount 2 tests only item 1 of column 51, the last group before the
        ' known points.
        If SurveyCalculator.WalkPointCount > 1 Then
            For i = 1 To SurveyCalculator.WalkPointCount - 1
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 51) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 51)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 51) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 51)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 51)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 51)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    groupIndex = 51
                    label = RoundingModule.MarkerNames(i, 51)
                    Return found
                End If
            Next
        End If

        ' Group 50 differs from the others: it tests items 1 through KnownPointCount inclusive, so a count of 1
        ' already tests one item.
        If SurveyCalculator.KnownPointCount > 0 Then
            ' Worked count: KnownPointCount 3 tests items 1, 2 and 3, where a count of 3 in groups
            ' 51 to 59 would test only 1 and 2. Item 0 of column 50 is never tested either.
            For i = 1 To SurveyCalculator.KnownPointCount
                boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(i, 50) - SurveyCalculator.ViewLeftE)) + PixelScale * SurveyCalculator.MarkerLabelDx(i, 50)
                boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(i, 50) - SurveyCalculator.ViewBottomN)) + PixelScale * SurveyCalculator.MarkerLabelDy(i, 50)
                boxLeft -= PixelScale * 6
                boxTop -= PixelScale * 6
                boxRight = boxLeft + PixelScale * 20
                boxBottom = boxTop + PixelScale * 20
                ' This group is tested last, so a known point whose box overlaps any earlier
                ' marker's box is never reported for that tap; the earlier marker wins.
                If (x > boxLeft And x < boxRight Or x < boxLeft And x > boxRight) And (y > boxTop And y < boxBottom Or y < boxTop And y > boxBottom) Then
                    DrawHighlightCircle(CInt(boxLeft), CInt(boxTop), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDx(i, 50)), CInt(boxTop + PixelScale * 1 - PixelScale * SurveyCalculator.MarkerLabelDy(i, 50)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    found = True
                    itemIndex = i
                    ' groupIndex 50 lets the caller tell a known point from groups 51 to 59. All
                    ' of these report item indexes starting at 1, unlike the 0-based slot items.
                    groupIndex = 50
                    label = RoundingModule.MarkerNames(i, 50)
                    Return found
                End If
            Next
        End If

        ' This is reached only when no box matched, so the result is always False here.
        Return found
    End Function
End Class
