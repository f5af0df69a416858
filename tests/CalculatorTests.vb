' The calculator menu "เครื่องคิดเลข": opened from a job form's menu, it opens the triangle solver and the triangle area form.
Public Class CalculatorTests
    <Fact>
    Public Sub TheCalculatorOpensSincosAndTriangleForm()
        ' The forms are the My.Forms default instances, so each property returns the same form
        ' until it is disposed; disposing all three in Finally makes the next test get new ones.
        Dim forms = lanrenix.My.Forms
        Dim triangle = forms.TriangleForm
        Try
            FormDriver.Showing(triangle)
            triangle.CalculatorMenuItem.PerformClick()
            Dim calculator = forms.Calculator
            Assert.True(calculator.Visible)

            calculator.SincosButton.PerformClick()
            Assert.True(forms.sincos.Visible)
            forms.sincos.CloseButton.PerformClick()
            Assert.False(forms.sincos.Visible)
            Assert.True(calculator.Visible)

            ' The triangle form is hidden first, so its being visible afterwards can only come
            ' from the calculator's button.
            triangle.Visible = False
            calculator.TriangleButton.PerformClick()
            Assert.True(forms.TriangleForm.Visible)
            forms.TriangleForm.CloseButton.PerformClick()
            ' Closing the triangle form leaves the calculator open.
            Assert.True(calculator.Visible)

            calculator.CloseButton.PerformClick()
            Assert.False(calculator.Visible)
        Finally
            forms.sincos.Dispose()
            forms.TriangleForm.Dispose()
            forms.Calculator.Dispose()
        End Try
    End Sub
End Class
