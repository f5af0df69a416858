Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub OpenProjectFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles openButton.Click
        Dim line, part1, part2, part3 As String
        Dim i As Integer
        Dim reader As System.IO.StreamReader
        Dim result As System.Windows.Forms.DialogResult
        Dim openDialog As New OpenFileDialog

        If SurveyCalculator.ModeKey = "16f493d95e0ec30dd8399ea4654a5b8d1970a6f38521fa5d7509a13f0ed86333" Then
            openDialog.Filter = ""
        Else
            openDialog.Filter = ""
        End If

        result = openDialog.ShowDialog()

        Select Case result
            Case DialogResult.OK
                ResetGrid()
                blockACheck.Checked = False
                blockBCheck.Checked = False
                blockCCheck.Checked = False
                seriesCheck.Checked = False
                modeTwoCheck.Checked = False
                table50Check.Checked = False
                modeOneCheck.Checked = False
                profileCheck.Checked = False
                groupCheck.Checked = False

                ' อ่าน
                reader = New System.IO.StreamReader(openDialog.FileName)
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
                SurveyCalculator.HeaderA = CDbl(part1)
                SurveyCalculator.HeaderB = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.HeaderC = CDbl(part1)
                SurveyCalculator.HeaderD = CDbl(part2)

                line = reader.ReadLine
                SplitPair(line, part1, part2)
                SurveyCalculator.HeaderE = CDbl(part1)
                SurveyCalculator.HeaderF = CDbl(part2)

                line = reader.ReadLine
                If SurveyCalculator.ModeKey = "e2b5574bfcb2d6dc7d81b91ef6cfed391ac89ed637e3ce4281176b067c599449" Then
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
                    profileCheck.Checked = True
                End If
                SurveyCalculator.LabelMode = CInt(part3)
                If RoundingModule.IntSlotP = 1 And SurveyCalculator.LabelMode = 0 Then
                    modeOneCheck.Checked = True
                End If
                If RoundingModule.IntSlotP = 2 And SurveyCalculator.LabelMode = 0 Then
                    modeTwoCheck.Checked = True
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

                If SurveyCalculator.LabelMode = 1 And RoundingModule.IntSlotG > 0 Then
                    seriesCheck.Checked = True
                End If

                If RoundingModule.IntSlotG > 1 Then
                    If SurveyCalculator.LabelMode = 0 Then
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
                        If SurveyCalculator.LabelMode = 0 Then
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
                        SurveyCalculator.PointX(i - 1) = CDbl(part1)
                        SurveyCalculator.PointY(i - 1) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                RoundingModule.IntSlotI = CInt(line)
                If RoundingModule.IntSlotI > 0 Then
                    profileCheck.Checked = True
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
                                SurveyCalculator.ProfileX(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.ProfileY(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                RoundingModule.IntSlotL = CInt(line)
                If RoundingModule.IntSlotL > 0 Then
                    groupCheck.Checked = True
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
                                SurveyCalculator.GridX(i - 1, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.GridY(i - 1, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count59 = CInt(line)
                RoundingModule.IntSlotE = 59
                If SurveyCalculator.Count59 > 1 Then
                    For i = 1 To SurveyCalculator.Count59 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count59 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count58 = CInt(line)
                RoundingModule.IntSlotE = 58
                If SurveyCalculator.Count58 > 1 Then
                    For i = 1 To SurveyCalculator.Count58 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count58 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count57 = CInt(line)
                RoundingModule.IntSlotE = 57
                If SurveyCalculator.Count57 > 1 Then
                    For i = 1 To SurveyCalculator.Count57 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count57 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count56 = CInt(line)
                RoundingModule.IntSlotE = 56
                If SurveyCalculator.Count56 > 1 Then
                    For i = 1 To SurveyCalculator.Count56 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count56 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count55 = CInt(line)
                RoundingModule.IntSlotE = 55
                If SurveyCalculator.Count55 > 1 Then
                    For i = 1 To SurveyCalculator.Count55 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count55 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count54 = CInt(line)
                RoundingModule.IntSlotE = 54
                If SurveyCalculator.Count54 > 1 Then
                    For i = 1 To SurveyCalculator.Count54 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count54 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count53 = CInt(line)
                RoundingModule.IntSlotE = 53
                If SurveyCalculator.Count53 > 1 Then
                    For i = 1 To SurveyCalculator.Count53 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count53 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count52 = CInt(line)
                RoundingModule.IntSlotE = 52
                If SurveyCalculator.Count52 > 1 Then
                    table52Check.Checked = True
                    For i = 1 To SurveyCalculator.Count52 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count52 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count51 = CInt(line)
                RoundingModule.IntSlotE = 51
                If SurveyCalculator.Count51 > 1 Then
                    table51Check.Checked = True
                    For i = 1 To SurveyCalculator.Count51 - 1
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count51 - 1
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.Count50 = CInt(line)
                RoundingModule.IntSlotE = 50
                If SurveyCalculator.Count50 > 0 Then
                    table50Check.Checked = True
                    For i = 1 To SurveyCalculator.Count50
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        RoundingModule.LabelGridB(i, RoundingModule.IntSlotE) = part1
                        RoundingModule.MatrixK(i, RoundingModule.IntSlotE) = CDbl(part2)
                        RoundingModule.MatrixJ(i, RoundingModule.IntSlotE) = CDbl(part3)
                    Next
                    For i = 1 To SurveyCalculator.Count50
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.GridX(i, RoundingModule.IntSlotE) = CDbl(part1)
                        SurveyCalculator.GridY(i, RoundingModule.IntSlotE) = CDbl(part2)
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.BlockCountA = CInt(line)
                If SurveyCalculator.BlockCountA > 1 Then
                    blockACheck.Checked = True
                    For i = 1 To SurveyCalculator.BlockCountA
                        line = reader.ReadLine
                        SurveyCalculator.BlockSizesA(i) = CInt(line)
                        If SurveyCalculator.BlockSizesA(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.BlockSizesA(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.BlockAX(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.BlockAY(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.BlockCountB = CInt(line)
                If SurveyCalculator.BlockCountB > 1 Then
                    blockBCheck.Checked = True
                    For i = 1 To SurveyCalculator.BlockCountB
                        line = reader.ReadLine
                        SurveyCalculator.BlockSizesB(i) = CInt(line)
                        If SurveyCalculator.BlockSizesB(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.BlockSizesB(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.BlockBX(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.BlockBY(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                line = reader.ReadLine
                SurveyCalculator.BlockCountC = CInt(line)
                If SurveyCalculator.BlockCountC > 1 Then
                    blockCCheck.Checked = True
                    For i = 1 To SurveyCalculator.BlockCountC
                        line = reader.ReadLine
                        SurveyCalculator.BlockSizesC(i) = CInt(line)
                        If SurveyCalculator.BlockSizesC(i) > 1 Then
                            For RoundingModule.IntSlotE = 1 To SurveyCalculator.BlockSizesC(i)
                                line = reader.ReadLine
                                SplitPair(line, part1, part2)
                                SurveyCalculator.BlockCX(i, RoundingModule.IntSlotE) = CDbl(part1)
                                SurveyCalculator.BlockCY(i, RoundingModule.IntSlotE) = CDbl(part2)
                            Next
                        End If
                    Next
                End If

                If SurveyCalculator.BlockCountA > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountA
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.StartXA(i) = CDbl(part1)
                        SurveyCalculator.StartYA(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.BlockCountB > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountB
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.StartXB(i) = CDbl(part1)
                        SurveyCalculator.StartYB(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.BlockCountC > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountC
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.StartXC(i) = CDbl(part1)
                        SurveyCalculator.StartYC(i) = CDbl(part2)
                    Next
                End If

                If SurveyCalculator.BlockCountA > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountA
                        line = reader.ReadLine
                        SurveyCalculator.ValueA(i) = CDbl(line)
                    Next
                End If

                If SurveyCalculator.BlockCountB > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountB
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.CodeB1(i) = CLng(part1)
                        SurveyCalculator.CodeB2(i) = CLng(part2)
                        SurveyCalculator.ValueB(i) = CDbl(part3)
                    Next
                End If

                If SurveyCalculator.BlockCountC > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountC
                        line = reader.ReadLine
                        SplitTriple(line, part1, part2, part3)
                        SurveyCalculator.CodeC1(i) = CLng(part1)
                        SurveyCalculator.CodeC2(i) = CLng(part2)
                        SurveyCalculator.ValueC(i) = CDbl(part3)
                    Next
                End If

                If SurveyCalculator.BlockCountA > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountA
                        line = reader.ReadLine
                        SurveyCalculator.FlagA(i) = CInt(line)
                    Next
                End If

                If SurveyCalculator.BlockCountB > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountB
                        line = reader.ReadLine
                        SplitPair(line, part1, part2)
                        SurveyCalculator.FlagB1(i) = CInt(part1)
                        SurveyCalculator.FlagB2(i) = CInt(part2)
                    Next
                End If

                If SurveyCalculator.BlockCountC > 1 Then
                    For i = 1 To SurveyCalculator.BlockCountC
                        line = reader.ReadLine
                        SurveyCalculator.FlagC(i) = CInt(line)
                    Next
                End If

                reader.Close()

                SurveyCalculator.FilePath = openDialog.FileName
                openDialog.Dispose()
                SurveyCalculator.FileLoadedFlag = 1
                Me.Refresh()

                workPanel.Enabled = True
                statusLabel.Text = "เปิดไฟล์  "
                fileNameLabel.Text = SurveyCalculator.FilePath

            Case DialogResult.Cancel
                MessageBox.Show("มันไม่ได้เป็นไฟล์ VPS เวอร์ชันปัจจุบัน", "VPS: รุ่นเก่า", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Select

    End Sub
End Class
