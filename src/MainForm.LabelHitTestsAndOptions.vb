Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Math

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Hit-tests a mouse position against the drawn name labels of side shots and traverse points,
    ''' highlighting any label it hits, and also holds the rename command, the display-option and
    ''' preset menu handlers, the alpha entry and the way back to the traverse entry form. Both hit
    ''' tests turn survey coordinates into canvas pixels using the shared SurveyCalculator view
    ''' state (ZoomFactor, ViewSpan, ViewLeftE, ViewBottomN) and the RoundingModule point arrays, so
    ''' they match only while that state is what was last painted. The option check boxes write 1/0
    ''' flags into SurveyCalculator. The three preset items set those boxes and mark the chosen
    ''' preset orange, and each single change turns any preset it contradicts back to light blue.
    ''' </summary>
    Public Function HitTestSideShotLabel(ByVal x As Integer, ByVal y As Integer, ByRef shotRow As Integer, ByRef shotStation As Integer, ByRef hitName As String, ByVal flag As Boolean) As Boolean
        Dim found As Boolean
        Dim station, row As Integer
        Dim e, c, f, g As Double

        ' Stations are scanned from 1 upward and rows from 0, and the loop leaves on the first
        ' hit, so when labels overlap the lowest station and row wins; if nothing is hit the ByRef
        ' outputs are left unchanged and the result stays False.
        For station = 1 To RoundingModule.SideShotStationCount
            For row = 0 To RoundingModule.ShotsPerStation(station) - 1

                'ตรวจสอบตำแหน่ง x
                e = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.SideShotEast(row, station) - SurveyCalculator.ViewLeftE)) + (PixelScale * SurveyCalculator.SideShotLabelDx(row, station))
                'ตรวจสอบตำแหน่ง y
                f = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - (Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.SideShotNorth(row, station) - SurveyCalculator.ViewBottomN))) + (PixelScale * SurveyCalculator.SideShotLabelDy(row, station))
                ' The hit box starts 6 scaled pixels up and left of the label anchor and spans 20
                ' scaled pixels; with PixelScale = 1 and an anchor x of 100 it covers x from 94 to
                ' 114, with both edges excluded by the strict comparisons.
                e -= PixelScale * 6
                f -= PixelScale * 6
                c = e + (PixelScale * 20)
                g = f + (PixelScale * 20)
                ' The second alternative on each axis covers a negative PixelScale, where c and g
                ' end up below e and f; as a side effect a hit draws highlight circles directly,
                ' so calling this to test a hover also paints on the canvas.
                If ((x > e And x < c) Or (x < e And x > c)) And ((y > f And y < g) Or (y < f And y > g)) Then
                    ' Under the total, seperate and remain commands the highlight is drawn only
                    ' while markers are shown; under every other command it is always drawn.
                    If SurveyCalculator.CurrentCommand = "total" Or SurveyCalculator.CurrentCommand = "seperate" Or SurveyCalculator.CurrentCommand = "remain" Then
                        If SurveyCalculator.ShowMarkers Then
                            ' Subtracting the label offset again puts this wider circle at the
                            ' point itself, 5 scaled pixels up and left of it, while the smaller
                            ' circle sits at the label's box corner.
                            DrawWideHighlightCircle(CInt(e + PixelScale * 1 - PixelScale * SurveyCalculator.SideShotLabelDx(row, station)), CInt(f + PixelScale * 1 - PixelScale * SurveyCalculator.SideShotLabelDy(row, station)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                            DrawHighlightCircle(CInt(e), CInt(f), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        End If
                    Else
                        DrawHighlightCircle(CInt(e), CInt(f), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        DrawWideHighlightCircle(CInt(e + PixelScale * 1 - PixelScale * SurveyCalculator.SideShotLabelDx(row, station)), CInt(f + PixelScale * 1 - PixelScale * SurveyCalculator.SideShotLabelDy(row, station)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    End If
                    ' Jumping out of both loops keeps station and row at the hit values; if the
                    ' loops ran to the end, those counters would already be past their ranges.
                    GoTo exits
                End If
            Next
        Next
        ' Skips the output block, so a miss returns found's default of False.
        GoTo ends
exits:
        found = True
        shotRow = row
        shotStation = station
        hitName = RoundingModule.SideShotNames(row, station)
ends:
        HitTestSideShotLabel = found
    End Function

    Public Function HitTestTraverseLabel(ByVal x As Integer, ByVal y As Integer, ByRef hitIndex As Integer, ByRef hitName As String, ByVal flag As Boolean) As Boolean
        Dim index As Integer
        Dim e, c, f, g As Double
        ' Same mapping and box as the side-shot test, indexed over traverse points 0 to
        ' TraverseCount - 1; the first index hit wins.
        For index = 0 To RoundingModule.TraverseCount - 1
            'ตรวจสอบตำแหน่ง x
            e = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(index) - SurveyCalculator.ViewLeftE)) + (PixelScale * SurveyCalculator.TraverseLabelDx(index))
            'ตรวจสอบตำแหน่ง y
            f = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - (Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(index) - SurveyCalculator.ViewBottomN))) + (PixelScale * SurveyCalculator.TraverseLabelDy(index))
            e -= PixelScale * 6
            f -= PixelScale * 6
            c = e + (PixelScale * 20)
            g = f + (PixelScale * 20)
            ' Strict bounds again: a click exactly on a box edge is a miss.
            If ((x > e And x < c) Or (x < e And x > c)) And ((y > f And y < g) Or (y < f And y > g)) Then
                If SurveyCalculator.CurrentCommand = "total" Or SurveyCalculator.CurrentCommand = "seperate" Or SurveyCalculator.CurrentCommand = "remain" Then
                    If SurveyCalculator.ShowMarkers Then
                        DrawHighlightCircle(CInt(e), CInt(f), CInt(PixelScale * 9), CInt(PixelScale * 9))
                        DrawWideHighlightCircle(CInt(e + PixelScale * 1 - PixelScale * SurveyCalculator.TraverseLabelDx(index)), CInt(f + PixelScale * 1 - PixelScale * SurveyCalculator.TraverseLabelDy(index)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    End If
                Else
                    DrawHighlightCircle(CInt(e), CInt(f), CInt(PixelScale * 9), CInt(PixelScale * 9))
                    DrawWideHighlightCircle(CInt(e + PixelScale * 1 - PixelScale * SurveyCalculator.TraverseLabelDx(index)), CInt(f + PixelScale * 1 - PixelScale * SurveyCalculator.TraverseLabelDy(index)), CInt(PixelScale * 9), CInt(PixelScale * 9))
                End If
                GoTo exits
            End If
        Next
        GoTo ends
exits:
        ' Only a hit sets a return value; a miss falls through to ends and returns the Boolean
        ' default False with hitIndex and hitName unchanged.
        HitTestTraverseLabel = True
        hitIndex = index
        hitName = RoundingModule.TraverseNames(index)
ends:
    End Function

    Private Sub BeginRename(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renameMenuItem.Click
        ' Puts the canvas in rename mode at step 1, so the next canvas click is handled as the
        ' rename selection; pan and zoom flags are cleared so that click is not taken as part of a
        ' view change.
        SurveyCalculator.CurrentCommand = "rename"
        DisableEditControls()
        label1.Text = "เลือกหมุด ที่ต้องการเปลี่ยนชื่อ"
        label2.Text = ""
        SurveyCalculator.KeepView = 1
        SurveyCalculator.RenameStep = 1
        SurveyCalculator.PanPending = False
        SurveyCalculator.ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub

    Private Sub MenuItem47_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.CheckedChanged
        ' Checking an option clears the orange mark from the presets that have it off (61 and 63),
        ' and unchecking clears it from the preset that has it on (62), so no preset stays marked
        ' once the options differ from it.
        If MenuItem47.Checked Then
            SurveyCalculator.ShowTraverseLines = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.ShowTraverseLines = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub
    Private Sub MenuItem48_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.CheckedChanged
        If MenuItem48.Checked Then
            SurveyCalculator.ShowTraverseNames = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.ShowTraverseNames = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub
    Private Sub MenuItem49_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.CheckedChanged
        If MenuItem49.Checked Then
            SurveyCalculator.ShowTieLines = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.ShowTieLines = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub
    Private Sub MenuItem50_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.CheckedChanged
        If MenuItem50.Checked Then
            ' The tenth-second options are on in both presets 61 and 62, so unchecking one clears
            ' both of those marks, and checking one clears only 63.
            SurveyCalculator.check_detail_minute_tenthsecond = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.check_detail_minute_tenthsecond = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub
    Private Sub MenuItem53_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.CheckedChanged
        If MenuItem53.Checked Then
            SurveyCalculator.check_tenthsecond = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.check_tenthsecond = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub
    Private Sub MenuItem52_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.CheckedChanged
        If MenuItem52.Checked Then
            SurveyCalculator.check_detail_second_tenthsecond = 1
            MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
        Else
            SurveyCalculator.check_detail_second_tenthsecond = 0
            MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
            MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        End If
    End Sub

    Private Sub MenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click
        Panel_alpha.Visible = False
        Panel_alpha.SendToBack()
        ' IsNumeric together with the magnitude bound keeps CInt from overflowing; CInt rounds to
        ' even, so "2.5" gives 2 and "-7.6" gives 8 after Abs.
        If IsNumeric(TextBox_alpha.Text) AndAlso System.Math.Abs(CDbl(TextBox_alpha.Text)) < Integer.MaxValue Then
            SurveyCalculator.alphavalue = System.Math.Abs(CInt(TextBox_alpha.Text))
        Else
            ' Empty, non-numeric or out-of-range text falls back to an alpha of 2.
            SurveyCalculator.alphavalue = 2
        End If
        ' Repaints so the new alpha value is used at once.
        Me.Refresh()
    End Sub

    Private Sub MenuItem61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem61.Click
        ' Setting Checked fires the CheckedChanged handlers above, which reset preset colors, so
        ' the orange mark has to be set after all the checks; this preset leaves MenuItem51
        ' unchanged.
        MenuItem47.Checked = False
        MenuItem48.Checked = False
        MenuItem49.Checked = False
        MenuItem50.Checked = True
        MenuItem53.Checked = True
        MenuItem52.Checked = True
        MenuItem61.BackColor = Color.Orange
        MenuItem62.BackColor = Color.FromArgb(128, 192, 255)
        MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
    End Sub
    Private Sub MenuItem62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem62.Click
        MenuItem47.Checked = True
        MenuItem48.Checked = True
        MenuItem49.Checked = True
        MenuItem50.Checked = True
        MenuItem53.Checked = True
        MenuItem52.Checked = True
        ' Unlike preset 61, presets 62 and 63 also set MenuItem51.
        MenuItem51.Checked = True
        MenuItem62.BackColor = Color.Orange
        MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        MenuItem63.BackColor = Color.FromArgb(128, 192, 255)
    End Sub
    Private Sub MenuItem63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem63.Click
        MenuItem47.Checked = False
        MenuItem48.Checked = False
        MenuItem49.Checked = False
        MenuItem50.Checked = False
        MenuItem53.Checked = False
        MenuItem52.Checked = False
        MenuItem51.Checked = False
        MenuItem63.BackColor = Color.Orange
        MenuItem61.BackColor = Color.FromArgb(128, 192, 255)
        MenuItem62.BackColor = Color.FromArgb(128, 192, 255)

    End Sub

    Private Sub NavigateBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles backMenuItem.Click

        ' Going back to the closed-traverse form is allowed only while the flag is 1; otherwise a
        ' warning is shown and this form stays up.
        If SurveyCalculator.TraverseReentryAllowed = 1 Then
            My.Forms.closet.Visible = True
            Me.Visible = False
            ' Clearing KeepView lets the view be reset when this form is used again.
            SurveyCalculator.KeepView = 0
        Else
            MessageBox.Show("คำนวณวงรอบแล้ว ไม่สามารถป้อนวงรอบเก่าได้", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If

    End Sub

    Private Sub ShowClosetForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Forms.closet.Visible = True
    End Sub

    Private Sub ShowOpenTraverseForm(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.OpenTraverseForm.Visible = True

    End Sub

    ''' <summary>
    ''' The reset button, the reset menu item and backview3 all run the same view reset.
    ''' </summary>
    Private Sub OnResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click, resetMeasurementMenuItem.Click, backview3.Click
        ResetView()
    End Sub

End Class
