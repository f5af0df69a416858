Imports System.Drawing.Imaging

Partial Public Class Ӗ
    Inherits Form

    Public Sub SaveImage(ByVal pixelsPerUnit As Double, ByVal scaleText As String)
        Dim bmp As Bitmap
        bmp = New Bitmap(ImageWidth, ImageHeight)
        Dim g As Graphics
        g = Graphics.FromImage(bmp)
        Dim redPen As Pen
        redPen = New Pen(Color.Red)
        Dim scaleFactor As Single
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

        g.Clear(Color.White)

        SurveyCalculator.MinEast = 0
        SurveyCalculator.MinNorth = 0
        SurveyCalculator.MaxEast = 0
        SurveyCalculator.MaxNorth = 0

        If RoundingModule.IntSlotL > 0 Then
            SurveyCalculator.MinEast = RoundingModule.MatrixJ(0, 1)
            SurveyCalculator.MinNorth = RoundingModule.MatrixK(0, 1)
            SurveyCalculator.MaxEast = RoundingModule.MatrixJ(0, 1)
            SurveyCalculator.MaxNorth = RoundingModule.MatrixK(0, 1)
            For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
                For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
                    If Not (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) < SurveyCalculator.MaxEast) Then
                        SurveyCalculator.MaxEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
                    End If
                    If Not (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) > SurveyCalculator.MinEast) Then
                        SurveyCalculator.MinEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
                    End If
                    If Not (RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) < SurveyCalculator.MaxNorth) Then
                        SurveyCalculator.MaxNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
                    End If
                    If RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.MinNorth Then
                        SurveyCalculator.MinNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
                    End If
                Next
            Next
        End If

        If SurveyCalculator.LayerCount50 > 0 Then
            If SurveyCalculator.LayerCount50 = 1 And RoundingModule.IntSlotG < 2 And RoundingModule.IntSlotI = 0 Then
                If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
                    SurveyCalculator.MinEast = RoundingModule.MatrixJ(1, 50)
                    SurveyCalculator.MinNorth = RoundingModule.MatrixK(1, 50)
                    SurveyCalculator.MaxEast = RoundingModule.MatrixJ(1, 50) + RoundingModule.MatrixJ(1, 50) / 5
                    SurveyCalculator.MaxNorth = RoundingModule.MatrixK(1, 50) + RoundingModule.MatrixK(1, 50) / 5
                End If
            Else
                If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
                    If SurveyCalculator.MinEast = 0 Then
                        SurveyCalculator.MinEast = RoundingModule.MatrixJ(1, 50)
                    End If
                    If SurveyCalculator.MinNorth = 0 Then
                        SurveyCalculator.MinNorth = RoundingModule.MatrixK(1, 50)
                    End If
                    If SurveyCalculator.MaxEast = 0 Then
                        SurveyCalculator.MaxEast = RoundingModule.MatrixJ(1, 50)
                    End If
                    If SurveyCalculator.MaxNorth = 0 Then
                        SurveyCalculator.MaxNorth = RoundingModule.MatrixK(1, 50)
                    End If
                    For RoundingModule.IntSlotF = 1 To SurveyCalculator.LayerCount50
                        If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) >= SurveyCalculator.MaxEast Then
                            SurveyCalculator.MaxEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
                        End If
                        If Not (RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) > SurveyCalculator.MinEast) Then
                            SurveyCalculator.MinEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
                        End If
                        If Not (RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) < SurveyCalculator.MaxNorth) Then
                            SurveyCalculator.MaxNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
                        End If
                        If Not (RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) > SurveyCalculator.MinNorth) Then
                            SurveyCalculator.MinNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
                        End If
                    Next
                End If
            End If
        End If

        If SurveyCalculator.LayerCount59 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount59 - 1, 59)
        End If
        If SurveyCalculator.LayerCount58 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount58 - 1, 58)
        End If
        If SurveyCalculator.LayerCount57 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount57 - 1, 57)
        End If
        If SurveyCalculator.LayerCount56 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount56 - 1, 56)
        End If
        If SurveyCalculator.LayerCount55 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount55 - 1, 55)
        End If
        If SurveyCalculator.LayerCount54 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount54 - 1, 54)
        End If
        If SurveyCalculator.LayerCount53 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount53 - 1, 53)
        End If
        If SurveyCalculator.LayerCount52 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount52 - 1, 52)
        End If
        If SurveyCalculator.LayerCount51 > 1 Then
            ComputeExtremes(SurveyCalculator.LayerCount51 - 1, 51)
        End If

        originEast = SurveyCalculator.MinEast - ((ImageWidth / pixelsPerUnit) - (SurveyCalculator.MaxEast - SurveyCalculator.MinEast)) / 2
        originNorth = SurveyCalculator.MinNorth - ((ImageHeight / pixelsPerUnit) - (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth)) / 2

        If RoundingModule.IntSlotL > 0 Then
            For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
                For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
                    SurveyCalculator.ScreenX1 = pixelsPerUnit * (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                    SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1 - 0.03937007874015748 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03937007874015748 * ImageDpi), CInt(0.07874015748031496 * ImageDpi), CInt(0.07874015748031496 * ImageDpi))
                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                    currentChar = ""
                    charIndex = 1
                    firstPart = ""
                    secondPart = ""
                    hasDash = False
                    Do While currentChar <> "-"
                        currentChar = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), charIndex, 1)
                        If currentChar = "-" Then
                            dashIndex = charIndex
                            hasDash = True
                        ElseIf charIndex <= Len(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)) Then
                            charIndex = charIndex + 1
                        Else
                            Exit Do
                        End If
                    Loop
                    If hasDash Then
                        firstPart = RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE).Substring(0, dashIndex - 1)
                        secondPart = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), dashIndex + 1, Len(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)) - dashIndex)
                        g.DrawString(firstPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.CenterStringFormat)
                        g.DrawString(secondPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor - 1 * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                    Else
                        g.DrawString(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.LabelOffsetX(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.LabelOffsetY(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.CenterStringFormat)
                    End If
                Next
            Next
        End If

        If LinesMenuItem.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.LineCount
                If SurveyCalculator.LineVisible(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.LineVertexCount(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.LineEast(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.LineNorth(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.LineEast(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.LineNorth(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.LineEast(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.LineNorth(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.LineStyle(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.LineVertexCount(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.LineVertexCount(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.LineEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.LineNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.LineEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.LineNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.LineEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.LineNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.LineStyle(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.LineEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.LineNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.LineEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.LineNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    g.DrawLine(SurveyCalculator.RedPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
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

        If PlotsMenuItem.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.PlotCount
                If SurveyCalculator.PlotVisible(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.PlotVertexCount(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.PlotEast(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.PlotEast(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.PlotEast(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.PlotArea(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, 1), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, 2), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
                            End If
                        End If
                    ElseIf SurveyCalculator.PlotVertexCount(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.PlotVertexCount(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.PlotArea(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    SurveyCalculator.InsideFlag = 0
                                    SurveyCalculator.BoundaryFlag = 0
                                    TestPointInside(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.InsideFlag)
                                    If SurveyCalculator.InsideFlag = 1 Then
                                        GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    Else
                                        g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                        TestPointOnBoundary(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), CShort(RoundingModule.IntSlotF), SurveyCalculator.BoundaryFlag)
                                        If SurveyCalculator.BoundaryFlag = 0 Then
                                            GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        ElseIf SurveyCalculator.BoundaryFlag = 1 Then
                                            GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.PlotEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.PlotNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        End If
                                    End If
                                    g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ImageDpi), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    If SurveyCalculator.PlotLabelEast(RoundingModule.IntSlotF) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.PlotLabelEast(RoundingModule.IntSlotF) - originEast)
                        SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.PlotLabelNorth(RoundingModule.IntSlotF) - originNorth)
                        plotAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.PlotArea(RoundingModule.IntSlotF))
                        If SurveyCalculator.PlotNumber(RoundingModule.IntSlotF) = 0 And SurveyCalculator.PlotSubNumber(RoundingModule.IntSlotF) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.PlotNumber(RoundingModule.IntSlotF) & " (" & SurveyCalculator.PlotSubNumber(RoundingModule.IntSlotF) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        If ParcelsMenuItem.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.ParcelCount
                If SurveyCalculator.ParcelVisible(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.ParcelVertexCount(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.ParcelArea(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.ParcelVertexCount(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.ParcelVertexCount(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ParcelEast(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = ImageHeight - pixelsPerUnit * (SurveyCalculator.ParcelNorth(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.ParcelArea(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ImageDpi), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ImageDpi), CInt(0.06299212598425198 * ImageDpi), CInt(0.06299212598425198 * ImageDpi))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    If SurveyCalculator.ParcelLabelEast(RoundingModule.IntSlotF) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ParcelLabelEast(RoundingModule.IntSlotF) - originEast)
                        SurveyCalculator.ScreenY1 = ImageHeight - pixelsPerUnit * (SurveyCalculator.ParcelLabelNorth(RoundingModule.IntSlotF) - originNorth)
                        parcelAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.ParcelArea(RoundingModule.IntSlotF))
                        If SurveyCalculator.ParcelNumber(RoundingModule.IntSlotF) = 0 And SurveyCalculator.ParcelSubNumber(RoundingModule.IntSlotF) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.ParcelNumber(RoundingModule.IntSlotF) & " (" & SurveyCalculator.ParcelSubNumber(RoundingModule.IntSlotF) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        If SurveyCalculator.LayerCount59 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount59 - 1, 59)
        End If
        If SurveyCalculator.LayerCount58 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount58 - 1, 58)
        End If
        If SurveyCalculator.LayerCount57 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount57 - 1, 57)
        End If
        If SurveyCalculator.LayerCount56 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount56 - 1, 56)
        End If
        If SurveyCalculator.LayerCount55 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount55 - 1, 55)
        End If
        If SurveyCalculator.LayerCount54 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount54 - 1, 54)
        End If
        If SurveyCalculator.LayerCount53 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount53 - 1, 53)
        End If
        If SurveyCalculator.LayerCount52 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount52 - 1, 52)
        End If
        If SurveyCalculator.LayerCount51 > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount51 - 1, 51)
        End If
        If SurveyCalculator.LayerCount50 > 0 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.LayerCount50, 50)
        End If

        Dim largeFont As Font
        largeFont = New Font("tahoma", 24.0!, FontStyle.Regular)
        g.DrawString("มาตราส่วน   " & scaleText, largeFont, SurveyCalculator.BlackBrush, ImageWidth - 3 * ImageDpi, ImageHeight - 1.8 * ImageDpi, SurveyCalculator.CenterStringFormat)

        Dim saveDialog As SaveFileDialog
        saveDialog = New SaveFileDialog()
        saveDialog.Filter = "jpg (*.jpg)|*.jpg"
        Dim result As DialogResult
        result = saveDialog.ShowDialog()
        SurveyCalculator.SaveFileName = saveDialog.FileName
        Try
            Select Case result
                Case DialogResult.Cancel
                    MessageBox.Show("ยังไม่ได้บันทึก", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Case DialogResult.OK
                    bmp.Save(SurveyCalculator.SaveFileName, ImageFormat.Jpeg)
                    saveDialog.Dispose()
                    MessageBox.Show("บันทึกไฟล์ภาพ" & vbCrLf & "มาตราส่วน " & scaleText & vbCrLf & "เรียบร้อยแล้ว", "บันทึกไฟล์ภาพ", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            End Select
        Catch ex As Exception When Err.Number = 7
            MessageBox.Show("บันทึกไฟล์ภาพไม่สำเร็จ" & vbCrLf & "เนื่องจากหน่วยความจำ" & vbCrLf & "ในเครื่องเหลือน้อย" & vbCrLf & "ให้ปิดโปรแกรมอื่นๆให้หมดก่อน" & vbCrLf & "แล้วบันทึกไฟล์ภาพใหม่อีกครั้ง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Finally
            bmp.Dispose()
            g.Dispose()
        End Try
    End Sub
End Class
