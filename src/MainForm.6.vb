Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Menu

    Public Function HitTestTraversePoint(ByVal pointX As Integer, ByVal pointY As Integer, ByRef hitIndex As Integer, ByRef hitLabel As String, ByVal unusedFlag As Boolean) As Boolean
        ' Stays False, and hitIndex and hitLabel keep their values, when no layer is on or nothing
        ' is hit.
        HitTestTraversePoint = False
        Dim markRight, markBottom As Double

        If SurveyCalculator.PointLayerA = 1 Or SurveyCalculator.PointLayerB = 1 Or SurveyCalculator.PointLayerC = 1 Then
            Dim i As Integer
            Dim markTop, markLeft As Double
            For i = 0 To RoundingModule.TraverseCount - 1
                markLeft = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(i) - SurveyCalculator.ޏ))    '左
                markTop = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(i) - SurveyCalculator.ސ))   '上
                ' With ډ 1 the hit box runs from 6 left and up of the point to 14 right
                ' and down, 20 units square.
                markLeft = markLeft - ډ * 6
                markTop = markTop - ډ * 6
                markRight = markLeft + ډ * 20
                markBottom = markTop + ډ * 20
                ' The reversed comparisons keep the test working when ډ is negative and
                ' the box comes out inverted. The bounds are strict, so a tap exactly on an edge
                ' misses.
                If ((pointX > markLeft And pointX < markRight) Or (pointX < markLeft And pointX > markRight)) And ((pointY > markTop And pointY < markBottom) Or (pointY < markTop And pointY > markBottom)) Then
                    If SurveyCalculator.CurrentCommand = "total" Or SurveyCalculator.CurrentCommand = "seperate" Or SurveyCalculator.CurrentCommand = "remain" Then
                        If SurveyCalculator.ShowMarkers Then
                            DrawWideHighlightCircle(CInt(markLeft + ډ * 1), CInt(markTop + ډ * 1), CInt(ډ * 9), CInt(ډ * 9))
                        End If
                    ElseIf SurveyCalculator.CurrentCommand <> "move" Then
                        DrawWideHighlightCircle(CInt(markLeft + ډ * 1), CInt(markTop + ډ * 1), CInt(ډ * 9), CInt(ډ * 9))
                    End If
                    HitTestTraversePoint = True
                    hitIndex = i
                    hitLabel = RoundingModule.TraverseNames(i)
                    ' When boxes overlap, the lowest index wins.
                    Exit For
                End If
            Next
        End If
    End Function

End Class
