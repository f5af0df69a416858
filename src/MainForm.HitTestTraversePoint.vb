Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Menu

    Public Function HitTestTraversePoint(ByVal pointX As Integer, ByVal pointY As Integer, ByRef hitIndex As Integer, ByRef hitLabel As String, ByVal unusedFlag As Boolean) As Boolean
        ' Stays False, and hitIndex and hitLabel keep their values, when no layer is on or nothing
        ' is hit.
        HitTestTraversePoint = False
        Dim markRight, markBottom As Double

        If SurveyCalculator.TraverseHitGateA = 1 Or SurveyCalculator.TraverseHitGateB = 1 Or SurveyCalculator.TraverseHitGateC = 1 Then
            Dim i As Integer
            Dim markTop, markLeft As Double
            For i = 0 To RoundingModule.TraverseCount - 1
                markLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(i) - SurveyCalculator.ViewLeftE))    '左
                markTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(i) - SurveyCalculator.ViewBottomN))   '上
                ' With PixelScale 1 the hit box runs from 6 left and up of the point to 14 right
                ' and down, 20 units square.
                markLeft = markLeft - PixelScale * 6
                markTop = markTop - PixelScale * 6
                markRight = markLeft + PixelScale * 20
                markBottom = markTop + PixelScale * 20
                ' The reversed comparisons keep the test working when PixelScale is negative and
                ' the box comes out inverted. The bounds are strict, so a tap exactly on an edge
                ' misses.
                If ((pointX > markLeft And pointX < markRight) Or (pointX < markLeft And pointX > markRight)) And ((pointY > markTop And pointY < markBottom) Or (pointY < markTop And pointY > markBottom)) Then
                    If SurveyCalculator.CurrentCommand = "total" Or SurveyCalculator.CurrentCommand = "seperate" Or SurveyCalculator.CurrentCommand = "remain" Then
                        If SurveyCalculator.ShowMarkers Then
                            DrawWideHighlightCircle(CInt(markLeft + PixelScale * 1), CInt(markTop + PixelScale * 1), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        End If
                    ElseIf SurveyCalculator.CurrentCommand <> "move" Then
                        DrawWideHighlightCircle(CInt(markLeft + PixelScale * 1), CInt(markTop + PixelScale * 1), CInt(PixelScale * 9), CInt(PixelScale * 9))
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
