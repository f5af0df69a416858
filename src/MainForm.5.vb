Imports System.Threading.Thread
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MainForm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim g As Graphics = CreateGraphics()

        ' Runs at most once, since every path exits the sub, so the selection code below is
        ' reached only in zoom mode.
        While SurveyCalculator.Mode <> "zoom"

            If SurveyCalculator.ZoomButtonDown = 1 Then
                SurveyCalculator.ZoomEndX = e.X
                SurveyCalculator.ZoomEndY = e.Y

                ' Hides only when both offsets are under 30; start (10,10) and end (35,50) give 25
                ' and 40, so the rectangle shows.
                If Math.Abs(SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX) < 30 And Math.Abs(SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY) < 30 Then
                    SurveyCalculator.ZoomRectVisible = False
                    Exit Sub
                End If

                SurveyCalculator.ZoomRectVisible = True
                SurveyCalculator.ZoomDrawFlag = 1
                Me.Refresh()
            End If

            Exit Sub
        End While

        If e.Button <> MouseButtons.Left Then Exit Sub
        SurveyCalculator.SelectEndX = e.X
        SurveyCalculator.SelectEndY = e.Y
        SurveyCalculator.SelectDone = False
        SurveyCalculator.ZoomRectVisible = False
        ' Repaint first so the outline drawn next is not erased.
        Me.Refresh()

        g.DrawRectangle(SurveyCalculator.MagentaPen, CInt(SurveyCalculator.SelectStartX), CInt(SurveyCalculator.SelectStartY), CInt(Math.Abs(SurveyCalculator.SelectEndX - SurveyCalculator.SelectStartX)), CInt(Math.Abs(SurveyCalculator.SelectEndY - SurveyCalculator.SelectStartY)))

        g.Dispose()

    End Sub
End Class
