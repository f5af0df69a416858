' Implements pin search on the main form. Typing in pinSearchTextBox filters the names in
' allPinsList into the pinList drop-down, and picking a name or pressing searchButton runs
' SearchPin. SearchPin asks TryLocatePin for the pin's coordinates, which TryLocatePin writes into
' SurveyCalculator.TargetY and TargetX. SearchPin then centres a square view window on that point
' in the shared SurveyCalculator view fields and repaints the form. The coordinate tables searched
' all live in RoundingModule. A menu item shows or hides the search controls, and SortPinList
' orders allPinsList in place.
Partial Public Class MainForm


    Inherits System.Windows.Forms.Form

 
   

    ''' <summary>
    ''' Rebuilds the drop-down from the full list in allPinsList on each call. An empty prefix matches
    ''' every name. The drop-down is shown only when at least one name matched.
    ''' </summary>
    Private Sub FilterPinList(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchTextBox.TextChanged
        ' Used only as a flag: it is set to 1 on any match and never counts matches, so it is only
        ' ever 0 or 1.
        Dim matched As Short
        Dim prefix As String = pinSearchTextBox.Text
        matched = 0
        ' Clearing first keeps the drop-down limited to matches for the current text; without it,
        ' results from earlier keystrokes would pile up.
        pinList.Items.Clear()
        For i As Integer = 0 To allPinsList.Items.Count - 1
            ' String.StartsWith(String) compares case-sensitively under the current culture, so
            ' typing "a1" does not list "A12".
            If allPinsList.Items(i).ToString().StartsWith(prefix) Then
                ' Adds the original item object from allPinsList rather than its string form.
                pinList.Items.Add(allPinsList.Items(i))
                matched = 1
            End If
        Next
        If matched = 1 Then
            pinList.Visible = True
        Else
            pinList.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the target name from pinSearchTextBox, so callers must put the name there first. With
    ''' an empty box it only disables Timer1 and moves focus to PictureBox1. On a hit it builds a
    ''' square window around the target, resets the zoom state and repaints. On a miss it replaces
    ''' the box text with a fixed message in a small font.
    ''' </summary>
    Public Sub SearchPin()
        Timer1.Enabled = False
        PictureBox1.Focus()
        SurveyCalculator.SearchText = pinSearchTextBox.Text
        ' An empty box skips the lookup entirely, so the view and the box text stay as they were.
        If SurveyCalculator.SearchText <> "" Then
            If TryLocatePin(SurveyCalculator.SearchText) Then
                Beep()
                ' In modes "m1" and "m2" the half-width of the window is ViewRange itself; any
                ' other mode uses ViewRange / 40. For example, ViewRange 200 and TargetX 1000 give
                ' an east range of 800 to 1200 in "m1", or 995 to 1005 otherwise.
                If SurveyCalculator.CoordinateMode = "m1" Or SurveyCalculator.CoordinateMode = "m2" Then
                    SurveyCalculator.ViewLeftE = SurveyCalculator.TargetX - SurveyCalculator.ViewRange
                    SurveyCalculator.ViewRightE = SurveyCalculator.TargetX + SurveyCalculator.ViewRange
                    SurveyCalculator.ViewBottomN = SurveyCalculator.TargetY - SurveyCalculator.ViewRange
                    SurveyCalculator.ViewTopN = SurveyCalculator.TargetY + SurveyCalculator.ViewRange
                Else
                    SurveyCalculator.ViewLeftE = SurveyCalculator.TargetX - SurveyCalculator.ViewRange / 40
                    SurveyCalculator.ViewRightE = SurveyCalculator.TargetX + SurveyCalculator.ViewRange / 40
                    SurveyCalculator.ViewBottomN = SurveyCalculator.TargetY - SurveyCalculator.ViewRange / 40
                    SurveyCalculator.ViewTopN = SurveyCalculator.TargetY + SurveyCalculator.ViewRange / 40
                End If
                SurveyCalculator.KeepView = 1
                SurveyCalculator.PanPending = False
                SurveyCalculator.ZoomDone = False
                ' ViewSpan takes the larger of width and height. Both axes use the same half-width
                ' here, so the window is square and either branch gives twice the half-width, e.g.
                ' 400 for ViewRange 200 in "m1".
                If SurveyCalculator.ViewRightE - SurveyCalculator.ViewLeftE > SurveyCalculator.ViewTopN - SurveyCalculator.ViewBottomN Then
                    SurveyCalculator.ViewSpan = SurveyCalculator.ViewRightE - SurveyCalculator.ViewLeftE
                Else
                    SurveyCalculator.ViewSpan = SurveyCalculator.ViewTopN - SurveyCalculator.ViewBottomN
                End If
                SurveyCalculator.ZoomFactor = 1
                ' ViewHistoryIndex (the view-history slot) is bumped before the repaint so the
                ' redraw records the new window in its own slot.
                SurveyCalculator.ViewHistoryIndex = SurveyCalculator.ViewHistoryIndex + 1
                ' Control.Refresh repaints the form and its children synchronously, so the new
                ' window is drawn before SearchPin returns.
                Me.Refresh()
            Else
                ' Setting Text raises TextChanged, so FilterPinList runs with the message as its
                ' prefix and hides the drop-down unless some name starts with it. A later search
                ' reads the message unless the user edits the box.
                pinSearchTextBox.Font = SurveyCalculator.TahomaRegularTiny
                pinSearchTextBox.Text = "ไม่พบหมุด"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns on the first match, so search order decides which coordinates win when a name
    ''' appears in several tables: slot tables, then columns 59 down to 51, then column 50, then the
    ''' traverse and shot tables (searched when check is 1). On success it writes TargetY and TargetX; on failure both are left
    ''' untouched.
    ''' </summary>
    Public Function TryLocatePin(ByVal pinName As String) As Boolean
        ' Every successful branch returns at once, so the final Return at the end of the function
        ' only ever returns False.
        Dim found As Boolean = False
        Dim k As Integer
        Dim i As Integer

        ' The marker tables are searched only when this flag is 1; otherwise only the traverse and
        ' side-shot tables can produce a match.
        If SurveyCalculator.check_detail_minute_tenthsecond = 1 Then
            If RoundingModule.TieSetupCount > 0 Then
                For k = 1 To RoundingModule.TieSetupCount
                    ' In the slot tables the column is the setup number k (from 1), and the rows
                    ' run from 0 to TiesPerSetup(k) - 1.
                    For i = 0 To RoundingModule.TiesPerSetup(k) - 1
                        ' Rows whose MarkerNorth equals -9999.99999 are skipped without comparing
                        ' names, so their names can never match.
                        If RoundingModule.MarkerNorth(i, k) <> -9999.99999 Then
                            If RoundingModule.MarkerNames(i, k) = pinName Then
                                SurveyCalculator.TargetY = RoundingModule.MarkerNorth(i, k)
                                SurveyCalculator.TargetX = RoundingModule.MarkerEast(i, k)
                                found = True
                                Return found
                            End If
                        End If
                    Next
                Next
            End If

            ' Columns 59 down to 51 are searched over rows 1 to count - 1, so a count of 1 or less
            ' searches nothing. For example, PlacedPointCount 4 checks rows 1, 2 and 3 of column
            ' 59.
            If SurveyCalculator.PlacedPointCount > 1 Then
                For k = 1 To SurveyCalculator.PlacedPointCount - 1
                    If RoundingModule.MarkerNorth(k, 59) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 59) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 59)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 59)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.PerpPointCount > 1 Then
                For k = 1 To SurveyCalculator.PerpPointCount - 1
                    If RoundingModule.MarkerNorth(k, 58) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 58) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 58)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 58)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.AngDistPointCount > 1 Then
                For k = 1 To SurveyCalculator.AngDistPointCount - 1
                    If RoundingModule.MarkerNorth(k, 57) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 57) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 57)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 57)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.AzDistPointCount > 1 Then
                For k = 1 To SurveyCalculator.AzDistPointCount - 1
                    If RoundingModule.MarkerNorth(k, 56) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 56) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 56)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 56)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.DistDistPointCount > 1 Then
                For k = 1 To SurveyCalculator.DistDistPointCount - 1
                    If RoundingModule.MarkerNorth(k, 55) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 55) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 55)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 55)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.SplitOnePointCount > 1 Then
                For k = 1 To SurveyCalculator.SplitOnePointCount - 1
                    If RoundingModule.MarkerNorth(k, 54) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 54) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 54)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 54)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.SplitTwoPointCount > 1 Then
                For k = 1 To SurveyCalculator.SplitTwoPointCount - 1
                    If RoundingModule.MarkerNorth(k, 53) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 53) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 53)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 53)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.IntervalPointCount > 1 Then
                For k = 1 To SurveyCalculator.IntervalPointCount - 1
                    If RoundingModule.MarkerNorth(k, 52) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 52) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 52)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 52)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            If SurveyCalculator.WalkPointCount > 1 Then
                For k = 1 To SurveyCalculator.WalkPointCount - 1
                    If RoundingModule.MarkerNorth(k, 51) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 51) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 51)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 51)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If

            ' Column 50 differs from columns 51 to 59: it covers rows 1 through KnownPointCount
            ' inclusive, so a single known point (count 1) is still searched.
            If SurveyCalculator.KnownPointCount > 0 Then
                For k = 1 To SurveyCalculator.KnownPointCount
                    If RoundingModule.MarkerNorth(k, 50) <> -9999.99999 Then
                        If RoundingModule.MarkerNames(k, 50) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.MarkerNorth(k, 50)
                            SurveyCalculator.TargetX = RoundingModule.MarkerEast(k, 50)
                            found = True
                            Return found
                        End If
                    End If
                Next
            End If
        End If

        ' The traverse and side-shot tables are searched only when this flag is 1, regardless of
        ' the marker-table flag above.
        If SurveyCalculator.ShowTraverseLines = 1 Then
            ' The series, OpenBacksightName and OpenForesightName checks run only when TraverseCount is above 1, so a single
            ' series entry or a match on OpenBacksightName or OpenForesightName is not found when TraverseCount is 1 or less.
            If RoundingModule.TraverseCount > 1 Then
                ' k runs from 1, but the arrays are read at k - 1, covering 0-based entries 0 to
                ' TraverseCount - 1.
                For k = 1 To RoundingModule.TraverseCount
                    If RoundingModule.TraverseNames(k - 1) = pinName Then
                        SurveyCalculator.TargetY = RoundingModule.TraverseNorth(k - 1)
                        SurveyCalculator.TargetX = RoundingModule.TraverseEast(k - 1)
                        found = True
                        Return found
                    End If
                Next
                ' These names are checked only after every series name, so a series entry with the
                ' same name wins. OpenBacksightName is tested before OpenForesightName.
                If RoundingModule.OpenBacksightName = pinName Then
                    SurveyCalculator.TargetY = RoundingModule.OpenStartN
                    SurveyCalculator.TargetX = RoundingModule.OpenStartE
                    found = True
                    Return found
                ElseIf RoundingModule.OpenForesightName = pinName Then
                    SurveyCalculator.TargetY = RoundingModule.OpenForesightN
                    SurveyCalculator.TargetX = RoundingModule.OpenForesightE
                    found = True
                    Return found
                End If
            End If

            ' The side-shot search does not depend on TraverseCount; stations are columns 1 to
            ' SideShotStationCount.
            If RoundingModule.SideShotStationCount > 0 Then
                For k = 1 To RoundingModule.SideShotStationCount
                    ' Rows are read at i - 1, i.e. 0 to ShotsPerStation(k) - 1; a station with
                    ' zero shots is skipped.
                    For i = 1 To RoundingModule.ShotsPerStation(k)
                        If RoundingModule.SideShotNames(i - 1, k) = pinName Then
                            SurveyCalculator.TargetY = RoundingModule.SideShotNorth(i - 1, k)
                            SurveyCalculator.TargetX = RoundingModule.SideShotEast(i - 1, k)
                            found = True
                            Return found
                        End If
                    Next
                Next
            End If
        End If

        Return found
    End Function

    Private Sub searchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchButton.Click
        SearchPin()
        ' The colours are reset after SearchPin returns, so they apply whether or not the pin was
        ' found.
        pinSearchTextBox.BackColor = Color.White
        pinSearchTextBox.ForeColor = Color.Black
        ' Hiding the drop-down here overrides any visibility FilterPinList set when SearchPin
        ' rewrote the box on a miss.
        pinList.Visible = False
    End Sub

    Private Sub OnPinListSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinList.Click
        ' The chosen name is copied into the search box first because SearchPin reads its target
        ' from pinSearchTextBox.
        pinSearchTextBox.Text = pinList.SelectedItem.ToString
        ' The assignment above raises TextChanged, so FilterPinList has already repopulated
        ' pinList for the chosen name before SearchPin runs; the list is hidden again below.
        SearchPin()
        pinSearchTextBox.BackColor = Color.White
        pinSearchTextBox.ForeColor = Color.Black
        pinList.Visible = False
    End Sub

    ''' <summary>
    ''' Selection sort of allPinsList over indices 0 to lastIndex inclusive, so lastIndex must be the last valid index
    ''' (Count - 1), not the count. Items are compared with &lt;, which for strings gives string
    ''' order. It takes O(n²) comparisons.
    ''' </summary>
    Private Sub SortPinList(ByVal lastIndex As Long)
        Dim position As Long
        ' The outer loop runs through lastIndex itself. That last pass has an empty inner loop and
        ' never swaps.
        Dim z As Long = lastIndex
        For position = 0 To z
            Dim minIndex As Long = position
            For q As Long = position + 1 To lastIndex
                ' The comparison is made character by character, so "P10" sorts before "P2". Names
                ' with numbers in them are not ordered by numeric value.
                If allPinsList.Items(CInt(q)) < allPinsList.Items(CInt(minIndex)) Then
                    minIndex = q
                End If
            Next
            ' A swap happens only when a strictly smaller item was found later, so equal items
            ' stay in their current positions.
            If minIndex > position Then
                SwapPinItems(minIndex, position)
            End If
        Next
    End Sub

    Private Sub SwapPinItems(ByVal a As Long, ByVal b As Long)
        ' Item a is held as a String, so position b receives the string form of the item rather
        ' than the original object.
        Dim t As String = allPinsList.Items(CInt(a))
        allPinsList.Items(CInt(a)) = allPinsList.Items(CInt(b))
        allPinsList.Items(CInt(b)) = t
    End Sub

    ''' <summary>
    ''' The box and searchButton are always shown or hidden together, and the menu label names the
    ''' action the next click will do.
    ''' </summary>
    Private Sub TogglePinSearch(ByVal sender As Object, ByVal e As System.EventArgs) Handles pinSearchMenu.Click
        ' The current visibility of the box decides the direction, and searchButton follows the
        ' box. The pinList drop-down is not changed here.
        If pinSearchTextBox.Visible Then
            pinSearchTextBox.Visible = False
            searchButton.Visible = False
            pinSearchMenu.Text = "เปิดการค้นหาหมุด"
        Else
            pinSearchTextBox.Visible = True
            searchButton.Visible = True
            pinSearchMenu.Text = "ปิดการค้นหาหมุด"
        End If
    End Sub
End Class
