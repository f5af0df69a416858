Module RoundingModule
    Public IntSlotA As Integer
    Public DoubleSlotB#
    Public IntSlotC As Integer, IntSlotD As Integer, IntSlotE As Integer, IntSlotF As Integer, IntSlotG As Integer
    Public DoubleSlotH#
    Public IntSlotI As Integer
    Public IntSlotJ As Integer
    Public TextKeyA$ = "Carrot" : Public TextKeyB$ = "Okra"
    ''' <summary>
    ''' Arrays declared with empty parentheses are Nothing until ReDim gives them a size; UnitValue
    ''' starts at 1.
    ''' </summary>
    Public LabelArray() As String, LabelText$, SeriesA#(), SeriesB#(), ScalarA#, ScalarB#, SeriesC#() : Public UnitValue# = 1, ScalarD#, ScalarE#, SeriesD#(), ScalarF#, SeriesE#(), ScalarG#, ScalarH#
    Public ScalarC#, ScalarI#, SeriesG#(), ScalarJ#, SeriesH#(), SeriesI#(), SeriesJ#(), SeriesK#(), ScalarK#, ScalarL#, SeriesL#(), SeriesM#(), SeriesF#()
    Public ScalarM#, ScalarN#, ScalarO#, ScalarP#, ScalarQ#, ScalarR#, ScalarS#, ScalarT#, LabelGridA$(60, 60)
    Public LabelRowsA(60) As String
    Public LabelRowsB(60) As String, IndexTable(60) As Integer, RecordCount As Integer
    Public NameA$, NameB$, NameC$, NameD$, ScalarU#, ScalarV#, ScalarW#, ScalarX#, ScalarY#, ScalarZ#, ScalarAa#, ScalarAb#, ScalarAc#, ScalarAd#, ScalarAe#
    Public ScalarAf#, ScalarAg#, SeriesN#(), ScalarAh#, ScalarAi#, ScalarAj#, SeriesO#(), ScalarAk#, SeriesP#()
    ''' <summary>
    ''' Bounds are upper indexes, so each (60, 60) matrix holds 61 by 61 elements, indexed 0 to 60.
    ''' </summary>
    Public MatrixA(60, 60) As Double, MatrixB(60, 60) As Double, MatrixC(60, 60) As Double, MatrixD(60, 60) As Double, MatrixE(60, 60) As Double, MatrixF(60, 60) As Double, VectorA(60) As Double, VectorB(60) As Double, MatrixG(60, 60) As Double, MatrixH(60, 60) As Double, VectorC(60) As Double, VectorD(60) As Double, MatrixI(60, 60) As Double
    Public LabelsC(100) As String, LabelGridB(60, 100) As String, LabelsD(100) As String, VectorE(100) As Double, MatrixJ(60, 100) As Double, MatrixK(60, 100) As Double, VectorF(100) As Double, MatrixL(60, 100) As Double, MatrixM(60, 100) As Double, MatrixN(60, 100) As Double, MatrixO(60, 100) As Double, MatrixP(60, 100) As Double
    Public VectorG(100) As Double, MatrixQ(60, 100) As Double, MatrixR(60, 100) As Double, VectorH(100) As Double
    Public IntSlotK As Integer, IntSlotL As Integer, IntSlotM As Integer, LabelArrayB() As String, IndexVector(100) As Integer
    Public TableA(60, 11) As String, TableB(60, 11) As String, TableC(60, 11) As String
    Public IntSlotN As Integer
    Public Const PiValue As Double = 3.14159265358979
    Public StepX As Integer = 1, StepY As Integer = 1, ScalarAl#, ScalarAm#, ScalarAn#, ScalarAo#
    Public IntSlotO As Integer = 0, IntSlotP As Integer = 0

    Public Function RoundHalfUpToThousandth(ByVal in1 As Double) As Double
        Dim pointPos As Object
        Dim digitText As String
        Dim digit As Double
        ' Rounds to seven decimals and converts back to Double, which drops trailing zeros before
        ' the digits are read by position from CStr below.
        in1 = Format(in1, "0.0000000")
        ' The culture's decimal separator is searched for; when none is found the value is
        ' returned unchanged at the end.
        pointPos = InStr(1, CStr(in1), System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, CompareMethod.Text)
        If pointPos >= 1 Then
            ' With no fourth decimal digit the value already has at most three decimals and is
            ' returned as is.
            If Mid(CStr(in1), pointPos + 4, 1) = "" Then
                If Mid(CStr(in1), pointPos + 3, 1) = "" Then
                    If Mid(CStr(in1), pointPos + 2, 1) = "" Then
                        If Mid(CStr(in1), pointPos + 1, 1) = "" Then
                            If in1 < 0 Then
                                digitText = Mid(CStr(in1), pointPos + 4, 1)
                                digit = Val(digitText)
                                Select Case digit
                                    Case 0 To 4
                                        RoundHalfUpToThousandth = Fix(in1 * 1000) / 1000
                                    Case 5 To 9
                                        RoundHalfUpToThousandth = Fix(in1) - Val(Mid(CStr(in1), pointPos + 1.0F, 3)) / 1000 - 0.001F
                                End Select
                            Else
                                digitText = Mid(CStr(in1), pointPos + 4, 1)
                                digit = Val(digitText)
                                Select Case digit
                                    Case 0 To 4
                                        RoundHalfUpToThousandth = Fix(in1 * 1000) / 1000
                                    Case 5 To 9
                                        RoundHalfUpToThousandth = Fix(in1) + Val(Mid(CStr(in1), pointPos + 1.0F, 3)) / 1000 + 0.001F
                                End Select
                            End If
                        Else
                            RoundHalfUpToThousandth = in1
                        End If
                    Else
                        RoundHalfUpToThousandth = in1
                    End If
                Else
                    RoundHalfUpToThousandth = in1
                End If
            Else
                ' With a fourth decimal present, that digit decides: 0 to 4 truncates toward zero,
                ' 5 to 9 moves one thousandth away from zero.
                If in1 < 0 Then
                    digitText = Mid(CStr(in1), pointPos + 4, 1)
                    digit = Val(digitText)
                    Select Case digit
                        Case 0 To 4
                            RoundHalfUpToThousandth = Fix(in1 * 1000) / 1000
                        Case 5 To 9
                            ' Rebuilt from the integer part and the first three decimals, e.g.
                            ' -2.34567 gives -2 - 0.345 - 0.001 = -2.346.
                            RoundHalfUpToThousandth = Fix(in1) - Val(Mid(CStr(in1), pointPos + 1, 3)) / 1000 - 0.001
                    End Select
                Else
                    digitText = Mid(CStr(in1), pointPos + 4, 1)
                    digit = Val(digitText)
                    Select Case digit
                        Case 0 To 4
                            RoundHalfUpToThousandth = Fix(in1 * 1000) / 1000
                        Case 5 To 9
                            ' e.g. 2.34567 gives 2 + 0.345 + 0.001 = 2.346, while 2.3454 truncates
                            ' to 2.345.
                            RoundHalfUpToThousandth = Fix(in1) + Val(Mid(CStr(in1), pointPos + 1, 3)) / 1000 + 0.001
                    End Select
                End If
            End If
        Else
            RoundHalfUpToThousandth = in1
        End If
    End Function

    ''' <summary>
    ''' Fix truncates toward zero, so both branches give the same result: 1.23456789 becomes
    ''' 1.2345678 and -1.23456789 becomes -1.2345678.
    ''' </summary>
    Public Function TruncateToTenMillionths(ByVal in1 As Double) As Double
        If in1 >= 0 Then TruncateToTenMillionths = Fix(in1 * 10000000.0) / 10000000.0 Else TruncateToTenMillionths = Fix(in1 * 10000000.0) / 10000000.0
    End Function

    Public Function RoundToNearestWhole(ByVal in1 As Double) As Double
        If in1 >= 0 Then
            ' Compares ten times the fractional part with 5, so halves round up: 2.5 gives 3, 2.49
            ' gives 2.
            If in1 * 10 - Fix(in1 * 1) * 10 < 5 Then RoundToNearestWhole = Fix(in1 * 1) Else RoundToNearestWhole = Fix(in1 * 1) + 1
        Else
            ' Only the first decimal counts here, and halves round away from zero: -2.5 gives -3,
            ' -2.45 gives -2.
            If System.Math.Abs(Fix(in1 * 10) - Fix(in1 * 1) * 10) < 5 Then RoundToNearestWhole = Fix(in1 * 1) Else RoundToNearestWhole = Fix(in1 * 1) - 1
        End If
    End Function
End Module
