Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Hit test for points in the RoundingModule tables. It only scans when holelast, holeselect1
    ''' or holeselect2 is 1, and it returns the first point whose box contains (x1, y1). On a hit,
    ''' x2 is the column x7, y2 is the row y7 and result is the point's name. On a miss it returns
    ''' False and leaves x2, y2 and result unchanged.
    ''' </summary>
    Public Function HitTestStation(ByVal x1 As Integer, ByVal y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer, ByRef result As String, ByVal result2 As Boolean) As Boolean

        Dim test1 As Boolean
        Dim y7 As Integer
        Dim x7 As Integer
        Dim y8 As Double
        Dim x8 As Double
        Dim y9 As Double
        If SurveyCalculator.holelast = 1 Or SurveyCalculator.holeselect1 = 1 Or SurveyCalculator.holeselect2 = 1 Then

            For y7 = 1 To RoundingModule.SideShotStationCount
                For x7 = 0 To RoundingModule.ShotsPerStation(y7) - 1
                    ' Map x to screen. Example: Width 400, ࡉ 100, ޏ 0, ދ 1, map x 25
                    ' gives 100.
                    x8 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SideShotEast(x7, y7) - SurveyCalculator.ޏ))
                    ' Screen y is flipped so larger map y is higher on screen. Example: Height
                    ' 400, ࡉ 100, ސ 0, ދ 1, map y 25 gives 400 - 100 = 300.
                    y9 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SideShotNorth(x7, y7) - SurveyCalculator.ސ))
                    ' The hit box spans 20 * ډ and starts 6 * ډ left of and above
                    ' the point. Example: ډ 1, point (100, 50) gives x 94..114 and y
                    ' 44..64.
                    x8 = x8 - ډ * 6
                    y9 = y9 - ډ * 6
                    y8 = x8 + ډ * 20

                    ' Edges are excluded. The reversed comparisons still match when ډ is
                    ' negative and the box bounds swap.
                    If ((x1 > x8 And x1 < y8) Or (x1 < x8 And x1 > y8)) And ((y1 > y9 And y1 < y9 + ډ * 20) Or (y1 < y9 And y1 > y9 + ډ * 20)) Then
                        ' Outside the plot-building modes every hit is ringed except in "move";
                        ' inside them, only once ShowMarkers is set.
                        If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                            If SurveyCalculator.CurrentCommand <> "move" Then
                                ' The wide circle spans 9 * ډ, starting 5 * ډ left
                                ' of and above the point.
                                bitmaps2(CInt(x8 + ډ * 1), CInt(y9 + ډ * 1), CInt(ډ * 9), CInt(ډ * 9))
                            End If
                        Else
                            If SurveyCalculator.ShowMarkers Then
                                bitmaps2(CInt(x8 + ډ * 1), CInt(y9 + ډ * 1), CInt(ډ * 9), CInt(ډ * 9))
                            End If
                        End If
                        test1 = True
                        x2 = x7
                        y2 = y7
                        result = RoundingModule.SideShotNames(x7, y7)
                        ' Jump straight to the return so an earlier hit is never replaced by a
                        ' later one.
                        GoTo 16
                    End If

                Next x7
            Next y7

        End If

