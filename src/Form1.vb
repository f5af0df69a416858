Option Strict Off
Option Explicit On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        MouseX = e.X
        MouseY = e.Y

        If optmenu = "" Or optmenu = "delplang" Or optmenu = "changenoplang" Or optmenu = "renameplang" Then
            If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                If ParcelKind = 1 Then
                    lblStatus.Text = "แปลงรวม   "
                    lblCoord.Text = "เนื้อที่ =" & FormatLandArea(TotalArea(ParcelIndex))
                ElseIf ParcelKind = 3 Then
                    If Not (RemainLandNo(ParcelIndex) = 0 And RemainSurveyNo(ParcelIndex) = 0) Then
                        lblStatus.Text = "แปลงคง เลขที่ดิน " & RemainLandNo(ParcelIndex) & " หน้าสำรวจ " & RemainSurveyNo(ParcelIndex)
                    Else
                        lblStatus.Text = "แปลงคง"
                    End If
                    lblCoord.Text = "เนื้อที่=" & FormatLandArea(RemainArea(ParcelIndex))
                Else
                    If SeparateLandNo(ParcelIndex) = 0 And SeparateSurveyNo(ParcelIndex) = 0 Then
                        lblStatus.Text = "แปลงที่ " & SeparateParcelNo(ParcelIndex)
                    Else
                        lblStatus.Text = "แปลงที่ " & SeparateParcelNo(ParcelIndex) & " เลขที่ดิน " & SeparateLandNo(ParcelIndex) & " หน้าสำรวจ " & SeparateSurveyNo(ParcelIndex)
                    End If
                    lblCoord.Text = "เนื้อที่=" & FormatLandArea(SeparateArea(ParcelIndex))
                End If
            End If
        End If

        If optmenu = "" Or optmenu = "ask" Or optmenu = "askdistaz" Or optmenu = "rename" Or optmenu = "move" Then
            If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                lblStatus.Text = "หมุด " & LabelArray(BenchmarkIndex)
                lblCoord.Text = "N= " & Format(SeriesK(BenchmarkIndex), DisplayText) & "  E= " & Format(SeriesL(BenchmarkIndex), DisplayText)
            End If
        End If

        If Not optmenu = "xy" And Not optmenu = "renameplang" And Not optmenu = "delplang" And Not optmenu = "changenoplang" Then
            If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                lblStatus.Text = "หมุด " & LabelGridB(PointGroup, PointIndex)
                lblCoord.Text = "N= " & Format(MatrixK(PointGroup, PointIndex), DisplayText) & "  E= " & Format(MatrixJ(PointGroup, PointIndex), DisplayText)
            End If
        End If

        If optmenu = "" Or optmenu = "ask" Or optmenu = "askdistaz" Or optmenu = "rename" Or optmenu = "move" Then
            If HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                lblStatus.Text = "หมุด " & LabelGridA(StationGroup, StationIndex)
                lblCoord.Text = "N= " & Format(MatrixB(StationGroup, StationIndex), DisplayText) & "  E= " & Format(MatrixD(StationGroup, StationIndex), DisplayText)
            End If
        End If

        If optmenu = "askdistaz" Then
            Select Case AskStep
                Case 1
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        AskFromE = SeriesL(BenchmarkIndex)
                        AskFromN = SeriesK(BenchmarkIndex)
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = BenchmarkName
                        AskStep = 2
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AskFromE = MatrixJ(PointGroup, PointIndex)
                        AskFromN = MatrixK(PointGroup, PointIndex)
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = PointName
                        AskStep = 2
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AskFromE = MatrixD(StationGroup, StationIndex)
                        AskFromN = MatrixB(StationGroup, StationIndex)
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = StationName
                        AskStep = 2
                    End If
                Case 2
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        AskToE = SeriesL(BenchmarkIndex)
                        AskToN = SeriesK(BenchmarkIndex)
                        AskToName = BenchmarkName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / UnitValue
                        End If
                        AskStep = 3
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        AskToE = MatrixJ(PointGroup, PointIndex)
                        AskToN = MatrixK(PointGroup, PointIndex)
                        AskToName = PointName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / UnitValue
                        End If
                        AskStep = 3
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        Beep()
                        AskToE = MatrixD(StationGroup, StationIndex)
                        AskToN = MatrixB(StationGroup, StationIndex)
                        AskToName = StationName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / UnitValue
                        End If
                        AskStep = 3
                    End If
                    If AskFromE = AskToE And AskFromN = AskToN Then
                        AskAzimuth = 0
                    Else
                        AskAzimuth = CalculateBearing(AskFromE, AskFromN, AskToE, AskToN)
                    End If
            End Select
        End If

        If optmenu = "delplang" Then
            Select Case DelParcelStep
                Case 1
                    If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                        Beep()
                        DelParcelStep = 2
                    End If
            End Select
        End If

        If optmenu = "changenoplang" Then
            Select Case ChangeNoStep
                Case 1
                    If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                        If ParcelKind = 2 Then
                            Beep()
                            ChangeNoStep = 2
                        End If
                    End If
            End Select
        End If

        If optmenu = "total" Then
            Select Case ParcelStep
                Case 1
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            TotalE(TotalIndex, TotalCount(TotalIndex)) = MatrixJ(PointGroup, PointIndex)
                            TotalN(TotalIndex, TotalCount(TotalIndex)) = MatrixK(PointGroup, PointIndex)
                            TotalSumE += TotalE(TotalIndex, TotalCount(TotalIndex))
                            TotalSumN += TotalN(TotalIndex, TotalCount(TotalIndex))
                            TotalNames(TotalIndex, TotalCount(TotalIndex)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointPicked = True
                        End If
                    End If
                Case 3
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                TotalE(TotalIndex, TotalCount(TotalIndex)) = MatrixJ(PointGroup, PointIndex)
                                TotalN(TotalIndex, TotalCount(TotalIndex)) = MatrixK(PointGroup, PointIndex)
                                TotalSumE += TotalE(TotalIndex, TotalCount(TotalIndex))
                                TotalSumN += TotalN(TotalIndex, TotalCount(TotalIndex))
                                TotalCenterE(TotalIndex) = TotalSumE / TotalCount(TotalIndex)
                                TotalCenterN(TotalIndex) = TotalSumN / TotalCount(TotalIndex)
                                TotalNames(TotalIndex, TotalCount(TotalIndex)) = PointName
                                AreaTerm = (TotalN(TotalIndex, TotalCount(TotalIndex)) - TotalN(TotalIndex, TotalCount(TotalIndex) - 1)) * (TotalE(TotalIndex, TotalCount(TotalIndex)) + TotalE(TotalIndex, TotalCount(TotalIndex) - 1))
                                TotalDoubleArea += AreaTerm
                                TotalArea(TotalIndex) = Math.Abs(TotalDoubleArea) / 2 / UnitValue / UnitValue
                                If AreaUnit = "" Then
                                    TotalArea(TotalIndex) = TotalArea(TotalIndex) * 1600
                                End If
                                PointPicked = True
                                If TotalDoubleArea = 0 Then
                                    PointPicked = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    lblStatus.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                                    lblCoord.Text = ""
                                    SelectState = 1
                                    TotalCount(TotalIndex) = 1
                                    TotalCenterN(TotalIndex) = 0
                                    TotalCenterE(TotalIndex) = 0
                                    TotalDoubleArea = 0
                                    TotalArea(TotalIndex) = 0
                                    TotalSumE = 0
                                    TotalSumN = 0
                                    cmdAccept.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MatrixJ(PointGroup, PointIndex) = TotalE(TotalIndex, TotalCount(TotalIndex) - 1) And MatrixK(PointGroup, PointIndex) = TotalN(TotalIndex, TotalCount(TotalIndex) - 1) Then
                                lblStatus.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                lblCoord.Text = ""
                                PointPicked = False
                            Else
                                ParcelStep = 3
                                TotalE(TotalIndex, TotalCount(TotalIndex)) = MatrixJ(PointGroup, PointIndex)
                                TotalN(TotalIndex, TotalCount(TotalIndex)) = MatrixK(PointGroup, PointIndex)
                                TotalSumE += TotalE(TotalIndex, TotalCount(TotalIndex))
                                TotalSumN += TotalN(TotalIndex, TotalCount(TotalIndex))
                                TotalNames(TotalIndex, TotalCount(TotalIndex)) = PointName
                                AreaTerm = (TotalN(TotalIndex, TotalCount(TotalIndex)) - TotalN(TotalIndex, TotalCount(TotalIndex) - 1)) * (TotalE(TotalIndex, TotalCount(TotalIndex)) + TotalE(TotalIndex, TotalCount(TotalIndex) - 1))
                                TotalDoubleArea += AreaTerm
                                PointPicked = True
                            End If
                        End If
                    End If
            End Select
        End If

        If optmenu = "seperate" Then
            Select Case ParcelStep
                Case 1
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            SeparateE(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixJ(PointGroup, PointIndex)
                            SeparateN(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixK(PointGroup, PointIndex)
                            SeparateSumE += SeparateE(SeparateIndex, SeparateCount(SeparateIndex))
                            SeparateSumN += SeparateN(SeparateIndex, SeparateCount(SeparateIndex))
                            SeparateNames(SeparateIndex, SeparateCount(SeparateIndex)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointPicked = True
                        End If
                    End If
                Case 3
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                SeparateE(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixJ(PointGroup, PointIndex)
                                SeparateN(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixK(PointGroup, PointIndex)
                                SeparateSumE += SeparateE(SeparateIndex, SeparateCount(SeparateIndex))
                                SeparateSumN += SeparateN(SeparateIndex, SeparateCount(SeparateIndex))
                                SeparateCenterE(SeparateIndex) = SeparateSumE / SeparateCount(SeparateIndex)
                                SeparateCenterN(SeparateIndex) = SeparateSumN / SeparateCount(SeparateIndex)
                                SeparateNames(SeparateIndex, SeparateCount(SeparateIndex)) = PointName
                                AreaTerm = (SeparateN(SeparateIndex, SeparateCount(SeparateIndex)) - SeparateN(SeparateIndex, SeparateCount(SeparateIndex) - 1)) * (SeparateE(SeparateIndex, SeparateCount(SeparateIndex)) + SeparateE(SeparateIndex, SeparateCount(SeparateIndex) - 1))
                                SeparateDoubleArea += AreaTerm
                                SeparateArea(SeparateIndex) = Math.Abs(SeparateDoubleArea) / 2 / UnitValue / UnitValue
                                If AreaUnit = "" Then
                                    SeparateArea(SeparateIndex) = SeparateArea(SeparateIndex) * 1600
                                End If
                                PointPicked = True
                                If SeparateDoubleArea = 0 Then
                                    PointPicked = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    lblStatus.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                                    lblCoord.Text = ""
                                    SelectState = 1
                                    SeparateCenterN(SeparateIndex) = 0
                                    SeparateCenterE(SeparateIndex) = 0
                                    SeparateCount(SeparateIndex) = 1
                                    SeparateDoubleArea = 0
                                    SeparateArea(SeparateIndex) = 0
                                    SeparateSumE = 0
                                    SeparateSumN = 0
                                    cmdAccept.Visible = True
                                    cmdNext.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MatrixJ(PointGroup, PointIndex) = SeparateE(SeparateIndex, SeparateCount(SeparateIndex) - 1) And MatrixK(PointGroup, PointIndex) = SeparateN(SeparateIndex, SeparateCount(SeparateIndex) - 1) Then
                                lblStatus.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                lblCoord.Text = ""
                                PointPicked = False
                            Else
                                ParcelStep = 3
                                SeparateE(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixJ(PointGroup, PointIndex)
                                SeparateN(SeparateIndex, SeparateCount(SeparateIndex)) = MatrixK(PointGroup, PointIndex)
                                SeparateSumE += SeparateE(SeparateIndex, SeparateCount(SeparateIndex))
                                SeparateSumN += SeparateN(SeparateIndex, SeparateCount(SeparateIndex))
                                SeparateNames(SeparateIndex, SeparateCount(SeparateIndex)) = PointName
                                AreaTerm = (SeparateN(SeparateIndex, SeparateCount(SeparateIndex)) - SeparateN(SeparateIndex, SeparateCount(SeparateIndex) - 1)) * (SeparateE(SeparateIndex, SeparateCount(SeparateIndex)) + SeparateE(SeparateIndex, SeparateCount(SeparateIndex) - 1))
                                SeparateDoubleArea += AreaTerm
                                PointPicked = True
                            End If
                        End If
                    End If
            End Select
        End If

        If optmenu = "remain" Then
            Select Case ParcelStep
                Case 1
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            RemainE(RemainIndex, RemainCount(RemainIndex)) = MatrixJ(PointGroup, PointIndex)
                            RemainN(RemainIndex, RemainCount(RemainIndex)) = MatrixK(PointGroup, PointIndex)
                            RemainSumE += RemainE(RemainIndex, RemainCount(RemainIndex))
                            RemainSumN += RemainN(RemainIndex, RemainCount(RemainIndex))
                            RemainNames(RemainIndex, RemainCount(RemainIndex)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointPicked = True
                        End If
                    End If
                Case 2
                Case 3
                    If Not PointPicked Then
                        If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                RemainE(RemainIndex, RemainCount(RemainIndex)) = MatrixJ(PointGroup, PointIndex)
                                RemainN(RemainIndex, RemainCount(RemainIndex)) = MatrixK(PointGroup, PointIndex)
                                RemainSumE += RemainE(RemainIndex, RemainCount(RemainIndex))
                                RemainSumN += RemainN(RemainIndex, RemainCount(RemainIndex))
                                RemainCenterE(RemainIndex) = RemainSumE / RemainCount(RemainIndex)
                                RemainCenterN(RemainIndex) = RemainSumN / RemainCount(RemainIndex)
                                RemainNames(RemainIndex, RemainCount(RemainIndex)) = PointName
                                AreaTerm = (RemainN(RemainIndex, RemainCount(RemainIndex)) - RemainN(RemainIndex, RemainCount(RemainIndex) - 1)) * (RemainE(RemainIndex, RemainCount(RemainIndex)) + RemainE(RemainIndex, RemainCount(RemainIndex) - 1))
                                RemainDoubleArea += AreaTerm
                                RemainArea(RemainIndex) = Math.Abs(RemainDoubleArea) / 2 / UnitValue / UnitValue
                                If AreaUnit = "" Then
                                    RemainArea(RemainIndex) = RemainArea(RemainIndex) * 1600
                                End If
                                PointPicked = True
                                If RemainDoubleArea = 0 Then
                                    PointPicked = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    lblStatus.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                                    lblCoord.Text = ""
                                    SelectState = 1
                                    RemainCount(RemainIndex) = 1
                                    RemainCenterN(RemainIndex) = 0
                                    RemainCenterE(RemainIndex) = 0
                                    RemainDoubleArea = 0
                                    RemainArea(RemainIndex) = 0
                                    RemainSumE = 0
                                    RemainSumN = 0
                                    cmdAccept.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MatrixJ(PointGroup, PointIndex) = RemainE(RemainIndex, RemainCount(RemainIndex) - 1) And MatrixK(PointGroup, PointIndex) = RemainN(RemainIndex, RemainCount(RemainIndex) - 1) Then
                                lblStatus.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                lblCoord.Text = ""
                                PointPicked = False
                            Else
                                ParcelStep = 3
                                RemainE(RemainIndex, RemainCount(RemainIndex)) = MatrixJ(PointGroup, PointIndex)
                                RemainN(RemainIndex, RemainCount(RemainIndex)) = MatrixK(PointGroup, PointIndex)
                                RemainSumE += RemainE(RemainIndex, RemainCount(RemainIndex))
                                RemainSumN += RemainN(RemainIndex, RemainCount(RemainIndex))
                                RemainNames(RemainIndex, RemainCount(RemainIndex)) = PointName
                                AreaTerm = (RemainN(RemainIndex, RemainCount(RemainIndex)) - RemainN(RemainIndex, RemainCount(RemainIndex) - 1)) * (RemainE(RemainIndex, RemainCount(RemainIndex)) + RemainE(RemainIndex, RemainCount(RemainIndex) - 1))
                                RemainDoubleArea += AreaTerm
                                PointPicked = True
                            End If
                        End If
                    End If
            End Select
        End If

        If ToolMode = "zoom" Then
            Select Case ZoomStep
                Case 1
                    ZoomStartX = e.X
                    ZoomStartY = e.Y
                    ZoomStep = 2
                    ZoomDone = False
                    lblHint.Text = "      ลากปากกาเฉียงลง"
            End Select
        End If

        If optmenu = "pen" Then
            If Not pnlPen.Visible Then
                If PenGroup = 1 And IntSlotP = 0 And IntSlotO = 0 And PenCount = 0 Then
                    If AreaUnit = "" Then
                        MapMinE = 400
                        MapMinN = 400
                        MapMaxE = 600
                        MapMaxN = 600
                    Else
                        MapMinE = 3
                        MapMinN = 3
                        MapMaxE = 6
                        MapMaxN = 6
                    End If
                    MapSpan = 1.1 * (MapMaxE - MapMinE)
                End If
                Beep()
                MatrixJ(PenGroup, 59) = MapSpan * e.X / ZoomScale / picMap.Width + MapMinE
                MatrixK(PenGroup, 59) = (picMap.Height - e.Y / ZoomScale) * MapSpan / picMap.Height + MapMinN
            End If
        End If

        If optmenu = "xy" Then
            CursorE = MapSpan * MouseX / ZoomScale / picMap.Width + MapMinE
            CursorN = (picMap.Height - MouseY / ZoomScale) * MapSpan / picMap.Height + MapMinN
            lblStatus.Text = "พิกัดหน้าจอ"
            lblCoord.Text = "N = " & Format(CursorN, DisplayText) & "   E = " & Format(CursorE, DisplayText)
        End If

        If optmenu = "findsta" Then
            Select Case FindStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FindE1 = MatrixJ(PointGroup, PointIndex)
                        FindN1 = MatrixK(PointGroup, PointIndex)
                        FindStep = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FindE2 = MatrixJ(PointGroup, PointIndex)
                        FindN2 = MatrixK(PointGroup, PointIndex)
                        FindStep = 4
                    End If
            End Select
        End If

        If optmenu = "inter" Then
            Select Case InterStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MatrixJ(PointGroup, PointIndex)
                        LineN1 = MatrixK(PointGroup, PointIndex)
                        InterStep = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MatrixJ(PointGroup, PointIndex)
                        LineN2 = MatrixK(PointGroup, PointIndex)
                        InterStep = 4
                    End If
                Case 5
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MatrixJ(PointGroup, PointIndex)
                        LineN3 = MatrixK(PointGroup, PointIndex)
                        InterStep = 6
                    End If
                Case 7
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MatrixJ(PointGroup, PointIndex)
                        LineN4 = MatrixK(PointGroup, PointIndex)
                        InterStep = 8
                        SlopeA = (LineE1 - LineE2) / (LineN1 - LineN2)
                        SlopeB = (LineE3 - LineE4) / (LineN3 - LineN4)
                        MatrixK(PenGroup, 59) = (SlopeA * LineN1 - SlopeB * LineN3 + LineE3 - LineE1) / (SlopeA - SlopeB)
                        MatrixJ(PenGroup, 59) = SlopeA * MatrixK(PenGroup, 59) - SlopeA * LineN1 + LineE1
                    End If
            End Select
        End If

        If optmenu = "" Then
            Select Case PerpStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MatrixJ(PointGroup, PointIndex)
                        LineN1 = MatrixK(PointGroup, PointIndex)
                        PerpStep = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MatrixJ(PointGroup, PointIndex)
                        LineN2 = MatrixK(PointGroup, PointIndex)
                        PerpStep = 4
                    End If
                Case 5
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MatrixJ(PointGroup, PointIndex)
                        LineN3 = MatrixK(PointGroup, PointIndex)
                        PerpStep = 6
                    End If
                Case 7
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MatrixJ(PointGroup, PointIndex)
                        LineN4 = MatrixK(PointGroup, PointIndex)
                        PerpStep = 8
                        If LineE1 = LineE2 Then
                            MatrixK(PerpGroup, 58) = LineN1
                            MatrixJ(PerpGroup, 58) = LineE3
                        ElseIf LineN1 = LineN2 Then
                            MatrixK(PerpGroup, 58) = LineN3
                            MatrixJ(PerpGroup, 58) = LineE1
                        Else
                            SlopeA = (LineN2 - LineN1) / (LineE1 - LineE2)
                            SlopeB = (LineE3 - LineE4) / (LineN3 - LineN4)
                            MatrixK(PerpGroup, 58) = (SlopeA * LineN1 - SlopeB * LineN3 + LineE3 - LineE1) / (SlopeA - SlopeB)
                            MatrixJ(PerpGroup, 58) = SlopeB * MatrixK(PerpGroup, 58) - SlopeB * LineN3 + LineE3
                        End If
                    End If
            End Select
        End If

        If optmenu = "re90" Then
            Select Case Right90Step
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        BaseE = MatrixJ(PointGroup, PointIndex)
                        BaseN = MatrixK(PointGroup, PointIndex)
                        Right90Step = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FromE = MatrixJ(PointGroup, PointIndex)
                        FromN = MatrixK(PointGroup, PointIndex)
                        Right90Step = 4
                    End If
                Case 5
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        ToE = MatrixJ(PointGroup, PointIndex)
                        ToN = MatrixK(PointGroup, PointIndex)
                        Right90Step = 6
                        SlopeLine = (ToN - FromN) / (ToE - FromE)
                        SlopePerp = (FromE - ToE) / (ToN - FromN)
                        MatrixJ(PerpGroup, 58) = (FromN - SlopeLine * FromE + SlopePerp * BaseE - BaseN) / (SlopePerp - SlopeLine)
                        MatrixK(PerpGroup, 58) = (SlopeLine * (SlopePerp * BaseE - BaseN) - SlopePerp * (SlopeLine * FromE - FromN)) / (SlopePerp - SlopeLine)
                    End If
            End Select
        End If

        If optmenu = "angdist" Then
            Select Case AngStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngE1 = MatrixJ(PointGroup, PointIndex)
                        AngN1 = MatrixK(PointGroup, PointIndex)
                        AngStep = 2
                    End If
                Case 2
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngE2 = MatrixJ(PointGroup, PointIndex)
                        AngN2 = MatrixK(PointGroup, PointIndex)
                        AngStep = 4
                    End If
            End Select
        End If

        If optmenu = "azdist" Then
            Select Case AzStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AzE = MatrixJ(PointGroup, PointIndex)
                        AzN = MatrixK(PointGroup, PointIndex)
                        AzStep = 2
                    End If
            End Select
        End If

        If optmenu = "distdist" Then
            Select Case DistStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        DistE1 = MatrixJ(PointGroup, PointIndex)
                        DistN1 = MatrixK(PointGroup, PointIndex)
                        DistStep = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        DistE2 = MatrixJ(PointGroup, PointIndex)
                        DistN2 = MatrixK(PointGroup, PointIndex)
                        DistStep = 4
                    End If
            End Select
        End If

        If optmenu = "editde" Then
            cmdAccept.Visible = True
            Select Case EditStep
                Case 2
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If PointIndex >= 0 And PointIndex < 50 Then
                            EditStep = 3
                            EditGroup = PointGroup
                            EditIndex = PointIndex
                        Else
                            MessageBox.Show("หมุดหลักเขตที่ไม่ได้คำนวณ   โยงยึดแก้ไขไม่ได้", "", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            EditStep = 2
                        End If
                    End If
            End Select
        End If

        If optmenu = "ask" Then
            Select Case AngleStep
                Case 1
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(BenchmarkOffsetX(BenchmarkIndex)))
                        AngleE0 = SeriesL(BenchmarkIndex)
                        AngleN0 = SeriesK(BenchmarkIndex)
                        AngleName0 = BenchmarkName
                        AngleStep = 2
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(PointOffsetX(PointGroup, PointIndex)))
                        AngleE0 = MatrixJ(PointGroup, PointIndex)
                        AngleN0 = MatrixK(PointGroup, PointIndex)
                        AngleName0 = PointName
                        AngleStep = 2
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(StationOffsetX(StationGroup, StationIndex)))
                        AngleE0 = MatrixD(StationGroup, StationIndex)
                        AngleN0 = MatrixB(StationGroup, StationIndex)
                        AngleName0 = StationName
                        AngleStep = 2
                    End If
                Case 3
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(BenchmarkOffsetX(BenchmarkIndex)))
                        AngleE1 = SeriesL(BenchmarkIndex)
                        AngleN1 = SeriesK(BenchmarkIndex)
                        AngleName1 = BenchmarkName
                        AngleStep = 4
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(PointOffsetX(PointGroup, PointIndex)))
                        AngleE1 = MatrixJ(PointGroup, PointIndex)
                        AngleN1 = MatrixK(PointGroup, PointIndex)
                        AngleName1 = PointName
                        AngleStep = 4
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(StationOffsetX(StationGroup, StationIndex)))
                        AngleE1 = MatrixD(StationGroup, StationIndex)
                        AngleN1 = MatrixB(StationGroup, StationIndex)
                        AngleName1 = StationName
                        AngleStep = 4
                    End If
                Case 5
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(BenchmarkOffsetX(BenchmarkIndex)))
                        AngleE2 = SeriesL(BenchmarkIndex)
                        AngleN2 = SeriesK(BenchmarkIndex)
                        AngleName2 = BenchmarkName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / UnitValue
                        End If
                        AngleStep = 6
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(PointOffsetX(PointGroup, PointIndex)))
                        AngleE2 = MatrixJ(PointGroup, PointIndex)
                        AngleN2 = MatrixK(PointGroup, PointIndex)
                        AngleName2 = PointName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / UnitValue
                        End If
                        AngleStep = 6
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(StationOffsetX(StationGroup, StationIndex)))
                        AngleE2 = MatrixD(StationGroup, StationIndex)
                        AngleN2 = MatrixB(StationGroup, StationIndex)
                        AngleName2 = StationName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / UnitValue
                        End If
                        AngleStep = 6
                    End If
                    If AngleE1 = AngleE0 And AngleN1 = AngleN0 Then
                        AngleBearing1 = 0
                    Else
                        AngleBearing1 = CalculateBearing(AngleE0, AngleN0, AngleE1, AngleN1)
                    End If
                    If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                        AngleBearing2 = 0
                    Else
                        AngleBearing2 = CalculateBearing(AngleE0, AngleN0, AngleE2, AngleN2)
                    End If
                    If AngleBearing2 = 0 And AngleBearing1 = 0 Then
                        AngleValue = 0
                    ElseIf AngleE0 = AngleE2 And AngleN0 = AngleN2 Then
                        AngleValue = 0
                    ElseIf AngleBearing2 > AngleBearing1 Then
                        AngleValue = AngleBearing2 - AngleBearing1
                    ElseIf AngleBearing2 < AngleBearing1 Then
                        AngleValue = AngleBearing2 + 6.28318530717958 - AngleBearing1
                    ElseIf AngleBearing2 = AngleBearing1 Then
                        AngleValue = 0
                    End If
            End Select
        End If

        If optmenu = "1p" Then
            Select Case OnePointStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(OnePointSlot) = MatrixJ(PointGroup, PointIndex)
                        SlotN(OnePointSlot) = MatrixK(PointGroup, PointIndex)
                        OnePointStep = 2
                    End If
                Case 2
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(OnePointSlot) = MatrixJ(PointGroup, PointIndex)
                        SlotN(OnePointSlot) = MatrixK(PointGroup, PointIndex)
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MatrixJ(PointGroup, PointIndex)
                        LineN1 = MatrixK(PointGroup, PointIndex)
                        OnePointStep = 4
                    End If
                Case 5
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MatrixJ(PointGroup, PointIndex)
                        LineN2 = MatrixK(PointGroup, PointIndex)
                        OnePointStep = 6
                    End If
            End Select
        End If

        If optmenu = "2p" Then
            Select Case TwoPointStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(TwoPointSlot) = MatrixJ(PointGroup, PointIndex)
                        SlotN(TwoPointSlot) = MatrixK(PointGroup, PointIndex)
                        TwoPointStep = 2
                    End If
                Case 2
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(TwoPointSlot) = MatrixJ(PointGroup, PointIndex)
                        SlotN(TwoPointSlot) = MatrixK(PointGroup, PointIndex)
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MatrixJ(PointGroup, PointIndex)
                        LineN3 = MatrixK(PointGroup, PointIndex)
                        TwoPointStep = 4
                    End If
                Case 5
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MatrixJ(PointGroup, PointIndex)
                        LineN4 = MatrixK(PointGroup, PointIndex)
                        TwoPointStep = 6
                    End If
                Case 7
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MatrixJ(PointGroup, PointIndex)
                        LineN1 = MatrixK(PointGroup, PointIndex)
                        TwoPointStep = 8
                    End If
                Case 9
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MatrixJ(PointGroup, PointIndex)
                        LineN2 = MatrixK(PointGroup, PointIndex)
                        TwoPointStep = 10
                    End If
            End Select
        End If

        If optmenu = "online" Then
            Select Case OnlineStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        OnlineE1 = MatrixJ(PointGroup, PointIndex)
                        OnlineN1 = MatrixK(PointGroup, PointIndex)
                        OnlineName1 = PointName
                        OnlineStep = 2
                    End If
                Case 3
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        OnlineE2 = MatrixJ(PointGroup, PointIndex)
                        OnlineN2 = MatrixK(PointGroup, PointIndex)
                        OnlineName2 = PointName
                        OnlineStep = 4
                        OnlineDistance = Math.Sqrt((OnlineE2 - OnlineE1) ^ 2 + (OnlineN2 - OnlineN1) ^ 2) / UnitValue
                    End If
            End Select
        End If

        If optmenu = "delete" Then
            Select Case DeleteStep
                Case 1
                    If HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If PointIndex >= 50 And PointIndex <= 59 Then
                            DeleteGroup = CStr(PointGroup)
                            DeleteIndex = CStr(PointIndex)
                            DeleteStep = 2
                        Else
                            MsgBox("หมุดโยงยึด ลบในฟอร์มโยงยึดหลักเขต ")
                            Me.Refresh()
                            DeleteStep = 1
                        End If
                    End If
            End Select
        End If

        If optmenu = "move" Then
            Select Case MoveStep
                Case 1
                    If HitTestCell(e.X, e.Y, MoveCellGroup, MoveCellIndex, MoveCellName, True) Then
                        Beep()
                        MoveLabel = MoveCellName
                        MoveGroup = MoveCellGroup
                        MoveIndex = MoveCellIndex
                        PickKind = 0
                        MoveStep = 2
                    ElseIf HitTestName(e.X, e.Y, MoveNameIndex, MoveNameText, True) Then
                        Beep()
                        MoveLabel = MoveNameText
                        MoveBenchmark = MoveNameIndex
                        PickKind = 1
                        MoveStep = 2
                    ElseIf HitTestMarker(e.X, e.Y, MoveMarkerGroup, MoveMarkerIndex, MoveMarkerName, True) Then
                        Beep()
                        MoveLabel = MoveMarkerName
                        MoveStationGroup = MoveMarkerGroup
                        MoveStationIndex = MoveMarkerIndex
                        PickKind = -1
                        MoveStep = 2
                    End If
                Case 3
                    Beep()
                    If PickKind = 0 Then
                        PointOffsetX(MoveGroup, MoveIndex) = (e.X - ZoomScale * (picMap.Width / MapSpan * (MatrixJ(MoveGroup, MoveIndex) - MapMinE))) / ViewScale
                        PointOffsetY(MoveGroup, MoveIndex) = (e.Y - ZoomScale * (picMap.Height - picMap.Height / MapSpan * (MatrixK(MoveGroup, MoveIndex) - MapMinN))) / ViewScale
                        MoveStep = 4
                    ElseIf PickKind = -1 Then
                        StationOffsetX(MoveStationGroup, MoveStationIndex) = (e.X - ZoomScale * (picMap.Width / MapSpan * (MatrixD(MoveStationGroup, MoveStationIndex) - MapMinE))) / ViewScale
                        StationOffsetY(MoveStationGroup, MoveStationIndex) = (e.Y - ZoomScale * (picMap.Height - picMap.Height / MapSpan * (MatrixB(MoveStationGroup, MoveStationIndex) - MapMinN))) / ViewScale
                        MoveStep = 4
                    Else
                        BenchmarkOffsetX(MoveBenchmark) = (e.X - ZoomScale * (picMap.Width / MapSpan * (SeriesL(MoveBenchmark) - MapMinE))) / ViewScale
                        BenchmarkOffsetY(MoveBenchmark) = (e.Y - ZoomScale * (picMap.Height - picMap.Height / MapSpan * (SeriesK(MoveBenchmark) - MapMinN))) / ViewScale
                        MoveStep = 4
                    End If
            End Select
        End If

        If optmenu = "rename" Then
            Select Case RenameStep
                Case 1
                    If HitTestBenchmark(e.X, e.Y, BenchmarkIndex, BenchmarkName, True) Then
                        Beep()
                        PickKind = CShort(BenchmarkIndex)
                        RenameStep = 2
                    ElseIf HitTestPoint(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        MoveGroup = PointGroup
                        MoveIndex = PointIndex
                        RenameStep = 2
                    ElseIf HitTestStation(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        MoveStationGroup = CInt(StationGroup)
                        MoveStationIndex = CInt(StationIndex)
                        RenameStep = 2
                    End If
            End Select
        End If

        If optmenu = "renameplang" Then
            If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                Beep()
                RenameParcelIndex = ParcelIndex
                RenameParcelStep = 2
            End If
        End If
    End Sub
End Class
