' sincos (triangle solver, "SINE LAW , COS LAW"): any three of angles A, B, C (d.mmss) and sides a, b, c.
Public Class SincosTests
    ''' <summary>
    ''' Builds a fresh sincos form, shows it, lets fill type the inputs, then clicks Calculate while
    ''' FormDriver.Answering gathers the texts of any messages raised. Those come back through the
    ''' ByRef shown, and the form is returned still open, so each test disposes it in Finally.
    ''' </summary>
    Private Shared Function Solved(ByVal fill As Action(Of lanrenix.sincos), ByRef shown As List(Of String)) As lanrenix.sincos
        Dim form As New lanrenix.sincos()
        FormDriver.Showing(form)
        fill(form)
        shown = FormDriver.Answering(Sub() form.CalculateButton.PerformClick())
        Return form
    End Function

    <Fact>
    Public Sub ThreeSidesGiveTheAngles()
        Dim shown As List(Of String) = Nothing
        ' 3-4-5 is a right triangle, so C, opposite the longest side, is 90°. A = atan(3/4) =
        ' 36.8699° = 36°52'12" and B = 53.1301° = 53°07'48", written in d.mmss as 36.5212 and
        ' 53.0748.
        Dim form = Solved(Sub(f)
                              f.txtdista.Text = "3"
                              f.DistanceB.Text = "4"
                              f.DistanceC.Text = "5"
                          End Sub, shown)
        Try
            Assert.Empty(shown)
            Assert.Equal("36.5212", form.txtanga.Text)
            Assert.Equal("53.0748", form.txtangb.Text)
            Assert.Equal("90.0000", form.txtangc.Text)
            ' The area is 3 × 4 / 2 = 6 m², which at 4 m² to the square wa is 1.5 wa, shown as
            ' 0-0-01.5 in rai-ngan-wa.
            Assert.Equal("พื้นที่ = 0-0-01.5 ไร่", form.Area2Label.Text)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TwoSidesAndTheAngleOppositeOneGiveBothTriangles()
        ' A = 30°, a = 6, b = 10: sin B = 10 sin 30° / 6, so B = 56°26'34" or 123°33'26".
        Dim shown As List(Of String) = Nothing
        Dim form = Solved(Sub(f)
                              f.txtanga.Text = "30"
                              f.txtdista.Text = "6"
                              f.DistanceB.Text = "10"
                          End Sub, shown)
        Try
            ' The two-triangle message is the only one shown. Expected values are built with the
            ' same sine-law steps and FormatDegreesMinutes, so rounding matches: C1 = 93°33'26"
            ' gives c ≈ 11.977 and C2 = 26°26'34" gives c ≈ 5.343.
            Assert.Equal({"ได้รูปสามเหลี่ยม 2 รูป"}, shown)
            Dim b1 = Math.Asin(10 * Math.Sin(Math.PI / 6) / 6) * 180 / Math.PI
            Dim c1 = 180 - 30 - b1, c2 = 180 - 30 - (180 - b1)
            Assert.Equal(lanrenix.SurveyCalculator.FormatDegreesMinutes(b1), form.txtangb.Text)
            Assert.Equal(lanrenix.SurveyCalculator.FormatDegreesMinutes(c1), form.txtangc.Text)
            Assert.Equal(Format(6 * Math.Sin(c1 * Math.PI / 180) / Math.Sin(Math.PI / 6), "0.000"), form.DistanceC.Text)
            Assert.True(form.TwoShapesLabel.Visible)
            Assert.Equal(lanrenix.SurveyCalculator.FormatDegreesMinutes(180 - b1), form.AngleB2TextBox.Text)
            Assert.Equal(lanrenix.SurveyCalculator.FormatDegreesMinutes(c2), form.AngleC2TextBox.Text)
            Assert.Equal(Format(6 * Math.Sin(c2 * Math.PI / 180) / Math.Sin(Math.PI / 6), "0.000"), form.txtdistc2.Text)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyInputIsRefused()
        Dim shown As List(Of String) = Nothing
        Dim form = Solved(Sub(f)
                          End Sub, shown)
        Try
            ' With no field filled, the count check refuses first and no result box is written.
            Assert.Equal({"ป้อนข้อมูลน้อยกว่า 3 ช่อง"}, shown)
            Assert.Equal("", form.txtanga.Text)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ATextThatIsNoNumberIsRefused()
        Dim shown As List(Of String) = Nothing
        Dim form = Solved(Sub(f)
                              f.txtdista.Text = "3"
                              f.DistanceB.Text = "4"
                              f.DistanceC.Text = "5x"
                          End Sub, shown)
        Try
            ' All three fields are filled, but 5x fails the number check, which refuses before
            ' solving, so txtanga stays empty.
            Assert.Equal({"กรุณาป้อนตัวเลขเท่านั้น"}, shown)
            Assert.Equal("", form.txtanga.Text)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
