''' <summary>
''' Holds public module-level state that any code in the project can read and write: scalars, arrays
''' that stay unsized until ReDim, and fixed two-dimensional tables. Alongside the state sit three
''' rounding helpers for Doubles, none of which touches the fields. RoundHalfUpToThousandth reads
''' the fourth fraction digit from the value's text. TruncateToTenMillionths cuts toward zero at
''' seven decimals. RoundToNearestWhole rounds halves away from zero.
''' </summary>
Module RoundingModule
    Public SideShotRowCount As Integer
    ''' <summary>
    ''' The # suffix declares a Double and $ declares a String, here and in the declarations below.
    ''' </summary>
    Public BacksightAzimuth#
    Public SharedLoopK As Integer, SharedLoopJ As Integer, SharedLoopI As Integer, TraverseCount As Integer
    Public TheoreticalAngleSum#
    Public SideShotStationCount As Integer
    Public SelectedStationIndex As Integer
    Public MeanHeightText$ = "Carrot" : Public KFactorText$ = "Okra"
    ''' <summary>
    ''' Arrays declared with empty parentheses are Nothing until ReDim gives them a size; CombinedScaleFactor
    ''' starts at 1.
    ''' </summary>
    Public TraverseNames() As String, ClosedBacksightName$, ClosedAngleCorrections#(), TraverseAzimuths#(), HeightFactor#, ClosedStartAzimuth#, TraverseCorrectedAngles#() : Public CombinedScaleFactor# = 1, AngleSum#, ScaleFactorK#, TraverseGridDistances#(), ClosedStartE#, TraverseDistances#(), AngleCorrectionEach#, ClosedStartN#
    Public ClosedStartAzimuthDeg#, MeanHeight#, TraverseDeltaE#(), PlusDeltaN#, DeltaNCorrections#(), DeltaECorrections#(), AdjustedDeltaE#(), TraverseNorth#(), AngleToleranceSec#, AngleCorrectionSec#, TraverseEast#(), AdjustedDeltaN#(), TraverseDeltaN#()
    ''' <summary>
    ''' Bounds in parentheses are upper bounds counted from zero, so SideShotNames$(60, 60) holds 61
    ''' by 61 entries that exist from the start.
    ''' </summary>
    Public TotalCorrectionE#, PlusDeltaE#, MinusDeltaN#, SumDeltaN#, MinusDeltaE#, TotalCorrectionN#, TotalDistance#, SumDeltaE#, SideShotNames$(60, 60)
    Public SideShotBacksightNames(60) As String
    Public SideShotStationNames(60) As String, ShotsPerStation(60) As Integer
    Public OpenForesightName$, OpenStartName$, OpenBacksightName$, OpenEndName$, AccuracyRatio#, ComputedEndAzimuth#, OpenStartAzimuthDeg#, OpenStartAzimuth#, OpenEndN#, OpenStartE#, OpenStartN#, OpenEndAzimuth#, OpenEndE#, OpenForesightN#
    Public OpenForesightE#, TraverseAngles#(), TotalAngleCorrection#, OpenEndAzimuthDeg#, SpanE#, TraverseAnglesDec#(), SpanN#, OpenAngleCorrections#()
    Public SideShotDeltaE(60, 60) As Double, SideShotNorth(60, 60) As Double, SideShotDeltaN(60, 60) As Double, SideShotEast(60, 60) As Double, SideShotGridDistances(60, 60) As Double, SideShotAnglesDec(60, 60) As Double, SideShotStationEast(60) As Double, SideShotBackAzimuths(60) As Double, SideShotAngles(60, 60) As Double, SideShotDistances(60, 60) As Double, SideShotBackAzimuthsDec(60) As Double, SideShotStationNorth(60) As Double, SideShotAzimuths(60, 60) As Double
    ''' <summary>
    ''' Tie tables take first indexes 0 to 60 and second indexes 0 to 100, while the one-dimensional
    ''' tie arrays run 0 to 100.
    ''' </summary>
    Public TieStationNames(100) As String, MarkerNames(60, 100) As String, TieBacksightNames(100) As String, TieStationEast(100) As Double, MarkerEast(60, 100) As Double, MarkerNorth(60, 100) As Double, TieStationNorth(100) As Double, TieDeltaE(60, 100) As Double, TieGridDistances(60, 100) As Double, TieDeltaN(60, 100) As Double, TieAngles(60, 100) As Double, TieDistances(60, 100) As Double
    Public TieBackAzimuths(100) As Double, TieAzimuths(60, 100) As Double, TieAnglesDec(60, 100) As Double, TieBackAzimuthsDec(100) As Double
    Public TieTotal As Integer, TieSetupCount As Integer, TieRowCount As Integer, TiesPerSetup(100) As Integer
    Public SideShotTotal As Integer
    Public Const PiValue As Double = 3.14159265358979
    ''' <summary>
    ''' These two counters start at 1, while the other integer fields start at 0.
    ''' </summary>
    Public SideShotLastStation As Integer = 1, TieLastSetup As Integer = 1, AbsMinusDeltaN#, AbsPlusDeltaN#, AbsMinusDeltaE#, AbsPlusDeltaE#
    Public SideShotFlag As Integer = 0, TraverseKind As Integer = 0

    Public Function RoundHalfUpToThousandth(ByVal value As Double) As Double
        Dim pointPos As Object
        Dim digitText As String
        Dim digit As Double
        ' Format returns text that is converted back to Double, so the value is first rounded to
        ' seven decimals; CStr below then gives its shortest text, without trailing zeros.
        value = Format(value, "0.0000000")
        ' The culture's decimal separator is searched for; when none is found the value is
        ' returned unchanged at the end.
        pointPos = InStr(1, CStr(value), System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, CompareMethod.Text)
        If pointPos >= 1 Then
            ' Checks the positions from the fourth fraction digit down; with one, two or three
            ' fraction digits the value is returned as it is.
            If Mid(CStr(value), pointPos + 4, 1) = "" Then
                If Mid(CStr(value), pointPos + 3, 1) = "" Then
                    If Mid(CStr(value), pointPos + 2, 1) = "" Then
                        If Mid(CStr(value), pointPos + 1, 1) = "" Then
                            ' Reached only when nothing follows the separator, so the digit text
                            ' is empty, Val gives 0, and the value is truncated at three decimals.
                            If value < 0 Then
                                digitText = Mid(CStr(value), pointPos + 4, 1)
                                digit = Val(digitText)
                                Select Case digit
                                    Case 0 To 4
                                        RoundHalfUpToThousandth = Fix(value * 1000) / 1000
                                    Case 5 To 9
                                        RoundHalfUpToThousandth = Fix(value) - Val(Mid(CStr(value), pointPos + 1.0F, 3)) / 1000 - 0.001F
                                End Select
                            Else
                                digitText = Mid(CStr(value), pointPos + 4, 1)
                                digit = Val(digitText)
                                Select Case digit
                                    Case 0 To 4
                                        RoundHalfUpToThousandth = Fix(value * 1000) / 1000
                                    Case 5 To 9
                                        RoundHalfUpToThousandth = Fix(value) + Val(Mid(CStr(value), pointPos + 1.0F, 3)) / 1000 + 0.001F
                                End Select
                            End If
                        Else
                            RoundHalfUpToThousandth = value
                        End If
                    Else
                        RoundHalfUpToThousandth = value
                    End If
                Else
                    RoundHalfUpToThousandth = value
                End If
            Else
                ' At least four fraction digits exist here, and the fourth decides the result. For
                ' example, 1.23456 has its separator at 2 and the digit "5", giving 1 + 234/1000 +
                ' 0.001 = 1.235. For 2.71828 the digit is "2", and Fix(2718.28)/1000 gives 2.718.
                If value < 0 Then
                    ' The leading minus shifts the separator but not the offsets from it. For
                    ' example, -1.23456 has its separator at 3 and the digit "5", giving -1 -
                    ' 0.234 - 0.001 = -1.235.
                    digitText = Mid(CStr(value), pointPos + 4, 1)
                    digit = Val(digitText)
                    Select Case digit
                        Case 0 To 4
                            RoundHalfUpToThousandth = Fix(value * 1000) / 1000
                        Case 5 To 9
                            RoundHalfUpToThousandth = Fix(value) - Val(Mid(CStr(value), pointPos + 1, 3)) / 1000 - 0.001
                    End Select
                Else
                    digitText = Mid(CStr(value), pointPos + 4, 1)
                    digit = Val(digitText)
                    Select Case digit
                        Case 0 To 4
                            RoundHalfUpToThousandth = Fix(value * 1000) / 1000
                        Case 5 To 9
                            RoundHalfUpToThousandth = Fix(value) + Val(Mid(CStr(value), pointPos + 1, 3)) / 1000 + 0.001
                    End Select
                End If
            End If
        Else
            RoundHalfUpToThousandth = value
        End If
    End Function

    Public Function TruncateToTenMillionths(ByVal value As Double) As Double
        ' Fix drops every digit past the seventh decimal toward zero, so 1.234567891 gives
        ' 1.2345678 and -1.234567891 gives -1.2345678.
        If value >= 0 Then TruncateToTenMillionths = Fix(value * 10000000.0) / 10000000.0 Else TruncateToTenMillionths = Fix(value * 10000000.0) / 10000000.0
    End Function

    Public Function RoundToNearestWhole(ByVal value As Double) As Double
        If value >= 0 Then
            ' Compares ten times the fraction with 5. For example, 2.5 gives 25 - 20 = 5 and
            ' rounds to 3, while 2.49 gives 4.9 and stays 2.
            If value * 10 - Fix(value * 1) * 10 < 5 Then RoundToNearestWhole = Fix(value * 1) Else RoundToNearestWhole = Fix(value * 1) + 1
        Else
            ' Only the first decimal digit counts here. For example, -2.5 gives |-25 + 20| = 5 and
            ' rounds to -3, while -2.49 gives |-24 + 20| = 4 and stays -2.
            If System.Math.Abs(Fix(value * 10) - Fix(value * 1) * 10) < 5 Then RoundToNearestWhole = Fix(value * 1) Else RoundToNearestWhole = Fix(value * 1) - 1
        End If
    End Function
End Module
