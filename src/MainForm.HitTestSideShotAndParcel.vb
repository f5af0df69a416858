' Finds which survey marker a screen tap falls on and rings or links the hit marker on the form,
' and also starts the mode for building a combined plot. Each hit test maps map coordinates to
' screen pixels with ZoomFactor, ViewSpan, ViewLeftE, ViewBottomN and the CanvasPicture size. It
' then builds a small box around each marker and checks whether the tap is inside it. The four
' Draw helpers share SurveyCalculator.SelectionGraphics, and each one releases the previous
' Graphics before drawing. menuTotal_Click sets CurrentCommand, ShowMarkers and the selectable
' flag of the plot being built, and the hit tests read all three, so it must run before taps in
' that mode are tested.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Hit test for points in the RoundingModule tables. It only scans when SideShotHitGateA, SideShotHitGateB
    ''' or SideShotHitGateC is 1, and it returns the first point whose box contains (tapX, tapY). On a hit,
    ''' shotRow is the point's row, shotStation its station and hitName the point's name. On a miss it
    ''' returns False and leaves shotRow, shotStation and hitName unchanged.
    ''' </summary>
    Public Function HitTestSideShot(ByVal tapX As Integer, ByVal tapY As Integer, ByRef shotRow As Integer, ByRef shotStation As Integer, ByRef hitName As String, ByVal flag As Boolean) As Boolean

        ' found starts False and is set only on a hit, so when nothing matches the function
        ' returns False and the ByRef outputs keep the caller's values.
        Dim found As Boolean
        Dim station As Integer
        Dim row As Integer
        Dim boxRight As Double
        Dim boxLeft As Double
        Dim boxTop As Double
        ' Or evaluates all three gates without short-circuiting. If none is exactly 1, both loops
        ' are skipped and the result is False.
        If SurveyCalculator.SideShotHitGateA = 1 Or SurveyCalculator.SideShotHitGateB = 1 Or SurveyCalculator.SideShotHitGateC = 1 Then

            ' Stations are 1-based up to SideShotStationCount, but rows are 0-based up to
            ' ShotsPerStation(station) - 1. A station whose count is 0 gives an empty range and is
            ' skipped.
            For station = 1 To RoundingModule.SideShotStationCount
                For row = 0 To RoundingModule.ShotsPerStation(station) - 1
                    ' Map x to screen. Example: Width 400, ViewSpan 100, ViewLeftE 0, ZoomFactor 1, map x 25
                    ' gives 100.
                    boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.SideShotEast(row, station) - SurveyCalculator.ViewLeftE))
                    ' Screen y is flipped so larger map y is higher on screen. Example: Height
                    ' 400, ViewSpan 100, ViewBottomN 0, ZoomFactor 1, map y 25 gives 400 - 100 = 300.
                    boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.SideShotNorth(row, station) - SurveyCalculator.ViewBottomN))
                    ' The hit box spans 20 * PixelScale and starts 6 * PixelScale left of and above
                    ' the point. Example: PixelScale 1, point (100, 50) gives x 94..114 and y
                    ' 44..64.
                    boxLeft = boxLeft - PixelScale * 6
                    boxTop = boxTop - PixelScale * 6
                    ' Only the right edge is stored. The bottom edge is computed inline in the
                    ' test below as boxTop + PixelScale * 20.
                    boxRight = boxLeft + PixelScale * 20

                    ' Edges are excluded. The reversed comparisons still match when PixelScale is
                    ' negative and the box bounds swap.
                    If ((tapX > boxLeft And tapX < boxRight) Or (tapX < boxLeft And tapX > boxRight)) And ((tapY > boxTop And tapY < boxTop + PixelScale * 20) Or (tapY < boxTop And tapY > boxTop + PixelScale * 20)) Then
                        ' Outside the plot-building modes every hit is ringed except in "move";
                        ' inside them, only once ShowMarkers is set.
                        If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                            ' In "move" a hit is still reported and the outputs are set, but
                            ' nothing is drawn.
                            If SurveyCalculator.CurrentCommand <> "move" Then
                                ' The wide circle spans 9 * PixelScale, starting 5 * PixelScale left
                                ' of and above the point.
                                DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1), CInt(boxTop + PixelScale * 1), CInt(PixelScale * 9), CInt(PixelScale * 9))
                            End If
                        Else
                            ' Inside the plot-building modes, the hit still counts when
                            ' ShowMarkers is False; only the ring is withheld.
                            If SurveyCalculator.ShowMarkers Then
                                ' Ring geometry example: PixelScale 1, point at screen (100, 50)
                                ' gives a box top-left of (94, 44), so the 9 by 9 circle starts at
                                ' (95, 45).
                                DrawWideHighlightCircle(CInt(boxLeft + PixelScale * 1), CInt(boxTop + PixelScale * 1), CInt(PixelScale * 9), CInt(PixelScale * 9))
                            End If
                        End If
                        ' The outputs are set only here, so a caller can rely on shotRow,
                        ' shotStation and hitName only when the function returns True.
                        found = True
                        shotRow = row
                        shotStation = station
                        hitName = RoundingModule.SideShotNames(row, station)
                        ' The jump leaves both loops at once, so the first match in scan order
                        ' wins: the lowest station first, then the lowest row within it.
                        ' Overlapping boxes never report a later point.
                        GoTo 16
                    End If

                Next row
            Next station

        End If

