' Formulas of SurveyCalculator and RoundingModule that the jobs rest on.
Public Class FormulaTests
    Private Const Pi As Double = 3.14159265358979

    <Theory>
    <InlineData(1.0, 1.0, 45.0)>
    <InlineData(1.0, -1.0, 135.0)>
    <InlineData(-1.0, -1.0, 225.0)>
    <InlineData(-1.0, 1.0, 315.0)>
    <InlineData(0.0, 1.0, 0.0)>
    <InlineData(0.0, -1.0, 180.0)>
    <InlineData(1.0, 0.0, 90.0)>
    <InlineData(-1.0, 0.0, 270.0)>
    Public Sub BearingFromTheFirstToTheSecondPointIsClockwiseFromNorth(dx As Double, dy As Double, degrees As Double)
        ' dx is the step east and dy the step north from (100, 200); the radian result is turned
        ' to degrees, so due west (-1, 0) must come out as 270, not -90.
        Dim bearing = lanrenix.SurveyCalculator.CalculateBearing(100, 200, 100 + dx, 200 + dy)
        Assert.Equal(degrees, bearing * 180 / Pi, 6)
    End Sub

    <Theory>
    <InlineData(12.5, "12.3000")>
    <InlineData(30.9999999, "31.0000")>
    <InlineData(45.2583333, "45.1530")>
    <InlineData(0.0, "0.0000")>
    Public Sub DegreesMinutesSecondsCarryTheSixtiethSecond(value As Double, expected As String)
        ' Degrees, minutes and seconds are packed as DD.MMSS: 45.2583333 is 45 degrees 15.5
        ' minutes, so "45.1530"; 30.9999999 leaves 59.99996 seconds, which round to 60 and carry
        ' into 31 degrees.
        Assert.Equal(expected, lanrenix.SurveyCalculator.FormatDegreesMinutes(value))
    End Sub

    <Fact>
    Public Sub DmsStringShowsSecondsToTheTenth()
        ' 36.8698976 gives 52.19 minutes and then 11.63 seconds, shown as 11.6.
        Assert.Equal("36 ํ  52' 11.6""", lanrenix.SurveyCalculator.FormatDmsString(36.8698976))
        Assert.Equal("-1 ํ  30' 00.0""", lanrenix.SurveyCalculator.FormatDmsString(-1.5))
    End Sub

    <Fact>
    Public Sub DegreesMinutesInputBecomesDecimalDegrees()
        ' 36.5212 reads as 36 degrees 52 minutes 12 seconds: 36 + 52/60 + 12/3600 = 36.87.
        Assert.Equal(36.87, lanrenix.SurveyCalculator.DegreesMinutesToDecimal(36.5212), 4)
    End Sub

    <Theory>
    <InlineData(1600.0, "1 ไร่  ", "1-0-00")>
    <InlineData(2000.0, "1 ไร่  1 งาน  ", "1-1-00")>
    <InlineData(2050.0, "1 ไร่  1 งาน  13 ตร.วา  ", "1-1-13")>
    <InlineData(50.0, "12.50 ตร.วา  ", "0-0-13")>
    <InlineData(0.0, "0 ตร.วา", "0-0-00")>
    Public Sub AreaIsShownInRaiNganWa(area As Double, expected As String, dashed As String)
        ' A rai is 1600 square metres, a ngan 400 and a square wa 4: 2050 leaves 50 after a rai
        ' and a ngan, 12.5 wa, rounded to 13, yet 50 alone shows 12.50 with two decimals.
        Assert.Equal(expected, lanrenix.SurveyCalculator.FormatLandArea(area))
        Assert.Equal(dashed, lanrenix.SurveyCalculator.AreaDashText)
    End Sub

    <Theory>
    <InlineData(2.34567, 2.346)>
    <InlineData(2.3454, 2.345)>
    <InlineData(-2.34567, -2.346)>
    <InlineData(-2.3454, -2.345)>
    <InlineData(2.5, 2.5)>
    <InlineData(7.0, 7.0)>
    Public Sub RoundingIsHalfUpToTheThousandth(value As Double, expected As Double)
        Assert.Equal(expected, lanrenix.RoundingModule.RoundHalfUpToThousandth(value), 9)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' The rerun under a decimal-comma culture shows the result does not depend on the
            ' thread's culture; the Finally restores it for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE") ' a decimal comma
            Assert.Equal(expected, lanrenix.RoundingModule.RoundHalfUpToThousandth(value), 9)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Theory>
    <InlineData(2.5, 3.0)>
    <InlineData(2.49, 2.0)>
    <InlineData(-2.5, -3.0)>
    <InlineData(-2.45, -2.0)>
    Public Sub WholeRoundingTakesHalvesAwayFromZero(value As Double, expected As Double)
        ' Halves go away from zero: -2.5 gives -3, not the banker's -2.
        Assert.Equal(expected, lanrenix.RoundingModule.RoundToNearestWhole(value))
    End Sub
End Class