16:

        Return test1

    End Function
    Public Sub drawline1(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)


        ' Drawing goes to a fresh Graphics for the form surface and is not kept, so the next
        ' repaint of that area erases it. The previous one is released first.
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawLine(SurveyCalculator.IndianRedPen, x1, y1, x2, y2)

    End Sub
    Public Sub drawline2(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawLine(SurveyCalculator.MagentaPen, x1, y1, x2, y2)
    End Sub
    Public Sub bitmaps(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawEllipse(SurveyCalculator.MagentaPen, x1, y1, x2, y2)

    End Sub
    Public Sub bitmaps2(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawEllipse(SurveyCalculator.MagentaPenWide, x1, y1, x2, y2)
    End Sub
    Private Sub menuTotal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles menuTotal.Click


        menuTotal.Checked = True
        ' "total" puts the hit tests into plot-building mode.
        SurveyCalculator.CurrentCommand = "total"
        DisableEditControls()
        Me.label1.Text = "ขึ้นรูปแปลงรวม เลือกหมุดแรก "
        Me.label2.Text = ""
        SurveyCalculator.ParcelStep = 1
        SurveyCalculator.ࡘ = 1
        ' The plot being built starts with one corner, so HitTestParcel draws at most one boundary
        ' line for it.
        SurveyCalculator.ࡱ(SurveyCalculator.ࡰ) = 1
        SurveyCalculator.select1 = 0
        ' Clearing selectlang for the plot being built keeps HitTestParcel from returning it as a
        ' hit.
        SurveyCalculator.selectlang(SurveyCalculator.ࡰ) = 0
        SurveyCalculator.select2 = 0
        SurveyCalculator.select3 = 0
        Me.MenuItem14.Visible = True
        Me.MenuItem13.Visible = True
        ' The current plot's start pin is reset until the first pin is chosen.
        SurveyCalculator.ࡺ(SurveyCalculator.ࡰ) = 0
        SurveyCalculator.ࡻ(SurveyCalculator.ࡰ) = 0
        ' With ShowMarkers False, the hit tests draw no highlight in "total" mode until ShowMarkers is set,
        ' while still reporting hits.
        SurveyCalculator.ShowMarkers = False
    End Sub
    ''' <summary>
    ''' Hit test over three kinds of marker in a fixed order: area starts first, then plot start
    ''' pins, then holes. The first selectable hit ends the search. y2 gives the kind (3 for an
    ''' area, 1 for a plot, 2 for a hole) and x2 its index. On a miss it returns False and leaves x2
    ''' and y2 unchanged.
    ''' </summary>
    Function HitTestParcel(ByVal x1 As Integer, ByVal y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer, ByVal result2 As Boolean) As Boolean
        '------------------------------------------------------------
        Dim x As Integer
        Dim y As Integer
        Dim result As Boolean
        Dim x3 As Double
        Dim x4 As Double
        Dim x5 As Double
        Dim y3 As Double
        Dim y4 As Double
        Dim y5 As Double

        For x = 1 To SurveyCalculator.ib 'check เลือกพื้นทั้งหมดแล้วกดลบ
            x3 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ik(x) - SurveyCalculator.ޏ))
            y3 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ij(x) - SurveyCalculator.ސ))
            ' Unlike HitTestStation, this box is a fixed 20 pixels and is not scaled by ډ.
            x3 = x3 - 6
            y3 = y3 - 6
            x5 = x3 + 20
            y5 = y3 + 20

            If ((x1 > x3 And x1 < x5) Or (x1 < x3 And x1 > x5)) And ((y1 > y3 And y1 < y5) Or (y1 < y3 And y1 > y5)) Then
                ' Outside the plot-building modes, the start marker and its lines are drawn for
                ' any active hit. Inside them, drawing waits until ShowMarkers is set and the mode is not
                ' "move".
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    If SurveyCalculator.ࢠ(x) <> 0 Then
                        bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                    End If
                    For y = 1 To SurveyCalculator.ic(x)
                        x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(x, y) - SurveyCalculator.ޏ))
                        y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(x, y) - SurveyCalculator.ސ))
                        ' Boundary lines use the IndianRed pen in "delplang" mode and the magenta
                        ' pen otherwise.
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.ࢠ(x) <> 0 Then
                                ' Lines run from the marker's screen point, since x3 + 6 undoes
                                ' the box offset.
                                drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        Else
                            If SurveyCalculator.ࢠ(x) <> 0 Then
                                drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        End If
                    Next y
                Else
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            If SurveyCalculator.ࢠ(x) <> 0 And SurveyCalculator.areaselect(x) <> 0 Then
                                bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                            End If
                            For y = 1 To SurveyCalculator.ic(x)
                                x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(x, y) - SurveyCalculator.ޏ))
                                y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(x, y) - SurveyCalculator.ސ))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.ࢠ(x) <> 0 Then
                                        drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                Else
                                    If SurveyCalculator.ࢠ(x) <> 0 Then
                                        drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                End If
                            Next y
                        End If
                    End If
                End If

                ' An area that is hit but not both active and selected still gets its highlight
                ' drawn, yet the scan goes on to later areas, plots and holes.
                If SurveyCalculator.ࢠ(x) <> 0 And SurveyCalculator.areaselect(x) <> 0 Then
                    result = True
                    y2 = 3
                    x2 = x
                    GoTo 27
                End If
            End If
        Next x

        For x = 1 To SurveyCalculator.ࡰ
            x3 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡻ(x) - SurveyCalculator.ޏ))
            y3 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡺ(x) - SurveyCalculator.ސ))
            x3 = x3 - 6
            y3 = y3 - 6
            x5 = x3 + 20
            y5 = y3 + 20

            If ((x1 > x3 And x1 < x5) Or (x1 < x3 And x1 > x5)) And ((y1 > y3 And y1 < y5) Or (y1 < y3 And y1 > y5)) Then
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    If SurveyCalculator.iu(x) <> 0 Then
                        bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                    End If
                    For y = 1 To SurveyCalculator.ࡱ(x)
                        x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(x, y) - SurveyCalculator.ޏ))
                        y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(x, y) - SurveyCalculator.ސ))
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.iu(x) <> 0 Then
                                drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        Else
                            If SurveyCalculator.iu(x) <> 0 Then
                                drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        End If
                    Next y
                Else
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            If SurveyCalculator.iu(x) <> 0 And SurveyCalculator.selectlang(x) <> 0 Then
                                bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                            End If
                            For y = 1 To SurveyCalculator.ࡱ(x)
                                x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(x, y) - SurveyCalculator.ޏ))
                                y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(x, y) - SurveyCalculator.ސ))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.iu(x) <> 0 Then
                                        drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                Else
                                    If SurveyCalculator.iu(x) <> 0 Then
                                        drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                End If
                            Next y
                        End If
                    End If
                End If

                ' A plot counts as a hit only when it is both active and selected.
                If SurveyCalculator.iu(x) <> 0 And SurveyCalculator.selectlang(x) <> 0 Then
                    result = True
                    y2 = 1
                    x2 = x
                    GoTo 27
                End If
            End If
        Next x

        For x = 1 To SurveyCalculator.ࡿ
            x3 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢉ(x) - SurveyCalculator.ޏ))
            y3 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ia(x) - SurveyCalculator.ސ))
            x3 = x3 - 6
            y3 = y3 - 6
            x5 = x3 + 20
            y5 = y3 + 20

            If ((x1 > x3 And x1 < x5) Or (x1 < x3 And x1 > x5)) And ((y1 > y3 And y1 < y5) Or (y1 < y3 And y1 > y5)) Then
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    If SurveyCalculator.it(x) <> 0 And SurveyCalculator.ࢄ(x) <> 0 Then
                        bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                    End If
                    For y = 1 To SurveyCalculator.ࢀ(x)
                        x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(x, y) - SurveyCalculator.ޏ))
                        y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(x, y) - SurveyCalculator.ސ))
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.it(x) <> 0 Then
                                drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        Else
                            If SurveyCalculator.it(x) <> 0 Then
                                drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                            End If
                        End If
                    Next y
                Else
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            If SurveyCalculator.it(x) <> 0 And SurveyCalculator.ࢄ(x) <> 0 Then
                                bitmaps(CInt(x3 + 1), CInt(y3 + 1), 9, 9)
                            End If
                            For y = 1 To SurveyCalculator.ࢀ(x)
                                x4 = SurveyCalculator.ދ * (CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(x, y) - SurveyCalculator.ޏ))
                                y4 = SurveyCalculator.ދ * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(x, y) - SurveyCalculator.ސ))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.it(x) <> 0 Then
                                        drawline1(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                Else
                                    If SurveyCalculator.it(x) <> 0 Then
                                        drawline2(CInt(x3 + 6), CInt(y3 + 6), CInt(x4), CInt(y4))
                                    End If
                                End If
                            Next y
                        End If
                    End If
                End If

                ' A hole counts only when it is set and has a nonzero pendstart.
                If SurveyCalculator.it(x) <> 0 AndAlso SurveyCalculator.ࢄ(x) <> 0 Then
                    result = True
                    y2 = 2
                    x2 = x
                    GoTo 27
                End If
            End If
        Next x


27:

        Return result

    End Function
End Class
