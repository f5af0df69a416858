Imports System.Reflection
Imports lanrenix

''' <summary>
''' Drives the main map form MainForm in tests as a user would: taps on the map where a point is drawn, clicks
''' on its controls and menu items. The map is the program's own default instance (the job forms return
''' to it); its Load runs the licence check, so on this machine it shows the registration panel.
''' </summary>
Friend Module MapDriver
    Public Function Map() As MainForm
        Dim form As MainForm = lanrenix.My.MyProject.Forms.MainForm
        SurveyCalculator.KeepView = 0 ' the next paint fits the view to the data the test holds
        If Not form.Visible Then FormDriver.Answering(Sub() form.Show())
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Where the paint and the hit tests put the world point (E, N) on the form.</summary>
    Public Function ScreenOf(ByVal form As MainForm, ByVal east As Double, ByVal north As Double) As System.Drawing.Point
        Dim width As Double = form.CanvasPicture.Width, height As Double = form.CanvasPicture.Height
        Return New System.Drawing.Point(CInt(SurveyCalculator.ZoomFactor * (width / SurveyCalculator.ViewSpan * (east - SurveyCalculator.ViewLeftE))),
                         CInt(SurveyCalculator.ZoomFactor * (height - height / SurveyCalculator.ViewSpan * (north - SurveyCalculator.ViewBottomN))))
    End Function

    ''' <summary>A tap (pen down, then up) at the form position p.</summary>
    Public Sub TapAt(ByVal form As MainForm, ByVal p As System.Drawing.Point)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        Raise(form, "OnMouseDown", args)
        Raise(form, "OnMouseUp", args)
    End Sub

    ''' <summary>A tap on the world point (E, N) where the map draws it (a few pixels inside its marker).</summary>
    Public Sub Tap(ByVal form As MainForm, ByVal east As Double, ByVal north As Double)
        Dim p As System.Drawing.Point = ScreenOf(form, east, north)
        TapAt(form, New System.Drawing.Point(p.X + 2, p.Y + 2))
    End Sub

    ''' <summary>Clicks a control, visible or not, as its Click event would.</summary>
    Public Sub ClickOn(ByVal control As Control)
        Raise(control, "OnClick", EventArgs.Empty)
    End Sub

    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub
End Module
