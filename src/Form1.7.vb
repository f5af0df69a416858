Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears all stored survey data and puts the counters back to their starting values. Each
    ''' count is read as a loop bound before it is reset. Resetting a count first would leave
    ''' the old entries in place.
    ''' </summary>
    Public Sub ResetGrid()
        SurveyCalculator.ࡘ = 0
        SurveyCalculator.cpic = False
        SurveyCalculator.ZoomDone = False
        pinList.Visible = False
        pinList.Items.Clear()
        itemList.Items.Clear()
        pinSearchTextBox.Focus()
        SurveyCalculator.ދ = 1
        UnitValue = 1
        SurveyCalculator.adplanx = 0
        SurveyCalculator.adplany = 0
        SurveyCalculator.adplanendx = 0
        SurveyCalculator.adplanendy = 0
        IntSlotP = 0
        IntSlotO = 0
        ScalarH = 0
        ScalarF = 0
        ScalarB = 0
        LabelText = ""
        RoundingModule.StepX = 1
        RoundingModule.StepY = 1
        NameC = "" : NameB = ""
        NameD = "" : NameA = ""
        ScalarX = 0
        ScalarAb = 0 : ScalarAa = 0 : ScalarZ = 0
        ScalarY = 0 : ScalarAc = 0
        ' IntSlotF and IntSlotE are not declared here, so these loops overwrite whatever
        ' values they held.
        For IntSlotF = 0 To 59
            SurveyCalculator.lu(IntSlotF) = 10
            SurveyCalculator.lv(IntSlotF) = 10
        Next
        For IntSlotF = 0 To 59
            For IntSlotE = 0 To 59
                SurveyCalculator.lq(IntSlotF, IntSlotE) = 11
                SurveyCalculator.lr(IntSlotF, IntSlotE) = 9
                SurveyCalculator.ls(IntSlotF, IntSlotE) = 10
                SurveyCalculator.lt(IntSlotF, IntSlotE) = 10
            Next
        Next
        ' Entries 1..IntSlotG map to zero-based indexes 0..IntSlotG-1.
        If (IntSlotG > 0) Then
            For IntSlotF = 1 To IntSlotG
                LabelArray(IntSlotF - 1) = ""
                SeriesN(IntSlotF - 1) = 0
                SeriesE(IntSlotF - 1) = 0
            Next
            For IntSlotF = 1 To IntSlotG
                SeriesK(IntSlotF - 1) = 0
                SeriesL(IntSlotF - 1) = 0
                SeriesB(IntSlotF - 1) = 0
            Next
        End If
        IntSlotG = 0
        ' Here the row index runs from 1 to IntSlotI directly, so row 0 is not touched. The
        ' first grid index is zero-based.
        If (IntSlotI > 0) Then
            For IntSlotE = 1 To IntSlotI
                LabelRowsA(IntSlotE) = ""
                VectorB(IntSlotE) = 0
                LabelRowsB(IntSlotE) = ""
                VectorD(IntSlotE) = 0
                VectorA(IntSlotE) = 0
                If (IndexTable(IntSlotE) > 0) Then
                    For IntSlotF = 1 To IndexTable(IntSlotE)
                        LabelGridA(IntSlotF - 1, IntSlotE) = ""
                        MatrixG(IntSlotF - 1, IntSlotE) = 0
                        MatrixH(IntSlotF - 1, IntSlotE) = 0
                        MatrixB(IntSlotF - 1, IntSlotE) = 0
                        MatrixD(IntSlotF - 1, IntSlotE) = 0
                    Next
                End If
                ' IndexTable(IntSlotE) is the bound of the inner loop above, so it is zeroed
                ' only after that loop has run.
                IndexTable(IntSlotE) = 0
            Next
        End If
        IntSlotI = 0
        If (IntSlotL > 0) Then
            For IntSlotE = 1 To IntSlotL
                LabelsD(IntSlotE) = ""
                VectorG(IntSlotE) = 0
                LabelsC(IntSlotE) = ""
                VectorF(IntSlotE) = 0
                VectorE(IntSlotE) = 0
                If (IndexVector(IntSlotE) > 0) Then
                    For IntSlotF = 1 To IndexVector(IntSlotE)
                        LabelGridB(IntSlotF - 1, IntSlotE) = ""
                        MatrixO(IntSlotF - 1, IntSlotE) = 0
                        MatrixP(IntSlotF - 1, IntSlotE) = 0
                        MatrixK(IntSlotF - 1, IntSlotE) = 0
                        MatrixJ(IntSlotF - 1, IntSlotE) = 0
                    Next
                End If
                ' Zeroed after the inner loop for the same reason as IndexTable.
                IndexVector(IntSlotE) = 0
            Next
        End If
        IntSlotL = 0
        ' Rows 59 down to 51 keep a count of 1 after reset. Only indexes 1..count-1 are
        ' cleared, so index 0 of each row stays. For example, Column59Count = 4 clears indexes 1,
        ' 2 and 3.
        IntSlotE = 59
        If (SurveyCalculator.Column59Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column59Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column59Count = 1
        IntSlotE = 58
        If (SurveyCalculator.Column58Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column58Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column58Count = 1
        IntSlotE = 57
        If (SurveyCalculator.Column57Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column57Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column57Count = 1
        IntSlotE = 56
        If (SurveyCalculator.Column56Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column56Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column56Count = 1
        IntSlotE = 55
        If (SurveyCalculator.Column55Count > 1) Then
            ' This repeats the assignment just above and has no effect.
            IntSlotE = 55
            For IntSlotF = 1 To SurveyCalculator.Column55Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column55Count = 1
        IntSlotE = 54
        If (SurveyCalculator.Column54Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column54Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column54Count = 1
        IntSlotE = 53
        If (SurveyCalculator.Column53Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column53Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column53Count = 1
        IntSlotE = 52
        If (SurveyCalculator.Column52Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column52Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column52Count = 1
        IntSlotE = 51
        If (SurveyCalculator.Column51Count > 1) Then
            For IntSlotF = 1 To SurveyCalculator.Column51Count - 1
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column51Count = 1
        IntSlotE = 50
        ' Row 50 differs from rows 51 to 59. It clears indexes 1..Column50Count and resets its
        ' count to 0, not 1.
        If (SurveyCalculator.Column50Count > 0) Then
            For IntSlotF = 1 To SurveyCalculator.Column50Count
                LabelGridB(IntSlotF, IntSlotE) = ""
                MatrixK(IntSlotF, IntSlotE) = 0
                MatrixJ(IntSlotF, IntSlotE) = 0
            Next
        End If
        SurveyCalculator.Column50Count = 0
        ' Total, separate and remaining parcels are one-based and reset to a count of 1. Each entry's flag
        ' becomes 1, and its point grid is cleared up to its own point count.
        If (SurveyCalculator.ࡰ > 1) Then
            For IntSlotF = 1 To SurveyCalculator.ࡰ
                SurveyCalculator.ࡺ(IntSlotF) = 0
                SurveyCalculator.ࡻ(IntSlotF) = 0
                SurveyCalculator.ࡾ(IntSlotF) = 0
                SurveyCalculator.iu(IntSlotF) = 1
                ' ࡱ (vertex count) is not reset here, so the old point counts remain.
                For IntSlotE = 1 To SurveyCalculator.ࡱ(IntSlotF)
                    SurveyCalculator.ࡳ(IntSlotF, IntSlotE) = 0
                    SurveyCalculator.ࡴ(IntSlotF, IntSlotE) = 0
                Next
            Next
        End If
        SurveyCalculator.ࡰ = 1
        If (SurveyCalculator.ࡿ > 1) Then
            For IntSlotF = 1 To SurveyCalculator.ࡿ
                SurveyCalculator.ia(IntSlotF) = 0
                SurveyCalculator.ࢉ(IntSlotF) = 0
                SurveyCalculator.ࢍ(IntSlotF) = 0
                SurveyCalculator.ࢎ(IntSlotF) = 0
                SurveyCalculator.ࢋ(IntSlotF) = 0
                SurveyCalculator.it(IntSlotF) = 1
                ' ࢀ is not reset, matching the total parcels.
                For IntSlotE = 1 To SurveyCalculator.ࢀ(IntSlotF)
                    SurveyCalculator.ࢁ(IntSlotF, IntSlotE) = 0
                    SurveyCalculator.ࢂ(IntSlotF, IntSlotE) = 0
                Next
            Next
        End If
        SurveyCalculator.ࡿ = 1
        If (SurveyCalculator.ib > 1) Then
            For IntSlotF = 1 To SurveyCalculator.ib
                SurveyCalculator.ij(IntSlotF) = 0
                SurveyCalculator.ik(IntSlotF) = 0
                SurveyCalculator.io(IntSlotF) = 0
                SurveyCalculator.ip(IntSlotF) = 0
                SurveyCalculator.im(IntSlotF) = 0
                SurveyCalculator.ࢠ(IntSlotF) = 1
                ' ic is not reset, matching the total parcels.
                For IntSlotE = 1 To SurveyCalculator.ic(IntSlotF)
                    SurveyCalculator.id(IntSlotF, IntSlotE) = 0
                    SurveyCalculator.ie(IntSlotF, IntSlotE) = 0
                Next
            Next
        End If
        SurveyCalculator.ib = 1
    End Sub

    ''' <summary>
    ''' Returns label offset signs of magnitude 2, chosen by which quarter of the circle the
    ''' angle in radians falls in. Only angles from 0 up to 6.28318530717958 are matched. For
    ''' any other angle neither output is assigned, so the caller's previous values stay. For
    ''' example, 1.0 gives (-2, -2) and 2.0 gives (2, -2).
    ''' </summary>
    Public Sub GetQuadrantSigns(angle As Double, ByRef signX As Double, ByRef signY As Double)
        If ((angle >= 0 And angle < 1.570796326794895)) Then
            signX = -2 : signY = -2
        ElseIf (angle = 1.570796326794895) Then
            signX = 0
            signY = -2
        ElseIf (angle > 1.570796326794895 And angle <= 3.14159265358979) Then
            signX = 2
            signY = -2
        ElseIf (angle > 3.14159265358979 And angle < 4.712388980384685) Then
            signX = 2 : signY = 2
        ElseIf (angle = 4.712388980384685) Then
            signX = 0
            signY = 2
        ElseIf (angle > 4.712388980384685 And angle < 6.28318530717958) Then
            signX = -2
            signY = 2
        End If
    End Sub

    ''' <summary>
    ''' Gives the same ranges as GetQuadrantSigns with both signs negated. For example, 1.0
    ''' gives (2, 2).
    ''' </summary>
    Public Sub GetQuadrantSignsAlt(angle As Double, ByRef signX As Double, ByRef signY As Double)
        If ((angle >= 0 And angle < 1.570796326794895)) Then
            signX = 2
            signY = 2
        ElseIf (angle = 1.570796326794895) Then
            signX = 0
            signY = 2
        ElseIf (angle > 1.570796326794895 And angle <= 3.14159265358979) Then
            signX = -2
            signY = 2
        ElseIf (angle > 3.14159265358979 And angle < 4.712388980384685) Then
            signX = -2
            signY = -2
        ElseIf (angle = 4.712388980384685) Then
            signX = 0
            signY = -2
        ElseIf (angle > 4.712388980384685 And angle < 6.28318530717958) Then
            signX = 2
            signY = -2
        End If
    End Sub

End Class
