Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub OpenProjectFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles openButton.Click, openMenu.Click
        Dim line, part1, part2, part3 As String
        Dim i As Integer
        Dim reader As System.IO.StreamReader
        Dim result As System.Windows.Forms.DialogResult
        Dim openDialog As New OpenFileDialog

        If SurveyCalculator.mr = "16f493d95e0ec30dd8399ea4654a5b8d1970a6f38521fa5d7509a13f0ed86333" Then
            openDialog.Filter = ""
        Else
            openDialog.Filter = ""
        End If

        result = openDialog.ShowDialog()

        Select Case result
            Case DialogResult.OK
                ResetGrid()
                menuTotal.Checked = False
                mnBuatPlangSeparate.Checked = False
                mnBuatPlangRamim.Checked = False
                seriesCheck.Checked = False
                ResultOption.Checked = False
                CompleteMenuItem.Checked = False
                TraverseMenuItem.Checked = False
                chkStep3.Checked = False
                DetailMenuItem.Checked = False
                table52Check.Checked = False
                Ԍ.Checked = False

                ' อ่าน
                reader = New System.IO.StreamReader(openDialog.FileName)
                Try
                part1 = ""
                part2 = ""
                part3 = ""

                line = reader.ReadLine
                If line <> "" And line <> "" And line <> "" Then
                    MessageBox.Show("กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Return
                End If

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ࡉ = CDbl(part1)
                SurveyCalculator.ދ = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ޏ = CDbl(part1)
                SurveyCalculator.ސ = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.ࡃ = CDbl(part1)
                SurveyCalculator.ࡄ = CDbl(part2)

                line = reader.ReadLine
                If SurveyCalculator.mr = "" Then
                    SplitTriple(line, part1, part2, part3)
                    RoundingModule.TextKeyB = part1
                    RoundingModule.TextKeyA = part2
                    RoundingModule.UnitValue = CDbl(part3)
                Else
                    RoundingModule.UnitValue = CDbl(line)
                End If

                line = reader.ReadLine
                SplitTriple(line, part1, part2, part3)
                RoundingModule.IntSlotP = CInt(part1)
                RoundingModule.IntSlotO = CInt(part2)
                If RoundingModule.IntSlotO = 3 Then
                    chkStep3.Checked = True
                End If
                SurveyCalculator.क़ = CInt(part3)
                If RoundingModule.IntSlotP = 1 And SurveyCalculator.क़ = 0 Then
                    TraverseMenuItem.Checked = True
                End If
                If RoundingModule.IntSlotP = 2 And SurveyCalculator.क़ = 0 Then
                    ResultOption.Checked = True
                End If

                If RoundingModule.IntSlotP = 1 Then
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.LabelText = part1
                    RoundingModule.ScalarB = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ScalarH = CDbl(part1)
                    RoundingModule.ScalarF = CDbl(part2)
                ElseIf RoundingModule.IntSlotP = 2 Then
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.NameC = part1
                    RoundingModule.NameB = part2
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.NameD = part1
                    RoundingModule.NameA = part2
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ScalarX = CDbl(part1)
                    RoundingModule.ScalarAb = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ScalarAa = CDbl(part1)
                    RoundingModule.ScalarZ = CDbl(part2)
                    line = reader.ReadLine
                    SplitPair(line, part1, part2)
                    RoundingModule.ScalarY = CDbl(part1)
                    RoundingModule.ScalarAc = CDbl(part2)
                End If

                line = reader.ReadLine
                RoundingModule.IntSlotG = CInt(line)
                ReDim RoundingModule.LabelArray(RoundingModule.IntSlotG)
                ReDim RoundingModule.SeriesN(RoundingModule.IntSlotG)
                ReDim RoundingModule.SeriesE(RoundingModule.IntSlotG)
                ReDim RoundingModule.SeriesK(RoundingModule.IntSlotG)
                ReDim RoundingModule.SeriesL(RoundingModule.IntSlotG)
                ReDim RoundingModule.SeriesB(RoundingModule.IntSlotG)

                If SurveyCalculator.क़ = 1 And RoundingModule.IntSlotG > 0 Then
                    seriesCheck.Checked = True
                End If

                If RoundingModule.IntSlotG > 1 Then
                    If SurveyCalculator.क़ = 0 Then
                        For i = 1 To RoundingModule.IntSlotG
                            line = reader.ReadLine
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.LabelArray(i - 1) = part1
                            RoundingModule.SeriesN(i - 1) = CDbl(part2)
                            RoundingModule.SeriesE(i - 1) = CDbl(part3)
                        Next
                    End If

                    For i = 1 To RoundingModule.IntSlotG
                        line = reader.ReadLine
                        If SurveyCalculator.क़ = 0 Then
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.SeriesK(i - 1) = CDbl(part1)
                            RoundingModule.SeriesL(i - 1) = CDbl(part2)
                            RoundingModule.SeriesB(i - 1) = CDbl(part3)
                        Else
                            SplitTriple(line, part1, part2, part3)
                            RoundingModule.LabelArray(i - 1) = part1
                            RoundingModule.SeriesK(i - 1) = CDbl(part2)
                            RoundingModule.SeriesL(i - 1) = CDbl(part3)
                        End If
                    Next

                    For i = 1 To RoundingModule.IntSlotG
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lv(i - 1) = CDbl(part1)
                        SurveyCalculator.lu(i - 1) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                RoundingModule.IntSlotI = CInt(line)
                If RoundingModule.IntSlotI > 0 Then
                    chkStep3.Checked = True
                    For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotI
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.IndexTable(RoundingModule.IntSlotE) = CInt(part1)
                        RoundingModule.LabelRowsA(RoundingModule.IntSlotE) = part2
                        RoundingModule.VectorB(RoundingModule.IntSlotE) = CDbl(part3)
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelRowsB(RoundingModule.IntSlotE) = part1
                        RoundingModule.VectorD(RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.VectorA(RoundingModule.IntSlotE) = CDbl(part3)
                        If RoundingModule.IndexTable(RoundingModule.IntSlotE) > 0 Then
                            For i = 1 To RoundingModule.IndexTable(RoundingModule.IntSlotE)
                                line = reader.ReadLine
                                SplitTriple(line, part1, part2, part3)
                                RoundingModule.LabelGridA(i - 1, RoundingModule.IntSlotE) = part1
                                RoundingModule.MatrixG(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                                RoundingModule.MatrixH(i - 1, RoundingModule.IntSlotE) = CDbl(part3)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                RoundingModule.MatrixB(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                RoundingModule.MatrixD(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.lt(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.ls(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                RoundingModule.IntSlotL = CInt(line)
                If RoundingModule.IntSlotL > 0 Then
                    DetailMenuItem.Checked = True
                    For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.IndexVector(RoundingModule.IntSlotE) = CInt(part1)
                        RoundingModule.LabelsD(RoundingModule.IntSlotE) = part2
                        RoundingModule.VectorG(RoundingModule.IntSlotE) = CDbl(part3)
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelsC(RoundingModule.IntSlotE) = part1
                        RoundingModule.VectorF(RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.VectorE(RoundingModule.IntSlotE) = CDbl(part3)
                        If RoundingModule.IndexVector(RoundingModule.IntSlotE) > 0 Then
                            For i = 1 To RoundingModule.IndexVector(RoundingModule.IntSlotE)
                                line = reader.ReadLine
                                SplitTriple(line, part1, part2, part3)
                                RoundingModule.LabelGridB(i - 1, RoundingModule.IntSlotE) = part1
                                RoundingModule.MatrixO(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                                RoundingModule.MatrixP(i - 1, RoundingModule.IntSlotE) = CDbl(part3)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                RoundingModule.MatrixK(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                RoundingModule.MatrixJ(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.lr(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.lq(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column59Count = CInt(line)
                RoundingModule.IntSlotE = 59
                If SurveyCalculator.Column59Count > 1 Then
                    For i = 1 To SurveyCalculator.Column59Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column59Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column58Count = CInt(line)
                RoundingModule.IntSlotE = 58
                If SurveyCalculator.Column58Count > 1 Then
                    For i = 1 To SurveyCalculator.Column58Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column58Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column57Count = CInt(line)
                RoundingModule.IntSlotE = 57
                If SurveyCalculator.Column57Count > 1 Then
                    For i = 1 To SurveyCalculator.Column57Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column57Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column56Count = CInt(line)
                RoundingModule.IntSlotE = 56
                If SurveyCalculator.Column56Count > 1 Then
                    For i = 1 To SurveyCalculator.Column56Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column56Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column55Count = CInt(line)
                RoundingModule.IntSlotE = 55
                If SurveyCalculator.Column55Count > 1 Then
                    For i = 1 To SurveyCalculator.Column55Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column55Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column54Count = CInt(line)
                RoundingModule.IntSlotE = 54
                If SurveyCalculator.Column54Count > 1 Then
                    For i = 1 To SurveyCalculator.Column54Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column54Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column53Count = CInt(line)
                RoundingModule.IntSlotE = 53
                If SurveyCalculator.Column53Count > 1 Then
                    For i = 1 To SurveyCalculator.Column53Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column53Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column52Count = CInt(line)
                RoundingModule.IntSlotE = 52
                If SurveyCalculator.Column52Count > 1 Then
                    table52Check.Checked = True
                    For i = 1 To SurveyCalculator.Column52Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column52Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column51Count = CInt(line)
                RoundingModule.IntSlotE = 51
                If SurveyCalculator.Column51Count > 1 Then
                    Ԍ.Checked = True
                    For i = 1 To SurveyCalculator.Column51Count - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column51Count - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Column50Count = CInt(line)
                RoundingModule.IntSlotE = 50
                If SurveyCalculator.Column50Count > 0 Then
                    CompleteMenuItem.Checked = True
                    For i = 1 To SurveyCalculator.Column50Count
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Column50Count
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.lr(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.lq(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.ࡰ = CInt(line)
                If SurveyCalculator.ࡰ > 1 Then
                    menuTotal.Checked = True
                    For i = 1 To SurveyCalculator.ࡰ
                        line = reader.ReadLine
                        SurveyCalculator.ࡱ(i) = CInt(line)
                        If SurveyCalculator.ࡱ(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࡱ(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.ࡳ(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.ࡴ(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.ࡿ = CInt(line)
                If SurveyCalculator.ࡿ > 1 Then
                    mnBuatPlangSeparate.Checked = True
                    For i = 1 To SurveyCalculator.ࡿ
                        line = reader.ReadLine
                        SurveyCalculator.ࢀ(i) = CInt(line)
                        If SurveyCalculator.ࢀ(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࢀ(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.ࢁ(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.ࢂ(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.ib = CInt(line)
                If SurveyCalculator.ib > 1 Then
                    mnBuatPlangRamim.Checked = True
                    For i = 1 To SurveyCalculator.ib
                        line = reader.ReadLine
                        SurveyCalculator.ic(i) = CInt(line)
                        If SurveyCalculator.ic(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.ic(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.id(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.ie(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                If SurveyCalculator.ࡰ > 1 Then
                    For i = 1 To SurveyCalculator.ࡰ
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.ࡺ(i) = CDbl(part1)
                        SurveyCalculator.ࡻ(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.ࡿ > 1 Then
                    For i = 1 To SurveyCalculator.ࡿ
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.ia(i) = CDbl(part1)
                        SurveyCalculator.ࢉ(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.ib > 1 Then
                    For i = 1 To SurveyCalculator.ib
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.ij(i) = CDbl(part1)
                        SurveyCalculator.ik(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.ࡰ > 1 Then
                    For i = 1 To SurveyCalculator.ࡰ
                        line = reader.ReadLine
                        SurveyCalculator.ࡾ(i) = CDbl(line)
                    Next
                End If

                If SurveyCalculator.ࡿ > 1 Then
                    For i = 1 To SurveyCalculator.ࡿ
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.ࢍ(i) = CLng(part1)
                        SurveyCalculator.ࢎ(i) = CLng(part2)
                        SurveyCalculator.ࢋ(i) = CDbl(part3)
                    Next
                End If

                If SurveyCalculator.ib > 1 Then
                    For i = 1 To SurveyCalculator.ib
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.io(i) = CLng(part1)
                        SurveyCalculator.ip(i) = CLng(part2)
                        SurveyCalculator.im(i) = CDbl(part3)
                    Next
                End If

                If SurveyCalculator.ࡰ > 1 Then
                    For i = 1 To SurveyCalculator.ࡰ
                        line = reader.ReadLine
                        SurveyCalculator.iu(i) = CInt(line)
                    Next
                End If

                If SurveyCalculator.ࡿ > 1 Then
                    For i = 1 To SurveyCalculator.ࡿ
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.ࢄ(i) = CInt(part1)
                        SurveyCalculator.it(i) = CInt(part2)
                    Next
                End If

                If SurveyCalculator.ib > 1 Then
                    For i = 1 To SurveyCalculator.ib
                        line = reader.ReadLine
                        SurveyCalculator.ࢠ(i) = CInt(line)
                    Next
                End If
                Catch ex As Exception
                    MessageBox.Show("กรุณาเลือกไฟล์ใหม่ ข้อมูลไม่ถูกเวอร์ชั่น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Return
                Finally
                    reader.Close()
                End Try

                SurveyCalculator.placename = openDialog.FileName
                SurveyCalculator.ࡘ = 1
                Me.Refresh()

                workPanel.Enabled = True
                label1.Text = "เปิดไฟล์  "
                label2.Text = SurveyCalculator.placename

            Case DialogResult.Cancel
                MessageBox.Show("มันไม่ได้เป็นไฟล์ VPS เวอร์ชันปัจจุบัน", "VPS: รุ่นเก่า", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Select
        openDialog.Dispose()

    End Sub
End Class
