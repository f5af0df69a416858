Imports lanrenix

' The map's way to the other forms and panels and back, and the unit-conversion number box.
Public Class NavigationTests
    ' items: the map's items a user taps in turn; target: the name the program opens (My.Forms.<target>);
    ' closer: the control that closes it (the target's own, or the map's for a panel); hidesMap: whether the map hides
    ' while the target shows.
    <Theory>
    <InlineData("ClosedTraverseMenuItem", "closet", "CloseButton", True)>
    <InlineData("OpenTraverseJobMenuItem", "OpenTraverseForm", "Button1", True)>
    <InlineData("SideShotMenuItem", "doa", "Button1", True)>
    <InlineData("DetailMenuItem", "detail", "CloseButton", True)>
    <InlineData("KnownCoordinatesMenuItem", "ค่าพิกัดฉาก", "CloseButton", True)>
    <InlineData("WalkFormMenuItem", "WalkForm", "CloseButton", True)>
    <InlineData("btncacculator", "Calculator", "CloseButton", False)>
    <InlineData("HelpMenuItem", "HelpForm", "CloseButton", False)>
    <InlineData("infoMenuItem", "HelpForm", "CloseButton", True)>
    <InlineData("mainMenuItem", "Calculator", "CloseButton", True)>
    <InlineData("computeMenuItem", "Calculator", "CloseButton", True)>
    <InlineData("dataMenuItem", "closet", "CloseButton", True)>
    <InlineData("escButton", "closet", "CloseButton", True)>
    <InlineData("backMenuItem", "closet", "CloseButton", True)>
    <InlineData("show_panel_button settings", "Panel_alpha", "MenuItem60", False)>
    Public Sub AMapItemOpensItsFormAndItsCloseReturnsToTheMap(ByVal items As String, ByVal target As String, ByVal closer As String, ByVal hidesMap As Boolean)
        ' Every case drives this one map. The Finally block shows it again with Panel2 hidden and
        ' the globals put back, so a failed case does not carry over into the next one.
        Dim map As MainForm = MapDriver.Map()
        Dim forms = lanrenix.My.MyProject.Forms
        Dim opened As Control = Nothing
        ' Reads the public writable statics of the two calculator modules before any tap; Globals
        ' decides which fields are kept.
        Dim saved = Globals()
        Try
            Dim shown = FormDriver.Answering(
                Sub()
                    ' Items are separated by spaces and tapped in order, so "show_panel_button
                    ' settings" taps show_panel_button and then settings.
                    For Each item In items.Split(" "c)
                        Dim control As Object = Member(map, item)
                        ' Menu items are not controls, so they are clicked through PerformClick
                        ' rather than MapDriver.ClickOn.
                        If TypeOf control Is MenuItem Then CType(control, MenuItem).PerformClick() Else MapDriver.ClickOn(CType(control, Control))
                    Next
                    ' Lets the window messages queued by the clicks run before visibility is read.
                    Application.DoEvents()
                End Sub)
            Assert.Empty(shown)
            ' My.Forms is asked first. A name it has no property for, such as Panel_alpha, gives
            ' Nothing there, and the lookup falls back to the map's own member.
            opened = CType(If(Member(forms, target), Member(map, target)), Control)
            Assert.True(opened.Visible)
            ' When hidesMap is True the map must be hidden. For the Calculator opened from
            ' btncacculator, hidesMap is False and the map stays visible.
            Assert.NotEqual(hidesMap, map.Visible)

            ' A form's closer is its own member. A panel is not a Form, so its closer is looked up
            ' on the map instead.
            FormDriver.Answering(Sub() MapDriver.ClickOn(CType(Member(If(TypeOf opened Is Form, opened, map), closer), Control)))
            Assert.False(opened.Visible)
            Assert.True(map.Visible)
        Finally
            ' Runs even when an assertion failed, so the target does not stay open over the next
            ' case.
            If opened IsNot Nothing Then opened.Visible = False
            map.Panel2.Visible = False
            map.Visible = True
            saved.ForEach(Sub(g) g.Key.SetValue(Nothing, g.Value)) ' the closes set flags for the next opening
        End Try
    End Sub

    ''' <summary>
    ''' GetFields() without flags lists public fields only. Constants and ReadOnly fields cannot be
    ''' set back, and array fields are skipped, so array contents are not part of this snapshot.
    ''' Each value is paired with its FieldInfo for the later SetValue(Nothing, ...).
    ''' </summary>
    Private Shared Function Globals() As List(Of KeyValuePair(Of Reflection.FieldInfo, Object))
        Return {GetType(SurveyCalculator), GetType(RoundingModule)}.SelectMany(Function(t) t.GetFields()) _
            .Where(Function(f) f.IsStatic AndAlso Not f.IsLiteral AndAlso Not f.IsInitOnly AndAlso Not f.FieldType.IsArray) _
            .Select(Function(f) New KeyValuePair(Of Reflection.FieldInfo, Object)(f, f.GetValue(Nothing))).ToList()
    End Function

    ' A control, menu item or form the program names (the map's WithEvents members, My.Forms' properties), or Nothing.
    Private Shared Function Member(ByVal owner As Object, ByVal name As String) As Object
        ' Looks up a property, not a field, by its exact name, whether public or not. The ?.
        ' yields Nothing when the owner has no such property.
        Return owner.GetType().GetProperty(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(owner)
    End Function

    <Fact>
    Public Sub BackToTraverseEntryIsRefusedOnceTheTraverseIsComputed()
        Dim map As MainForm = MapDriver.Map()
        ' The value 0 stands for a traverse already computed. The back item must then refuse with
        ' a message and leave the map showing.
        SurveyCalculator.TraverseReentryAllowed = 0
        Try
            Dim shown = FormDriver.Answering(Sub() map.backMenuItem.PerformClick())
            Assert.Equal({"คำนวณวงรอบแล้ว ไม่สามารถป้อนวงรอบเก่าได้"}, shown)
            Assert.True(map.Visible)
        Finally
            ' Put back to 1 so other cases can still re-enter the traverse.
            SurveyCalculator.TraverseReentryAllowed = 1
        End Try
    End Sub

    ' The number box lights up on focus; Enter and leaving it refuse what is not a number.
    <Theory>
    <InlineData("abc", False)>
    <InlineData("12.5", True)>
    Public Sub TheUnitBoxTakesOnlyNumbers(ByVal typed As String, ByVal accepted As Boolean)
        Dim map As MainForm = MapDriver.Map()
        Dim box As ComboBox = map.UnitComboBox
        ' Focus is simulated by raising the control's own OnGotFocus, so the test needs no real
        ' focus.
        MapDriver.Raise(box, "OnGotFocus", EventArgs.Empty)
        Assert.Equal(System.Drawing.Color.FromArgb(255, 255, 192), box.BackColor)
        ' Each value is tried twice, Enter first and then leaving the box. The text is typed again
        ' before each try, because a refusal empties it.
        For Each leaving In {False, True}
            box.Text = typed
            Dim shown = FormDriver.Answering(
                Sub()
                    If leaving Then
                        MapDriver.Raise(box, "OnLeave", EventArgs.Empty)
                    Else
                        ' ChrW(13), a carriage return, is the key character an Enter press
                        ' delivers.
                        MapDriver.Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                    End If
                End Sub)
            If accepted Then
                Assert.Empty(shown)
                Assert.Equal(typed, box.Text)
            Else
                Assert.Equal({"กรุณาป้อนตัวเลขเท่านั้น"}, shown)
                Assert.Equal("", box.Text)
            End If
        Next
        ' Losing focus must turn the highlight back to white.
        MapDriver.Raise(box, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(System.Drawing.Color.White, box.BackColor)
        ' Cleared so the shared map's box holds no leftover text.
        box.Text = ""
    End Sub
End Class
