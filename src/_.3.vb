Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits Form

    Public Sub SaveImage(ByVal pixelsPerUnit As Double, ByVal scaleText As String)
        Dim bmp As Bitmap
        bmp = New Bitmap(GridWidth, GridHeight)
        Dim g As Graphics
        g = Graphics.FromImage(bmp)
        Dim redPen As Pen
        redPen = New Pen(Color.Red)
        Dim scaleFactor As Single
        scaleFactor = ClickTolerance / 96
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

        If SurveyCalculator.Column50Count > 0 Then
            If SurveyCalculator.Column50Count = 1 And RoundingModule.IntSlotG < 2 And RoundingModule.IntSlotI = 0 Then
                If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
                    SurveyCalculator.MinEast = RoundingModule.MatrixJ(1, 50)
                    SurveyCalculator.MinNorth = RoundingModule.MatrixK(1, 50)
                    SurveyCalculator.MaxEast = RoundingModule.MatrixJ(1, 50) + Math.Abs(RoundingModule.MatrixJ(1, 50)) / 5
                    SurveyCalculator.MaxNorth = RoundingModule.MatrixK(1, 50) + Math.Abs(RoundingModule.MatrixK(1, 50)) / 5
                End If
            Else
                Dim firstRow As Integer = 1
                Do While firstRow < SurveyCalculator.Column50Count And RoundingModule.MatrixJ(firstRow, 50) = -9999.99999
                    firstRow += 1
                Loop
                If RoundingModule.MatrixJ(firstRow, 50) <> -9999.99999 Then
                    If SurveyCalculator.MinEast = 0 Then
                        SurveyCalculator.MinEast = RoundingModule.MatrixJ(firstRow, 50)
                    End If
                    If SurveyCalculator.MinNorth = 0 Then
                        SurveyCalculator.MinNorth = RoundingModule.MatrixK(firstRow, 50)
                    End If
                    If SurveyCalculator.MaxEast = 0 Then
                        SurveyCalculator.MaxEast = RoundingModule.MatrixJ(firstRow, 50)
                    End If
                    If SurveyCalculator.MaxNorth = 0 Then
                        SurveyCalculator.MaxNorth = RoundingModule.MatrixK(firstRow, 50)
                    End If
                    For RoundingModule.IntSlotF = 1 To SurveyCalculator.Column50Count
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

        If SurveyCalculator.Column59Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column59Count - 1, 59)
        End If
        If SurveyCalculator.Column58Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column58Count - 1, 58)
        End If
        If SurveyCalculator.Column57Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column57Count - 1, 57)
        End If
        If SurveyCalculator.Column56Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column56Count - 1, 56)
        End If
        If SurveyCalculator.Column55Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column55Count - 1, 55)
        End If
        If SurveyCalculator.Column54Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column54Count - 1, 54)
        End If
        If SurveyCalculator.Column53Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column53Count - 1, 53)
        End If
        If SurveyCalculator.Column52Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column52Count - 1, 52)
        End If
        If SurveyCalculator.Column51Count > 1 Then
            ComputeExtremes(SurveyCalculator.Column51Count - 1, 51)
        End If

        originEast = SurveyCalculator.MinEast - ((GridWidth / pixelsPerUnit) - (SurveyCalculator.MaxEast - SurveyCalculator.MinEast)) / 2
        originNorth = SurveyCalculator.MinNorth - ((GridHeight / pixelsPerUnit) - (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth)) / 2

        If RoundingModule.IntSlotL > 0 Then
            For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
                For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
                    SurveyCalculator.ScreenX1 = pixelsPerUnit * (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                    SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1 - 0.03937007874015748 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 - 0.03937007874015748 * ClickTolerance), CInt(0.07874015748031496 * ClickTolerance), CInt(0.07874015748031496 * ClickTolerance))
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
                        g.DrawString(firstPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.CenterStringFormat)
                        g.DrawString(secondPart, smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor - 1 * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                    Else
                        g.DrawString(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.ScreenY1 + SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE) * scaleFactor, SurveyCalculator.CenterStringFormat)
                    End If
                Next
            Next
        End If

        If menuTotal.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡰ
                If SurveyCalculator.iu(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.ࡱ(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.ࡱ(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࡱ(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    g.DrawLine(SurveyCalculator.RedPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If mnBuatPlangSeparate.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡿ
                If SurveyCalculator.it(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.ࢀ(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance))
                            End If
                        End If
                    ElseIf SurveyCalculator.ࢀ(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࢀ(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    SurveyCalculator.InsideFlag = 0
                                    SurveyCalculator.BoundaryFlag = 0
                                    TestPointInside(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.InsideFlag)
                                    If SurveyCalculator.InsideFlag = 1 Then
                                        GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                    Else
                                        g.DrawLine(SurveyCalculator.BlackPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                        TestPointOnBoundary(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), CShort(RoundingModule.IntSlotF), SurveyCalculator.BoundaryFlag)
                                        If SurveyCalculator.BoundaryFlag = 0 Then
                                            GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        ElseIf SurveyCalculator.BoundaryFlag = 1 Then
                                            GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
                                        End If
                                    End If
                                    g.DrawLine(SurveyCalculator.GreenPen, CInt(SurveyCalculator.ScreenX1 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenX2 + SurveyCalculator.OffsetX / 2 * 0.6 / 25.4 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 + SurveyCalculator.OffsetY / 2 * 0.6 / 25.4 * ClickTolerance))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    If SurveyCalculator.ࢉ(RoundingModule.IntSlotF) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ࢉ(RoundingModule.IntSlotF) - originEast)
                        SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ia(RoundingModule.IntSlotF) - originNorth)
                        plotAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.ࢋ(RoundingModule.IntSlotF))
                        If SurveyCalculator.ࢍ(RoundingModule.IntSlotF) = 0 And SurveyCalculator.ࢎ(RoundingModule.IntSlotF) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.ࢍ(RoundingModule.IntSlotF) & " (" & SurveyCalculator.ࢎ(RoundingModule.IntSlotF) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        If mnBuatPlangRamim.Checked Then
            For RoundingModule.IntSlotF = 1 To SurveyCalculator.ib
                If SurveyCalculator.ࢠ(RoundingModule.IntSlotF) = 1 Then
                    If SurveyCalculator.ic(RoundingModule.IntSlotF) = 2 Then
                        If SurveyCalculator.ie(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, 2) <> 0 Then
                            SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ie(RoundingModule.IntSlotF, 1) - originEast)
                            SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.id(RoundingModule.IntSlotF, 1) - originNorth)
                            SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ie(RoundingModule.IntSlotF, 2) - originEast)
                            SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.id(RoundingModule.IntSlotF, 2) - originNorth)
                            If SurveyCalculator.im(RoundingModule.IntSlotF) = 0 Then
                                g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            Else
                                g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                            End If
                        End If
                    ElseIf SurveyCalculator.ic(RoundingModule.IntSlotF) > 2 Then
                        For RoundingModule.IntSlotE = 1 To SurveyCalculator.ic(RoundingModule.IntSlotF) - 1
                            If SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
                                SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originEast)
                                SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - originNorth)
                                SurveyCalculator.ScreenX2 = pixelsPerUnit * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originEast)
                                SurveyCalculator.ScreenY2 = GridHeight - pixelsPerUnit * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - originNorth)
                                If SurveyCalculator.im(RoundingModule.IntSlotF) = 0 Then
                                    g.DrawLine(SurveyCalculator.MagentaPenHeavy, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                Else
                                    g.DrawLine(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX2 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY2 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.FillEllipse(SurveyCalculator.WhiteBrush, CInt(SurveyCalculator.ScreenX1 - 0.03149606299212599 * ClickTolerance), CInt(SurveyCalculator.ScreenY1 - 0.03149606299212599 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance), CInt(0.06299212598425198 * ClickTolerance))
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX1), CInt(SurveyCalculator.ScreenY1), 1, 1)
                                    g.DrawEllipse(blackPen, CInt(SurveyCalculator.ScreenX2), CInt(SurveyCalculator.ScreenY2), 1, 1)
                                End If
                            End If
                        Next
                    End If
                    If SurveyCalculator.ik(RoundingModule.IntSlotF) <> 0 Then
                        SurveyCalculator.ScreenX1 = pixelsPerUnit * (SurveyCalculator.ik(RoundingModule.IntSlotF) - originEast)
                        SurveyCalculator.ScreenY1 = GridHeight - pixelsPerUnit * (SurveyCalculator.ij(RoundingModule.IntSlotF) - originNorth)
                        parcelAreaText = SurveyCalculator.FormatLandArea(SurveyCalculator.im(RoundingModule.IntSlotF))
                        If SurveyCalculator.io(RoundingModule.IntSlotF) = 0 And SurveyCalculator.ip(RoundingModule.IntSlotF) = 0 Then
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                        Else
                            g.DrawString(ToThaiDigits(SurveyCalculator.io(RoundingModule.IntSlotF) & " (" & SurveyCalculator.ip(RoundingModule.IntSlotF) & ")"), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.CenterStringFormat)
                            g.DrawString(ToThaiDigits(SurveyCalculator.AreaDashText), smallFont, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1 + 10 * scaleFactor, SurveyCalculator.CenterStringFormat)
                        End If
                    End If
                End If
            Next
        End If

        If SurveyCalculator.Column59Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column59Count - 1, 59)
        End If
        If SurveyCalculator.Column58Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column58Count - 1, 58)
        End If
        If SurveyCalculator.Column57Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column57Count - 1, 57)
        End If
        If SurveyCalculator.Column56Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column56Count - 1, 56)
        End If
        If SurveyCalculator.Column55Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column55Count - 1, 55)
        End If
        If SurveyCalculator.Column54Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column54Count - 1, 54)
        End If
        If SurveyCalculator.Column53Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column53Count - 1, 53)
        End If
        If SurveyCalculator.Column52Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column52Count - 1, 52)
        End If
        If SurveyCalculator.Column51Count > 1 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column51Count - 1, 51)
        End If
        If SurveyCalculator.Column50Count > 0 Then
            DrawPoints(pixelsPerUnit, originEast, originNorth, bmp, g, SurveyCalculator.Column50Count, 50)
        End If

        Dim largeFont As Font
        largeFont = New Font("tahoma", 24.0!, FontStyle.Regular)
        g.DrawString("มาตราส่วน   " & scaleText, largeFont, SurveyCalculator.BlackBrush, GridWidth - 3 * ClickTolerance, GridHeight - 1.8 * ClickTolerance, SurveyCalculator.CenterStringFormat)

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
                    MessageBox.Show("บันทึกไฟล์ภาพ" & vbCrLf & "มาตราส่วน " & scaleText & vbCrLf & "เรียบร้อยแล้ว", "บันทึกไฟล์ภาพ", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            End Select
        Catch ex As Exception When Err.Number = 7
            MessageBox.Show("บันทึกไฟล์ภาพไม่สำเร็จ" & vbCrLf & "เนื่องจากหน่วยความจำ" & vbCrLf & "ในเครื่องเหลือน้อย" & vbCrLf & "ให้ปิดโปรแกรมอื่นๆให้หมดก่อน" & vbCrLf & "แล้วบันทึกไฟล์ภาพใหม่อีกครั้ง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Finally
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
