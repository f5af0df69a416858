Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub WriteSurveyFile()
        Me.LoadProgressBar.Visible = True 'Show Progress Bar
        Dim i As Integer, j As Integer
        Dim writer As System.IO.StreamWriter 'save variable

        LoadProgressBar.Value = 0
        writer = New System.IO.StreamWriter(SurveyCalculator.placename) 'sets filename to save as

        writer.WriteLine("")
        writer.WriteLine(SurveyCalculator.ࡉ & "," & SurveyCalculator.ދ)
        writer.WriteLine(SurveyCalculator.ޏ & "," & SurveyCalculator.ސ)
        writer.WriteLine(SurveyCalculator.ࡃ & "," & SurveyCalculator.ࡄ)
        setstatus()
        setAdmin()
        If SurveyCalculator.mr <> "" Then
            writer.WriteLine(RoundingModule.UnitValue)
        Else
            writer.WriteLine(RoundingModule.TextKeyB & "," & RoundingModule.TextKeyA & "," & RoundingModule.UnitValue)
            saveeZ()
        End If
        writer.WriteLine(RoundingModule.IntSlotP & "," & RoundingModule.IntSlotO & "," & SurveyCalculator.क़)

        If RoundingModule.IntSlotP = 1 Then
            writer.WriteLine(RoundingModule.LabelText & "," & RoundingModule.ScalarB)
            writer.WriteLine(RoundingModule.ScalarH & "," & RoundingModule.ScalarF)
        ElseIf RoundingModule.IntSlotP = 2 Then
            writer.WriteLine(RoundingModule.NameC & "," & RoundingModule.NameB)
            writer.WriteLine(RoundingModule.NameD & "," & RoundingModule.NameA)
            writer.WriteLine(RoundingModule.ScalarX & "," & RoundingModule.ScalarAb)
            writer.WriteLine(RoundingModule.ScalarAa & "," & RoundingModule.ScalarZ)
            writer.WriteLine(RoundingModule.ScalarY & "," & RoundingModule.ScalarAc)
        End If

        writer.WriteLine(RoundingModule.IntSlotG)
        If RoundingModule.IntSlotG > 1 Then
            If SurveyCalculator.क़ = 0 Then
                For i = 1 To RoundingModule.IntSlotG
                    writer.WriteLine(RoundingModule.LabelArray(i - 1) & "," & RoundingModule.SeriesN(i - 1) & "," & RoundingModule.SeriesE(i - 1))
                Next i
            End If
            For i = 1 To RoundingModule.IntSlotG
                If SurveyCalculator.क़ = 0 Then
                    writer.WriteLine(RoundingModule.SeriesK(i - 1) & "," & RoundingModule.SeriesL(i - 1) & "," & RoundingModule.SeriesB(i - 1))
                Else
                    writer.WriteLine(RoundingModule.LabelArray(i - 1) & "," & RoundingModule.SeriesK(i - 1) & "," & RoundingModule.SeriesL(i - 1))
                End If
            Next i
            For i = 1 To RoundingModule.IntSlotG
                writer.WriteLine(SurveyCalculator.lv(i - 1) & "," & SurveyCalculator.lu(i - 1))
            Next i
        End If

        writer.WriteLine(RoundingModule.IntSlotI)
        If RoundingModule.IntSlotI > 0 Then
            For j = 1 To RoundingModule.IntSlotI
                writer.WriteLine(RoundingModule.IndexTable(j) & "," & RoundingModule.LabelRowsA(j) & "," & RoundingModule.VectorB(j))
                writer.WriteLine(RoundingModule.LabelRowsB(j) & "," & RoundingModule.VectorD(j) & "," & RoundingModule.VectorA(j))
                If RoundingModule.IndexTable(j) > 0 Then
                    For i = 1 To RoundingModule.IndexTable(j)
                        writer.WriteLine(RoundingModule.LabelGridA(i - 1, j) & "," & RoundingModule.MatrixG(i - 1, j) & "," & RoundingModule.MatrixH(i - 1, j))
                        writer.WriteLine(RoundingModule.MatrixB(i - 1, j) & "," & RoundingModule.MatrixD(i - 1, j))
                        writer.WriteLine(SurveyCalculator.lt(i - 1, j) & "," & SurveyCalculator.ls(i - 1, j))
                    Next i
                End If
            Next j
        End If

        writer.WriteLine(RoundingModule.IntSlotL)
        If RoundingModule.IntSlotL > 0 Then
            For j = 1 To RoundingModule.IntSlotL
                writer.WriteLine(RoundingModule.IndexVector(j) & "," & RoundingModule.LabelsD(j) & "," & RoundingModule.VectorG(j))
                writer.WriteLine(RoundingModule.LabelsC(j) & "," & RoundingModule.VectorF(j) & "," & RoundingModule.VectorE(j))
                If RoundingModule.IndexVector(j) > 0 Then
                    For i = 1 To RoundingModule.IndexVector(j) 'iterates each point to write
                        writer.WriteLine(RoundingModule.LabelGridB(i - 1, j) & "," & RoundingModule.MatrixO(i - 1, j) & "," & RoundingModule.MatrixP(i - 1, j))
                        writer.WriteLine(RoundingModule.MatrixK(i - 1, j) & "," & RoundingModule.MatrixJ(i - 1, j))
                        writer.WriteLine(SurveyCalculator.lr(i - 1, j) & "," & SurveyCalculator.lq(i - 1, j))
                    Next i
                End If
            Next j
        End If

        LoadProgressBar.Value = 50
        writer.WriteLine(SurveyCalculator.Column59Count)
        j = 59
        If SurveyCalculator.Column59Count > 1 Then
            For i = 1 To SurveyCalculator.Column59Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column59Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column58Count)
        j = 58
        If SurveyCalculator.Column58Count > 1 Then
            For i = 1 To SurveyCalculator.Column58Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column58Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column57Count)
        j = 57
        If SurveyCalculator.Column57Count > 1 Then
            For i = 1 To SurveyCalculator.Column57Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column57Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column56Count)
        j = 56
        If SurveyCalculator.Column56Count > 1 Then
            For i = 1 To SurveyCalculator.Column56Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column56Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column55Count)
        j = 55
        If SurveyCalculator.Column55Count > 1 Then
            j = 55
            For i = 1 To SurveyCalculator.Column55Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column55Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column54Count)
        j = 54
        If SurveyCalculator.Column54Count > 1 Then
            For i = 1 To SurveyCalculator.Column54Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column54Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column53Count)
        j = 53
        If SurveyCalculator.Column53Count > 1 Then
            For i = 1 To SurveyCalculator.Column53Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column53Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column52Count)
        j = 52
        If SurveyCalculator.Column52Count > 1 Then
            For i = 1 To SurveyCalculator.Column52Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column52Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column51Count)
        j = 51
        If SurveyCalculator.Column51Count > 1 Then
            For i = 1 To SurveyCalculator.Column51Count - 1
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column51Count - 1
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        writer.WriteLine(SurveyCalculator.Column50Count)
        j = 50
        If SurveyCalculator.Column50Count > 0 Then
            For i = 1 To SurveyCalculator.Column50Count
                writer.WriteLine(RoundingModule.LabelGridB(i, j) & "," & RoundingModule.MatrixK(i, j) & "," & RoundingModule.MatrixJ(i, j))
            Next i
            For i = 1 To SurveyCalculator.Column50Count
                writer.WriteLine(SurveyCalculator.lr(i, j) & "," & SurveyCalculator.lq(i, j))
            Next i
        End If

        LoadProgressBar.Value = 75
        writer.WriteLine(SurveyCalculator.ࡰ)
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡱ(i))
                If SurveyCalculator.ࡱ(i) > 1 Then
                    For j = 1 To SurveyCalculator.ࡱ(i)
                        writer.WriteLine(SurveyCalculator.ࡳ(i, j) & "," & SurveyCalculator.ࡴ(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.ࡿ)
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢀ(i))
                If SurveyCalculator.ࢀ(i) > 1 Then
                    For j = 1 To SurveyCalculator.ࢀ(i)
                        writer.WriteLine(SurveyCalculator.ࢁ(i, j) & "," & SurveyCalculator.ࢂ(i, j))
                    Next j
                End If
            Next i
        End If

        writer.WriteLine(SurveyCalculator.ib)
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ic(i))
                If SurveyCalculator.ic(i) > 1 Then
                    For j = 1 To SurveyCalculator.ic(i)
                        writer.WriteLine(SurveyCalculator.id(i, j) & "," & SurveyCalculator.ie(i, j))
                    Next j
                End If
            Next i
        End If

        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡺ(i) & "," & SurveyCalculator.ࡻ(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ia(i) & "," & SurveyCalculator.ࢉ(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ij(i) & "," & SurveyCalculator.ik(i))
            Next i
        End If
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.ࡾ(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢍ(i) & "," & SurveyCalculator.ࢎ(i) & "," & SurveyCalculator.ࢋ(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.io(i) & "," & SurveyCalculator.ip(i) & "," & SurveyCalculator.im(i))
            Next i
        End If
        If SurveyCalculator.ࡰ > 1 Then
            For i = 1 To SurveyCalculator.ࡰ
                writer.WriteLine(SurveyCalculator.iu(i))
            Next i
        End If
        If SurveyCalculator.ࡿ > 1 Then
            For i = 1 To SurveyCalculator.ࡿ
                writer.WriteLine(SurveyCalculator.ࢄ(i) & "," & SurveyCalculator.it(i))
            Next i
        End If
        If SurveyCalculator.ib > 1 Then
            For i = 1 To SurveyCalculator.ib
                writer.WriteLine(SurveyCalculator.ࢠ(i))
            Next i
        End If

        LoadProgressBar.Value = 100
        LoadProgressBar.Visible = False
        label1.Text = "บันทึกไฟล์ "
        label2.Text = SurveyCalculator.placename
        writer.Close()

    End Sub
End Class
