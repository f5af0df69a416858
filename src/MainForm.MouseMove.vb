' Handles mouse movement on the main form, using state shared through SurveyCalculator. Outside
' zoom mode it marks a pan drag as pending. In zoom mode it draws a rubber-band rectangle while
' the left button is held.
Imports System.Threading.Thread
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MainForm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim g As Graphics

        ' This loop runs at most once because every path inside exits the Sub, so it acts as an If
        ' for non-zoom modes.
        While SurveyCalculator.ToolMode <> "zoom"

            If SurveyCalculator.ZoomButtonDown = 1 Then
                SurveyCalculator.PanEndX = e.X
                SurveyCalculator.PanEndY = e.Y

                ' A move under 30 pixels on both axes, such as 20 by 10, doesn't count as a pan.
                If Math.Abs(SurveyCalculator.PanEndX - SurveyCalculator.PanStartX) < 30 And Math.Abs(SurveyCalculator.PanEndY - SurveyCalculator.PanStartY) < 30 Then
                    SurveyCalculator.PanPending = False
                    Exit Sub
                End If

                SurveyCalculator.PanPending = True
                SurveyCalculator.KeepView = 1
                Me.Refresh()
            End If

            Exit Sub
        End While

        If e.Button <> MouseButtons.Left Then Exit Sub
        SurveyCalculator.ZoomEndX = e.X
        SurveyCalculator.ZoomEndY = e.Y
        SurveyCalculator.ZoomDone = False
        SurveyCalculator.PanPending = False
        ' Refresh repaints the form first, wiping the previous rectangle before the new one is
        ' drawn.
        Me.Refresh()

        g = CreateGraphics()
        ' The rectangle is anchored at the zoom start point, with its width and height taken as
        ' absolute differences.
        g.DrawRectangle(SurveyCalculator.MagentaPen, CInt(SurveyCalculator.ZoomStartX), CInt(SurveyCalculator.ZoomStartY), CInt(Math.Abs(SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX)), CInt(Math.Abs(SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY)))

        g.Dispose()

    End Sub
End Class
