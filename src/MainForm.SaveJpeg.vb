Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Renders the surveyed data into an off-screen bitmap of ImageWidth by ImageHeight pixels and
    ''' then offers to save it as a JPEG. The steps run in a fixed order. First the east/north
    ''' extent of the data is gathered into the shared SurveyCalculator Min/Max fields. Then a world
    ''' origin is derived that centres that extent on the image. After that come the tie markers,
    ''' the three parcel layers switched on by their menu items, the survey points, and last the
    ''' scale caption. pixelsPerUnit is pixels per ground unit; the image size is divided by it.
    ''' </summary>
    Public Sub SaveImage(ByVal pixelsPerUnit As Double, ByVal scaleText As String)
        Dim bmp As Bitmap
        ' The bitmap size comes from the form's ImageWidth and ImageHeight. Every pixel position
        ' below is measured against these, and ImageDpi turns physical sizes into pixels.
        bmp = New Bitmap(ImageWidth, ImageHeight)
        Dim g As Graphics
        g = Graphics.FromImage(bmp)
        Dim redPen As Pen
        redPen = New Pen(Color.Red)
        Dim scaleFactor As Single
        ' Fonts, pens and label offsets are multiplied by ImageDpi / 96, so the drawing keeps its
        ' physical size at any resolution. At 300 dpi the factor is 3.125, which gives a 25-point
        ' small font and a black pen about 3.1 pixels wide.
        scaleFactor = ImageDpi / 96
        Dim smallFont As Font
        smallFont = New Font("tahoma", 8 * scaleFactor, FontStyle.Regular)
        Dim blackPen As Pen
        blackPen = New Pen(Color.Black, 1 * scaleFactor)
        Dim originEast As Double
        Dim originNorth As Double
        Dim hasDash As Boolean
        Dim charIndex As Integer
        Dim dashIndex As Integer
        Dim currentChar As String
        Dim firstPart As String
        Dim secondPart As String
        Dim plotAreaText As String
        Dim parcelAreaText As String

        ' The canvas is filled with white first, so any pixel not drawn on later comes out white
        ' in the saved JPEG.
        g.Clear(Color.White)

        ' The extent is kept in shared fields and starts at zero. The known-point step below
        ' treats a bound that is still exactly zero as not yet set.
        SurveyCalculator.MinEast = 0
        SurveyCalculator.MinNorth = 0
        SurveyCalculator.MaxEast = 0
        SurveyCalculator.MaxNorth = 0

        ' Tie markers are stored per setup. Setup j runs from 1 to TieSetupCount, and its markers
        ' sit in rows 0 through TiesPerSetup(j) - 1. All four bounds are seeded from row 0 of
        ' setup 1, so comparisons start from a real marker rather than from zero.
        If RoundingModule.TieSetupCount > 0 Then
            SurveyCalculator.MinEast = RoundingModule.MarkerEast(0, 1)
            SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(0, 1)
            SurveyCalculator.MaxEast = RoundingModule.MarkerEast(0, 1)
            SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(0, 1)
            ' The loop counters are the module-level SharedLoopJ/SharedLoopI, not locals, so they
            ' hold their last values after each loop. Each of the four tests widens one bound on
            ' its own. Not (x < Max) behaves as x >= Max, so an equal value is simply reassigned.
            For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
                    If Not (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) < SurveyCalculator.MaxEast) Then
                        SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
                    End If
                    If Not (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) > SurveyCalculator.MinEast) Then
                        SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
                    End If
                    If Not (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) < SurveyCalculator.MaxNorth) Then
                        SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
                    End If
                    If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinNorth Then
                        SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
                    End If
                Next
            Next
        End If

        ' Known points live in column 50 of the marker arrays, in rows 1 to KnownPointCount. A
        ' value of -9999.99999 in a row's east cell keeps that row from being used as the seed.
        If SurveyCalculator.KnownPointCount > 0 Then
            ' A lone known point, with fewer than two traverses and no side-shot stations, gives
            ' no width or height. So a box is built from it: each maximum is pushed out by a fifth
            ' of the coordinate's magnitude. For a point at E 1000, N 2000 the box runs E
            ' 1000..1200 and N 2000..2400. This replaces any extent already taken from tie
            ' markers.
            If SurveyCalculator.KnownPointCount = 1 And RoundingModule.TraverseCount < 2 And RoundingModule.SideShotStationCount = 0 Then
                If RoundingModule.MarkerEast(1, 50) <> -9999.99999 Then
                    SurveyCalculator.MinEast = RoundingModule.MarkerEast(1, 50)
                    SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(1, 50)
                    SurveyCalculator.MaxEast = RoundingModule.MarkerEast(1, 50) + Math.Abs(RoundingModule.MarkerEast(1, 50)) / 5
                    SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(1, 50) + Math.Abs(RoundingModule.MarkerNorth(1, 50)) / 5
                End If
            Else
                ' Steps down to the first known row whose east value is not -9999.99999, going no
                ' further than KnownPointCount. If that last row also holds the value, the test
                ' below fails and the extent from tie markers is left as it is.
                Dim firstRow As Integer = 1
                Do While firstRow < SurveyCalculator.KnownPointCount And RoundingModule.MarkerEast(firstRow, 50) = -9999.99999
                    firstRow += 1
                Loop
                If RoundingModule.MarkerEast(firstRow, 50) <> -9999.99999 Then
                    ' Only bounds that are still zero are seeded from the first usable row, for
                    ' example when there were no tie setups. An extent already built from tie
                    ' markers is kept and only widened by the loop below.
                    If SurveyCalculator.MinEast = 0 Then
                        SurveyCalculator.MinEast = RoundingModule.MarkerEast(firstRow, 50)
                    End If
                    If SurveyCalculator.MinNorth = 0 Then
                        SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(firstRow, 50)
                    End If
                    If SurveyCalculator.MaxEast = 0 Then
                        SurveyCalculator.MaxEast = RoundingModule.MarkerEast(firstRow, 50)
                    End If
                    If SurveyCalculator.MaxNorth = 0 Then
                        SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(firstRow, 50)
                    End If
                    ' Widens the bounds over every known row, 1 to KnownPointCount. The >= and Not
                    ' (>) forms also fire on equal values, which leaves the bound unchanged.
                    For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
                        If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) >= SurveyCalculator.MaxEast Then
                            SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50)
                        End If
                        If Not (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) > SurveyCalculator.MinEast) Then
                            SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50)
                        End If
                        If Not (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) < SurveyCalculator.MaxNorth) Then
                            SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50)
                        End If
                        If Not (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) > SurveyCalculator.MinNorth) Then
                            SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50)
                        End If
                    Next
                End If
            End If
        End If

        ' Each computed-point group pairs a count with a fixed column of the marker arrays: 59 for
        ' PlacedPointCount down to 51 for WalkPointCount. A group is handed to ComputeExtremes
        ' with count - 1, and only when its count is above 1. These calls come before the origin
        ' is computed, so whatever they leave in the shared Min/Max fields decides where
        ' everything is placed.
        If SurveyCalculator.PlacedPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.PlacedPointCount - 1, 59)
        End If
        If SurveyCalculator.PerpPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.PerpPointCount - 1, 58)
        End If
        If SurveyCalculator.AngDistPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.AngDistPointCount - 1, 57)
        End If
        If SurveyCalculator.AzDistPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.AzDistPointCount - 1, 56)
        End If
        If SurveyCalculator.DistDistPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.DistDistPointCount - 1, 55)
        End If
        If SurveyCalculator.SplitOnePointCount > 1 Then
            ComputeExtremes(SurveyCalculator.SplitOnePointCount - 1, 54)
        End If
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.SplitTwoPointCount - 1, 53)
        End If
        If SurveyCalculator.IntervalPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.IntervalPointCount - 1, 52)
        End If
        If SurveyCalculator.WalkPointCount > 1 Then
            ComputeExtremes(SurveyCalculator.WalkPointCount - 1, 51)
        End If

        ' Centres the data horizontally. The image spans ImageWidth / pixelsPerUnit ground units,
        ' and half of the spare width goes on each side. Example: ImageWidth 3000, pixelsPerUnit
        ' 10, MinEast 1000 and MaxEast 1100 give a 300-unit window with 200 spare, so originEast
        ' is 900. MinEast then lands at pixel 1000 and MaxEast at pixel 2000. If the data is wider
        ' than the window, the origin moves past MinEast and the outer parts fall off the image.
        originEast = SurveyCalculator.MinEast - ((ImageWidth / pixelsPerUnit) - (SurveyCalculator.MaxEast - SurveyCalculator.MinEast)) / 2
        ' Same centring for north. Screen Y is ImageHeight minus the scaled offset, so north
        ' points up while bitmap rows grow downward. With ImageHeight 2000 and pixelsPerUnit 10, a
        ' point 50 units above originNorth lands on row 1500.
        originNorth = SurveyCalculator.MinNorth - ((ImageHeight / pixelsPerUnit) - (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth)) / 2

        If RoundingModule.TieSetupCount > 0 Then
            For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
                    ' Every world-to-pixel conversion in this method uses this pair of formulas.
                    ' Results go into the shared ScreenX1/ScreenY1, and ScreenX2/ScreenY2 for the
                    ' far end of a line, so after the method returns these fields hold the last
                    ' point drawn.
                    SurveyCalculator.ScreenX1 = pixelsPerUnit * (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originEast)
                    SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originNorth)
                    ' The marker symbol is a circle 0.0787 × ImageDpi pixels across (2/25.4 of an
                    ' inch), centred by subtracting half that width. A 1-pixel ellipse then marks
                    ' the centre. At 300 dpi the half-width is about 11.8 pixels and the diameter
                    ' 23.6, which CInt rounds to 24.
                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1 - 0.03937007874015748 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03937007874015748 * ImageDpi), CInt(0.07874015748031496 * ImageDpi), CInt(0.07874015748031496 * ImageDpi))
                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                    ' Splits the marker name at its first dash so it can be printed on two lines.
                    ' The scan reads 1-based characters with Mid. Once charIndex passes the end,
                    ' Mid returns an empty string and the Else branch leaves the loop. Names
                    ' without a dash, and empty names, therefore end with hasDash False and are
                    ' printed whole.
                    currentChar = ""
                    charIndex = 1
                    firstPart = ""
                    secondPart = ""
                    hasDash = False
                    Do While currentChar <> "-"
                        currentChar = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), charIndex, 1)
                        If currentChar = "-" Then
                            dashIndex = charIndex
                            hasDash = True
                        ElseIf charIndex <= Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) Then
                            charIndex = charIndex + 1
                        Else
                            Exit Do
                        End If
                    Loop
                    If hasDash Then
                        ' Substring counts from 0 while dashIndex counts from 1, so dashIndex - 1
                        ' characters come before the dash. For "A12-3", dashIndex is 4, firstPart
                        ' is "A12" and secondPart is "3". Any later dashes stay inside secondPart.
                        firstPart = RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ).Substring(0, dashIndex - 1)
                        secondPart = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), dashIndex + 1, Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) - dashIndex)
                        ' Each label sits at the marker's pixel plus that marker's own
                        ' MarkerLabelDx/MarkerLabelDy, scaled by scaleFactor. The second half of a
                        ' split name goes 10 × scaleFactor lower and 1 × scaleFactor further left.
                        g.DrawString(firstPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor, SurveyCalculator.CenterStringFormat)
                        g.DrawString(secondPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor - 1 * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                    Else
                        g.DrawString(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) * scaleFactor, SurveyCalculator.CenterStringFormat)
                    End If
                Next
            Next
        End If

        ' The total-parcel layer is drawn only when menuTotal is checked, and only parcels whose
        ' TotalActive value is 1 are drawn. A two-vertex parcel is one segment. Larger ones are
        ' drawn as a chain from vertex 1 to the last vertex, with no closing segment added here.
        If menuTotal.Checked Then
            For RoundingModule.SharedLoopI = 1 To SurveyCalculator.TotalParcelCount
                If SurveyCalculator.TotalActive(RoundingModule.SharedLoopI) = 1 Then
                    If SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) = 2 Then
                        ' A segment is drawn only if its end vertex has both a nonzero east and a
                        ' nonzero north. The start vertex is not tested.
                        If SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 2) - originNorth)
                            ' Parcels with zero area use MagentaPenHeavy and the rest use
                            ' BlackPenHeavy. Two-vertex parcels in this layer get no offset line
                            ' or vertex marks.
                            If SurveyCalculator.TotalArea(RoundingModule.SharedLoopI) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) > 2 Then
                        ' The loop runs vertex j to vertex j + 1 for j up to TotalVertexCount - 1,
                        ' so the last vertex is only ever an end point. The loop reuses the shared
                        ' SharedLoopJ counter.
                        For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) - 1
                            If SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originNorth)
                                If SurveyCalculator.TotalArea(RoundingModule.SharedLoopI) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    ' The shift for the red companion line comes from the shared
                                    ' OffsetX/OffsetY. These are handed to GetQuadrantSigns
                                    ' together with CalculateBearing's result for the edge from
                                    ' vertex j to vertex j + 1.
                                    GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    ' The red line is the edge moved by OffsetX and OffsetY times
                                    ' 0.3 / 25.4 × ImageDpi pixels, which is half of 0.6. An
                                    ' offset of 1 at 300 dpi moves it about 3.5 pixels. It is
                                    ' drawn after the black edge, so it lies on top where they
                                    ' overlap.
                                    g.DrawLine(SurveyCalculator.RedPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
                                    ' White disks 0.063 × ImageDpi across, about 19 pixels at 300
                                    ' dpi, are painted over both ends after the lines. This clears
                                    ' the line ends around each vertex. The 1-pixel dots drawn
                                    ' next mark the exact vertex, so reordering these calls would
                                    ' either hide the dots or leave the lines running into the
                                    ' vertices.
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' The separate-parcel layer is shown when mnBuatPlangSeparate is checked. It walks parcels
        ' the same way as the total layer, but its offset line is green and the side of the shift
        ' depends on tests against other parcels.
        If mnBuatPlangSeparate.Checked Then
            For RoundingModule.SharedLoopI = 1 To SurveyCalculator.SeparateParcelCount
                If SurveyCalculator.SeparateActive(RoundingModule.SharedLoopI) = 1 Then
                    If SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) = 2 Then
                        If SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2) - originNorth)
                            If SurveyCalculator.SeparateArea(RoundingModule.SharedLoopI) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                ' A two-vertex parcel with nonzero area gets only the green offset
                                ' line, with the shift chosen through GetQuadrantSignsAlt. No
                                ' black edge is drawn for it.
                                GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 1), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
                            End If
                        End If
                    ElseIf SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) > 2 Then
                        For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) - 1
                            If SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originNorth)
                                If SurveyCalculator.SeparateArea(RoundingModule.SharedLoopI) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    ' Both flags are cleared for every edge, so a value left from
                                    ' the previous edge cannot carry over. InsideFlag is then
                                    ' handed to TestTotalParcelEdge along with the edge's end
                                    ' points, and only a value of 1 afterwards counts as inside.
                                    SurveyCalculator.InsideFlag = 0
                                    SurveyCalculator.BoundaryFlag = 0
                                    TestTotalParcelEdge(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.InsideFlag)
                                    ' An inside edge gets no black line, and GetQuadrantSignsAlt
                                    ' picks the shift. Any other edge is drawn in heavy black and
                                    ' then checked with TestSeparateParcelEdge, which receives the
                                    ' parcel index and BoundaryFlag. A BoundaryFlag of 0
                                    ' afterwards selects GetQuadrantSigns and a 1 selects
                                    ' GetQuadrantSignsAlt.
                                    If SurveyCalculator.InsideFlag = 1 Then
                                        GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    Else
                                        g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                        ' CShort throws an OverflowException if the parcel index
                                        ' ever exceeds 32767.
                                        TestSeparateParcelEdge(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), CShort(RoundingModule.SharedLoopI), SurveyCalculator.BoundaryFlag)
                                        If SurveyCalculator.BoundaryFlag = 0 Then
                                            GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        ElseIf SurveyCalculator.BoundaryFlag = 1 Then
                                            GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        End If
                                    End If
                                    ' Every nonzero-area edge in this layer ends with the green
                                    ' offset line, the white disks and the vertex dots, whichever
                                    ' branch set the offsets.
                                    g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    ' A label is drawn only when the label's east coordinate is nonzero. If the
                    ' land number and survey page are both 0, only AreaDashText is printed at the
                    ' label point. Otherwise "LandNo (SurveyPage)" is printed there and
                    ' AreaDashText goes 10 × scaleFactor lower. Land number 12 on page 3 builds
                    ' "12 (3)" before ToThaiDigits is applied.
                    If SurveyCalculator.SeparateLabelE(RoundingModule.SharedLoopI) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.SeparateLabelE(RoundingModule.SharedLoopI) - originEast)
                        SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.SeparateLabelN(RoundingModule.SharedLoopI) - originNorth)
                        plotAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.SeparateArea(RoundingModule.SharedLoopI))
                        If SurveyCalculator.SeparateLandNo(RoundingModule.SharedLoopI) = 0 And SurveyCalculator.SeparateSurveyPage(RoundingModule.SharedLoopI) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.SeparateLandNo(RoundingModule.SharedLoopI) & " (" & SurveyCalculator.SeparateSurveyPage(RoundingModule.SharedLoopI) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        ' The remaining-parcel layer is shown when mnBuatPlangRamim is checked. It follows the
        ' total layer's walk and zero-area rule, but draws edges with the thin, resolution-scaled
        ' blackPen and adds no offset line.
        If mnBuatPlangRamim.Checked Then
            For RoundingModule.SharedLoopI = 1 To SurveyCalculator.RemainParcelCount
                If SurveyCalculator.RemainActive(RoundingModule.SharedLoopI) = 1 Then
                    If SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) = 2 Then
                        If SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 2) - originNorth)
                            If SurveyCalculator.RemainArea(RoundingModule.SharedLoopI) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) > 2 Then
                        For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) - 1
                            If SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - originNorth)
                                If SurveyCalculator.RemainArea(RoundingModule.SharedLoopI) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    ' Same order as the other layers: the edge first, then white
                                    ' disks over both ends, then the 1-pixel vertex dots.
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    ' Labels follow the same rule as the separate layer. A nonzero label east is
                    ' required, and the number-and-page line appears only when either value is
                    ' nonzero.
                    If SurveyCalculator.RemainLabelE(RoundingModule.SharedLoopI) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.RemainLabelE(RoundingModule.SharedLoopI) - originEast)
                        SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.RemainLabelN(RoundingModule.SharedLoopI) - originNorth)
                        parcelAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.RemainArea(RoundingModule.SharedLoopI))
                        If SurveyCalculator.RemainLandNo(RoundingModule.SharedLoopI) = 0 And SurveyCalculator.RemainSurveyPage(RoundingModule.SharedLoopI) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.RemainLandNo(RoundingModule.SharedLoopI) & " (" & SurveyCalculator.RemainSurveyPage(RoundingModule.SharedLoopI) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        ' Points are drawn after all parcel layers, so their symbols sit on top of the edges. Each
        ' group passes count - 1 and the same column used for the extent. It also passes the
        ' bitmap, the graphics object and the origin, so DrawExportPoints places points with the
        ' same mapping as everything else.
        If SurveyCalculator.PlacedPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.PlacedPointCount - 1, 59)
        End If
        If SurveyCalculator.PerpPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.PerpPointCount - 1, 58)
        End If
        If SurveyCalculator.AngDistPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.AngDistPointCount - 1, 57)
        End If
        If SurveyCalculator.AzDistPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.AzDistPointCount - 1, 56)
        End If
        If SurveyCalculator.DistDistPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.DistDistPointCount - 1, 55)
        End If
        If SurveyCalculator.SplitOnePointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.SplitOnePointCount - 1, 54)
        End If
        If SurveyCalculator.SplitTwoPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.SplitTwoPointCount - 1, 53)
        End If
        If SurveyCalculator.IntervalPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.IntervalPointCount - 1, 52)
        End If
        If SurveyCalculator.WalkPointCount > 1 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.WalkPointCount - 1, 51)
        End If
        ' Known points are drawn last and are passed their full KnownPointCount, not count - 1,
        ' whenever at least one exists.
        If SurveyCalculator.KnownPointCount > 0 Then
            DrawExportPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.KnownPointCount, 50)
        End If

        Dim largeFont As Font
        ' The caption font is a fixed 24 points and is not multiplied by scaleFactor, unlike the
        ' small font. On the next line its anchor is 3 × ImageDpi pixels from the right edge and
        ' 1.8 × ImageDpi pixels from the bottom, which is 3 and 1.8 inches at the image
        ' resolution.
        largeFont = New Font("tahoma", 24.0!, FontStyle.Regular)
        g.DrawString("มาตราส่วน   " & scaleText, largeFont, SurveyCalculator.BlackBrush, ImageWidth - 3 * ImageDpi, ImageHeight - 1.8 * ImageDpi, SurveyCalculator.CenterStringFormat)

        Dim saveDialog As SaveFileDialog
        saveDialog = New SaveFileDialog()
        saveDialog.Filter = "jpg (*.jpg)|*.jpg"
        Dim result As DialogResult
        result = saveDialog.ShowDialog()
        ' SaveFileName is assigned before the dialog result is checked, so it is overwritten even
        ' when the user cancels.
        SurveyCalculator.SaveFileName = saveDialog.FileName
        ' Cancel shows a "not saved" notice. OK writes the bitmap as JPEG to the chosen path and
        ' confirms with the scale text. Only exceptions for which Err.Number is 7, Visual Basic's
        ' out-of-memory code, are caught; they get a message asking the user to close other
        ' programs and save again. Any other exception propagates after the Finally block has run.
        Try
            Select Case result
                Case DialogResult.Cancel
                    MessageBox.Show("ยังไม่ได้บันทึก", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Case DialogResult.OK
                    bmp.Save(SurveyCalculator.SaveFileName, ImageFormat.Jpeg)
                    MessageBox.Show("บันทึกไฟล์ภาพ" & vbCrLf & "มาตราส่วน " & scaleText & vbCrLf & "เรียบร้อยแล้ว", "บันทึกไฟล์ภาพ", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            End Select
        Catch ex As Exception When Err.Number = 7
            MessageBox.Show("บันทึกไฟล์ภาพไม่สำเร็จ" & vbCrLf & "เนื่องจากหน่วยความจำ" & vbCrLf & "ในเครื่องเหลือน้อย" & vbCrLf & "ให้ปิดโปรแกรมอื่นๆให้หมดก่อน" & vbCrLf & "แล้วบันทึกไฟล์ภาพใหม่อีกครั้ง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Finally
            ' Everything created in this method is disposed here, whether the save succeeded, was
            ' cancelled or failed with out-of-memory. The bitmap is no longer usable afterwards,
            ' so any further use of the image must happen before this point.
            bmp.Dispose()
            g.Dispose()
            saveDialog.Dispose()
            redPen.Dispose()
            blackPen.Dispose()
            smallFont.Dispose()
            largeFont.Dispose()
        End Try
    End Sub
End Class