16:

        Return found

    End Function
    ''' <summary>
    ''' Draws a line in IndianRedPen. HitTestParcel uses it in "delplang" mode to link a marker to
    ''' its vertices.
    ''' </summary>
    Public Sub DrawRedHighlightLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)


        ' Drawing goes to a fresh Graphics for the form surface and is not kept, so the next
        ' repaint of that area erases it. The previous one is released first.
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        ' Coordinates are form-client pixels, because the Graphics comes from the form rather than
        ' from CanvasPicture.
        SurveyCalculator.SelectionGraphics.DrawLine(SurveyCalculator.IndianRedPen, x1, y1, x2, y2)

    End Sub
    ''' <summary>
    ''' Same as DrawRedHighlightLine but with MagentaPen. HitTestParcel uses it in every mode other
    ''' than "delplang".
    ''' </summary>
    Public Sub DrawHighlightLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawLine(SurveyCalculator.MagentaPen, x1, y1, x2, y2)
    End Sub
    ''' <summary>
    ''' DrawEllipse takes x, y, width and height, so x2 and y2 are the size, not a second corner.
    ''' HitTestParcel passes 9, 9 with a top-left of boxLeft + 1. For a marker at screen (100, 50),
    ''' that draws a 9-pixel circle from (95, 45) to (104, 59)... more precisely spanning x 95..104
    ''' and y 45..54.
    ''' </summary>
    Public Sub DrawHighlightCircle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawEllipse(SurveyCalculator.MagentaPen, x1, y1, x2, y2)

    End Sub
    ''' <summary>
    ''' Wide-pen version of DrawHighlightCircle, drawn with MagentaPenWide. HitTestSideShot uses it
    ''' for its rings.
    ''' </summary>
    Public Sub DrawWideHighlightCircle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        If SurveyCalculator.SelectionGraphics IsNot Nothing Then SurveyCalculator.SelectionGraphics.Dispose()
        SurveyCalculator.SelectionGraphics = Me.CreateGraphics
        SurveyCalculator.SelectionGraphics.DrawEllipse(SurveyCalculator.MagentaPenWide, x1, y1, x2, y2)
    End Sub
    ''' <summary>
    ''' Enters "total" mode and resets the per-plot arrays at index TotalParcelCount, which is the
    ''' slot for the plot about to be built. That slot is also the last one scanned by
    ''' HitTestParcel's plot loop.
    ''' </summary>
    Private Sub menuTotal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles menuTotal.Click


        menuTotal.Checked = True
        SurveyCalculator.CurrentCommand = "total"
        DisableEditControls()
        ' label1 shows the prompt for choosing the first pin, and label2 is cleared so no text
        ' from a previous mode remains.
        Me.label1.Text = "ขึ้นรูปแปลงรวม เลือกหมุดแรก "
        Me.label2.Text = ""
        ' ParcelStep restarts at 1 for the new plot, and KeepView is set to 1.
        SurveyCalculator.ParcelStep = 1
        SurveyCalculator.KeepView = 1
        ' The plot being built starts with one corner, so HitTestParcel draws at most one boundary
        ' line for it.
        SurveyCalculator.TotalVertexCount(SurveyCalculator.TotalParcelCount) = 1
        ' select1, select2 and select3 are all reset to 0 together in this handler.
        SurveyCalculator.select1 = 0
        ' Clearing TotalSelectable for the plot being built keeps HitTestParcel from returning it as a
        ' hit.
        SurveyCalculator.TotalSelectable(SurveyCalculator.TotalParcelCount) = 0
        SurveyCalculator.select2 = 0
        SurveyCalculator.select3 = 0
        ' MenuItem14 and MenuItem13 are made visible on entering this mode.
        Me.MenuItem14.Visible = True
        Me.MenuItem13.Visible = True
        ' The label position of the new plot is reset to map (0, 0). Until it is set,
        ' HitTestParcel places this plot's marker box at the map origin. Example: ZoomFactor 1,
        ' ViewLeftE 0, ViewBottomN 0, Height 400 puts the box at x -6..14 and y 394..414.
        SurveyCalculator.TotalLabelN(SurveyCalculator.TotalParcelCount) = 0
        SurveyCalculator.TotalLabelE(SurveyCalculator.TotalParcelCount) = 0
        ' With ShowMarkers False, the hit tests draw no highlight in "total" mode until ShowMarkers is set,
        ' while still reporting hits.
        SurveyCalculator.ShowMarkers = False
    End Sub
    ''' <summary>
    ''' Hit test over three kinds of marker in a fixed order: area starts first, then plot start
    ''' pins, then holes. The first selectable hit ends the search. hitKind gives the kind (3 for an
    ''' area, 1 for a plot, 2 for a hole) and hitParcel its index. On a miss it returns False and leaves
    ''' hitParcel and hitKind unchanged.
    ''' </summary>
    Function HitTestParcel(ByVal tapX As Integer, ByVal tapY As Integer, ByRef hitParcel As Integer, ByRef hitKind As Integer, ByVal flag As Boolean) As Boolean
        '------------------------------------------------------------
        Dim parcel As Integer
        Dim vertex As Integer
        ' found is set only when a selectable hit is accepted. Box hits on inactive or
        ' unselectable markers may still draw, but they leave it False.
        Dim found As Boolean
        Dim boxLeft As Double
        Dim vertexX As Double
        Dim boxRight As Double
        Dim boxTop As Double
        Dim vertexY As Double
        Dim boxBottom As Double

        ' Area markers are scanned first. An accepted area hit jumps past the plot and hole loops,
        ' so it takes priority over any marker of those kinds under the same tap.
        For parcel = 1 To SurveyCalculator.RemainParcelCount 'check เลือกพื้นทั้งหมดแล้วกดลบ
            ' Areas are hit-tested at their label position (RemainLabelE, RemainLabelN), not at
            ' their vertices.
            boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainLabelE(parcel) - SurveyCalculator.ViewLeftE))
            boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainLabelN(parcel) - SurveyCalculator.ViewBottomN))
            ' Unlike HitTestSideShot, this box is a fixed 20 pixels and is not scaled by PixelScale.
            boxLeft = boxLeft - 6
            boxTop = boxTop - 6
            boxRight = boxLeft + 20
            ' Example: a label at screen (100, 50) gives a box of x 94..114 and y 44..64. The
            ' edges are excluded, so a tap at exactly x 94 misses.
            boxBottom = boxTop + 20

            If ((tapX > boxLeft And tapX < boxRight) Or (tapX < boxLeft And tapX > boxRight)) And ((tapY > boxTop And tapY < boxBottom) Or (tapY < boxTop And tapY > boxBottom)) Then
                ' Outside the plot-building modes, the start marker and its lines are drawn for
                ' any active hit. Inside them, drawing waits until ShowMarkers is set and the mode is not
                ' "move".
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    ' Outside the plot-building modes the circle needs only RemainActive.
                    ' Selectability is not checked here, so an unselectable area can be ringed
                    ' without being returned.
                    If SurveyCalculator.RemainActive(parcel) <> 0 Then
                        DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                    End If
                    ' Vertices are 1-based. Each one is mapped to screen with the same transform
                    ' as the label, and a line is drawn from the label to it, giving a fan of
                    ' lines.
                    For vertex = 1 To SurveyCalculator.RemainVertexCount(parcel)
                        vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                        vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                        ' "delplang" selects red lines. Every other mode gets magenta lines.
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.RemainActive(parcel) <> 0 Then
                                ' Lines run from the marker's screen point, since boxLeft + 6 undoes
                                ' the box offset.
                                DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        Else
                            If SurveyCalculator.RemainActive(parcel) <> 0 Then
                                DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        End If
                    Next vertex
                Else
                    ' In "total", "seperate" and "remain", nothing is drawn until ShowMarkers is
                    ' set, and never in "move". The hit test below still runs either way.
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            ' Inside these modes the circle also requires RemainSelectable, unlike
                            ' the branch above, which checks only RemainActive.
                            If SurveyCalculator.RemainActive(parcel) <> 0 And SurveyCalculator.RemainSelectable(parcel) <> 0 Then
                                DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                            End If
                            For vertex = 1 To SurveyCalculator.RemainVertexCount(parcel)
                                vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                                vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.RemainActive(parcel) <> 0 Then
                                        DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                Else
                                    If SurveyCalculator.RemainActive(parcel) <> 0 Then
                                        DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                End If
                            Next vertex
                        End If
                    End If
                End If

                ' Both flags must be nonzero for the tap to count. Otherwise the scan goes on to
                ' later areas and to the other kinds, even though this box was hit.
                If SurveyCalculator.RemainActive(parcel) <> 0 And SurveyCalculator.RemainSelectable(parcel) <> 0 Then
                    found = True
                    ' 3 marks an area. The caller tells the kinds apart only by this code, since
                    ' hitParcel indexes a different array set for each kind.
                    hitKind = 3
                    hitParcel = parcel
                    ' Jumping to 27 skips the remaining loops, so the first accepted marker
                    ' decides the result.
                    GoTo 27
                End If
            End If
        Next parcel

        ' Plot start pins are scanned second, including index TotalParcelCount. menuTotal_Click
        ' sets TotalSelectable to 0 for that slot, so the plot being built is drawn but never
        ' returned.
        For parcel = 1 To SurveyCalculator.TotalParcelCount
            boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalLabelE(parcel) - SurveyCalculator.ViewLeftE))
            boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalLabelN(parcel) - SurveyCalculator.ViewBottomN))
            boxLeft = boxLeft - 6
            boxTop = boxTop - 6
            boxRight = boxLeft + 20
            boxBottom = boxTop + 20

            If ((tapX > boxLeft And tapX < boxRight) Or (tapX < boxLeft And tapX > boxRight)) And ((tapY > boxTop And tapY < boxBottom) Or (tapY < boxTop And tapY > boxBottom)) Then
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    ' Ringed here on TotalActive alone. In the plot-building branch below,
                    ' TotalSelectable is also required.
                    If SurveyCalculator.TotalActive(parcel) <> 0 Then
                        DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                    End If
                    ' For the plot being built, TotalVertexCount starts at 1 from menuTotal_Click,
                    ' so at most one line is drawn from its pin.
                    For vertex = 1 To SurveyCalculator.TotalVertexCount(parcel)
                        vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                        vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.TotalActive(parcel) <> 0 Then
                                DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        Else
                            If SurveyCalculator.TotalActive(parcel) <> 0 Then
                                DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        End If
                    Next vertex
                Else
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            ' Within the plot-building modes, the pin of an unselectable plot gets
                            ' no circle, but its vertex lines are still drawn when it is active.
                            If SurveyCalculator.TotalActive(parcel) <> 0 And SurveyCalculator.TotalSelectable(parcel) <> 0 Then
                                DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                            End If
                            For vertex = 1 To SurveyCalculator.TotalVertexCount(parcel)
                                vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                                vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.TotalActive(parcel) <> 0 Then
                                        DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                Else
                                    If SurveyCalculator.TotalActive(parcel) <> 0 Then
                                        DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                End If
                            Next vertex
                        End If
                    End If
                End If

                ' 1 marks a plot. The rule for accepting a hit matches the area loop, using the
                ' Total arrays.
                If SurveyCalculator.TotalActive(parcel) <> 0 And SurveyCalculator.TotalSelectable(parcel) <> 0 Then
                    found = True
                    hitKind = 1
                    hitParcel = parcel
                    GoTo 27
                End If
            End If
        Next parcel

        ' Holes are scanned last, so a hole is returned only when no area or plot marker accepted
        ' the tap.
        For parcel = 1 To SurveyCalculator.SeparateParcelCount
            boxLeft = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateLabelE(parcel) - SurveyCalculator.ViewLeftE))
            boxTop = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateLabelN(parcel) - SurveyCalculator.ViewBottomN))
            boxLeft = boxLeft - 6
            boxTop = boxTop - 6
            boxRight = boxLeft + 20
            boxBottom = boxTop + 20

            If ((tapX > boxLeft And tapX < boxRight) Or (tapX < boxLeft And tapX > boxRight)) And ((tapY > boxTop And tapY < boxBottom) Or (tapY < boxTop And tapY > boxBottom)) Then
                If SurveyCalculator.CurrentCommand <> "total" And SurveyCalculator.CurrentCommand <> "seperate" And SurveyCalculator.CurrentCommand <> "remain" Then
                    ' For holes, SeparateNumber plays the part the Selectable arrays play for the
                    ' other kinds. Both the circle and the hit require it to be nonzero.
                    If SurveyCalculator.SeparateActive(parcel) <> 0 And SurveyCalculator.SeparateNumber(parcel) <> 0 Then
                        DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                    End If
                    For vertex = 1 To SurveyCalculator.SeparateVertexCount(parcel)
                        vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                        vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                        If SurveyCalculator.CurrentCommand = "delplang" Then
                            If SurveyCalculator.SeparateActive(parcel) <> 0 Then
                                DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        Else
                            If SurveyCalculator.SeparateActive(parcel) <> 0 Then
                                DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                            End If
                        End If
                    Next vertex
                Else
                    If SurveyCalculator.ShowMarkers Then
                        If SurveyCalculator.CurrentCommand <> "move" Then
                            If SurveyCalculator.SeparateActive(parcel) <> 0 And SurveyCalculator.SeparateNumber(parcel) <> 0 Then
                                DrawHighlightCircle(CInt(boxLeft + 1), CInt(boxTop + 1), 9, 9)
                            End If
                            For vertex = 1 To SurveyCalculator.SeparateVertexCount(parcel)
                                vertexX = SurveyCalculator.ZoomFactor * (CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(parcel, vertex) - SurveyCalculator.ViewLeftE))
                                vertexY = SurveyCalculator.ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(parcel, vertex) - SurveyCalculator.ViewBottomN))
                                If SurveyCalculator.CurrentCommand = "delplang" Then
                                    If SurveyCalculator.SeparateActive(parcel) <> 0 Then
                                        DrawRedHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                Else
                                    If SurveyCalculator.SeparateActive(parcel) <> 0 Then
                                        DrawHighlightLine(CInt(boxLeft + 6), CInt(boxTop + 6), CInt(vertexX), CInt(vertexY))
                                    End If
                                End If
                            Next vertex
                        End If
                    End If
                End If

                ' AndAlso short-circuits where the other loops use And. With two plain array reads
                ' the outcome is the same. 2 marks a hole.
                If SurveyCalculator.SeparateActive(parcel) <> 0 AndAlso SurveyCalculator.SeparateNumber(parcel) <> 0 Then
                    found = True
                    hitKind = 2
                    hitParcel = parcel
                    GoTo 27
                End If
            End If
        Next parcel


27:

        ' Reached by falling out of all three loops or by GoTo 27. hitParcel and hitKind are
        ' written only on an accepted hit.
        Return found

    End Function
End Class
