Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Menu

    Public MarkerScale As Double
    Public Function HitTestPoint(ByVal pointX As Integer, ByVal pointY As Integer, ByRef hitIndex As Integer, ByRef hitLabel As String, ByVal unusedFlag As Boolean) As Boolean
        ' Stays False, and hitIndex and hitLabel keep their values, when no layer is on or nothing
        ' is hit.
        HitTestPoint = False
        Dim markRight, markBottom As Double

        If SurveyCalculator.PointLayerA = 1 Or SurveyCalculator.PointLayerB = 1 Or SurveyCalculator.PointLayerC = 1 Then
            Dim i As Integer
            Dim markTop, markLeft As Double
            For i = 0 To RoundingModule.IntSlotG - 1
                markLeft = SurveyCalculator.ZoomFactor * (DrawingPanel.Width / SurveyCalculator.GridDivisions * (RoundingModule.SeriesL(i) - SurveyCalculator.OffsetX))    '左
                markTop = SurveyCalculator.ZoomFactor * (DrawingPanel.Height - DrawingPanel.Height / SurveyCalculator.GridDivisions * (RoundingModule.SeriesK(i) - SurveyCalculator.OffsetY))   '上
                ' With MarkerScale 1 the hit box runs from 6 left and up of the point to 14 right
                ' and down, 20 units square.
                markLeft = markLeft - MarkerScale * 6
                markTop = markTop - MarkerScale * 6
                markRight = markLeft + MarkerScale * 20
                markBottom = markTop + MarkerScale * 20
                ' The reversed comparisons keep the test working when MarkerScale is negative and
                ' the box comes out inverted. The bounds are strict, so a tap exactly on an edge
                ' misses.
                If ((pointX > markLeft And pointX < markRight) Or (pointX < markLeft And pointX > markRight)) And ((pointY > markTop And pointY < markBottom) Or (pointY < markTop And pointY > markBottom)) Then
                    If SurveyCalculator.DrawMode = "total" Or SurveyCalculator.DrawMode = "seperate" Or SurveyCalculator.DrawMode = "remain" Then
                        If SurveyCalculator.ShowMarkers Then
                            DrawMarker(CInt(markLeft + MarkerScale * 1), CInt(markTop + MarkerScale * 1), CInt(MarkerScale * 9), CInt(MarkerScale * 9))
                        End If
                    ElseIf SurveyCalculator.DrawMode <> "move" Then
                        DrawMarker(CInt(markLeft + MarkerScale * 1), CInt(markTop + MarkerScale * 1), CInt(MarkerScale * 9), CInt(MarkerScale * 9))
                    End If
                    HitTestPoint = True
                    hitIndex = i
                    hitLabel = RoundingModule.LabelArray(i)
                    ' When boxes overlap, the lowest index wins.
                    Exit For
                End If
            Next
        End If
    End Function

End Class
