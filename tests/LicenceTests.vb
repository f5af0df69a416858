Imports lanrenix

' The serial check of the map's Load stays in force on a machine that is not registered.
Public Class LicenceTests
    <Fact>
    Public Sub UnregisteredStartShowsTheRegistrationPanelWithTheMenusLocked()
        Dim form As MainForm = MapDriver.Map()
        Assert.True(form.pnlInput.Visible)
        Assert.True(form.TextBoxPassword.Visible)
        ' The panel's label must show ComputeStringCode applied to this machine's device id.
        Assert.Equal(SurveyCalculator.ComputeStringCode(form.GetDeviceId()), form.Label21.Text)
        Assert.False(form.fileMenu.Enabled)
        Assert.False(form.calculateMenu.Enabled)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("12345")>
    Public Sub EmptyOrWrongCodeDoesNotUnlock(ByVal code As String)
        Dim form As MainForm = MapDriver.Map()
        SurveyCalculator.CurrentCommand = ""
        SurveyCalculator.DefaultPenState = 1
        form.TextBoxPassword.Text = code
        ' ClickOn raises OnClick directly, so the button works even while hidden; a rejected code
        ' must raise at least one message box and leave the form open, its menus locked and the
        ' panel shown.
        Dim shown = FormDriver.Answering(Sub() MapDriver.ClickOn(form.ActionButton))
        Assert.NotEmpty(shown)
        Assert.False(form.IsDisposed)
        Assert.False(form.fileMenu.Enabled)
        Assert.False(form.ToolsMenuItem.Enabled)
        Assert.True(form.pnlInput.Visible)
    End Sub
End Class
