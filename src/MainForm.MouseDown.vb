Option Strict Off
Option Explicit On
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles every mouse press on the form and routes it by CurrentCommand, ToolMode and each
    ''' command's own step counter. The blocks are separate If statements rather than one Select, so
    ''' one click can pass through several. The display blocks near the top update label1 and
    ''' label2, then the block for the active command records the picked point and advances its
    ''' step. Coordinates are ground values held as E and N. Each hit test reports what was under
    ''' the cursor through the variables passed to it, and the following lines then read those
    ''' variables.
    ''' </summary>
    Private Sub MainForm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' MouseX and MouseY keep the press position in form fields. The xy block further down
        ' converts these stored values rather than e.X and e.Y, so both must be set before it
        ' runs.
        MouseX = e.X
        MouseY = e.Y

        ' Parcel details are shown when CurrentCommand is empty or is one of delplang,
        ' changenoplang or renameplang. VB's Or evaluates every comparison, which gives the same
        ' result as OrElse here because the string tests have no side effects.
        If CurrentCommand = "" Or CurrentCommand = "delplang" Or CurrentCommand = "changenoplang" Or CurrentCommand = "renameplang" Then
            If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                ' ParcelKind decides which family of arrays ParcelIndex indexes. Kind 1 reads
                ' TotalArea and kind 3 reads the Remain arrays. Every other value, 2 included,
                ' falls to the Separate arrays, so any new kind would be shown with
                ' separate-parcel data.
                If ParcelKind = 1 Then
                    label1.Text = "แปลงรวม   "
                    label2.Text = "เนื้อที่ =" & FormatLandArea(TotalArea(ParcelIndex))
                ElseIf ParcelKind = 3 Then
                    ' A land number and a survey page that are both 0 count as unset, and only the
                    ' bare caption is shown. If either one is non-zero, both are printed, so a
                    ' parcel with land number 12 and page 0 shows page 0.
                    If Not (RemainLandNo(ParcelIndex) = 0 And RemainSurveyPage(ParcelIndex) = 0) Then
                        label1.Text = "แปลงคง เลขที่ดิน " & RemainLandNo(ParcelIndex) & " หน้าสำรวจ " & RemainSurveyPage(ParcelIndex)
                    Else
                        label1.Text = "แปลงคง"
                    End If
                    label2.Text = "เนื้อที่=" & FormatLandArea(RemainArea(ParcelIndex))
                Else
                    ' The test is the inverse of the remain branch above. Both zero gives only
                    ' SeparateNumber; otherwise the number, land number and survey page are all
                    ' appended.
                    If SeparateLandNo(ParcelIndex) = 0 And SeparateSurveyPage(ParcelIndex) = 0 Then
                        label1.Text = "แปลงที่ " & SeparateNumber(ParcelIndex)
                    Else
                        label1.Text = "แปลงที่ " & SeparateNumber(ParcelIndex) & " เลขที่ดิน " & SeparateLandNo(ParcelIndex) & " หน้าสำรวจ " & SeparateSurveyPage(ParcelIndex)
                    End If
                    label2.Text = "เนื้อที่=" & FormatLandArea(SeparateArea(ParcelIndex))
                End If
            End If
        End If

        ' Traverse points are reported when no command is set and for ask, askdistaz, rename and
        ' move. This block runs after the parcel block, so a click that hits both a parcel and a
        ' traverse point ends with the point's name and coordinates in the labels.
        If CurrentCommand = "" Or CurrentCommand = "ask" Or CurrentCommand = "askdistaz" Or CurrentCommand = "rename" Or CurrentCommand = "move" Then
            If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                label1.Text = "หมุด " & TraverseNames(TraversePointIndex)
                label2.Text = "N= " & Format(TraverseNorth(TraversePointIndex), DisplayText) & "  E= " & Format(TraverseEast(TraversePointIndex), DisplayText)
            End If
        End If

        ' Markers are tested for every command except xy and the three parcel commands, which
        ' includes all the pick-driven commands below. This block follows the traverse block and
        ' comes before the side-shot block, so the label text finally shown comes from the last of
        ' the three tests that matched.
        If Not CurrentCommand = "xy" And Not CurrentCommand = "renameplang" And Not CurrentCommand = "delplang" And Not CurrentCommand = "changenoplang" Then
            If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                label1.Text = "หมุด " & MarkerNames(PointGroup, PointIndex)
                label2.Text = "N= " & Format(MarkerNorth(PointGroup, PointIndex), DisplayText) & "  E= " & Format(MarkerEast(PointGroup, PointIndex), DisplayText)
            End If
        End If

        ' This uses the same command list as the traverse block, and a side-shot hit overwrites
        ' anything the earlier blocks wrote.
        If CurrentCommand = "" Or CurrentCommand = "ask" Or CurrentCommand = "askdistaz" Or CurrentCommand = "rename" Or CurrentCommand = "move" Then
            If HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                label1.Text = "หมุด " & SideShotNames(StationGroup, StationIndex)
                label2.Text = "N= " & Format(SideShotNorth(StationGroup, StationIndex), DisplayText) & "  E= " & Format(SideShotEast(StationGroup, StationIndex), DisplayText)
            End If
        End If

        ' Two-point query: step 1 takes the from-point and step 2 the to-point. Each pick tries
        ' the layers in a fixed order (traverse point, marker, side shot), so where two overlap
        ' the traverse point wins. Results are left in AskDistance and AskDistAzAzimuth. AskStep 3
        ' has no case here, so this block ignores clicks in that state.
        If CurrentCommand = "askdistaz" Then
            Select Case AskStep
                Case 1
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        AskFromE = TraverseEast(TraversePointIndex)
                        AskFromN = TraverseNorth(TraversePointIndex)
                        ' -9999.999999 marks the to-point as not yet chosen. The step-2 branches
                        ' test for it to decide whether the previous to-point becomes the new
                        ' from-point.
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = TraversePointName
                        AskStep = 2
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AskFromE = MarkerEast(PointGroup, PointIndex)
                        AskFromN = MarkerNorth(PointGroup, PointIndex)
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = PointName
                        AskStep = 2
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AskFromE = SideShotEast(StationGroup, StationIndex)
                        AskFromN = SideShotNorth(StationGroup, StationIndex)
                        AskToE = -9999.999999
                        AskToN = -9999.999999
                        AskFromName = StationName
                        AskStep = 2
                    End If
                Case 2
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        ' Once a to-point exists, a further step-2 hit chains the measurement: the
                        ' old to-point becomes the from-point, so repeated clicks measure leg by
                        ' leg. On the first step-2 hit both values still hold the marker, and the
                        ' step-1 from-point is kept. Both coordinates must differ from the marker,
                        ' so a real point with either coordinate exactly -9999.999999 would not
                        ' chain.
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        AskToE = TraverseEast(TraversePointIndex)
                        AskToN = TraverseNorth(TraversePointIndex)
                        AskToName = TraversePointName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            ' The plane distance is divided by CombinedScaleFactor. Example: from
                            ' (E 100, N 200) to (E 103, N 204) gives sqrt(3^2 + 4^2) = 5, and with
                            ' a factor of 0.9996 the stored distance is about 5.002.
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / CombinedScaleFactor
                        End If
                        AskStep = 3
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        AskToE = MarkerEast(PointGroup, PointIndex)
                        AskToN = MarkerNorth(PointGroup, PointIndex)
                        AskToName = PointName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / CombinedScaleFactor
                        End If
                        AskStep = 3
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        ' Here the chaining check runs before Beep, unlike the two branches above;
                        ' the order does not change the stored values.
                        If Not AskToE = -9999.999999 And Not AskToN = -9999.999999 Then
                            AskFromE = AskToE
                            AskFromN = AskToN
                        End If
                        Beep()
                        AskToE = SideShotEast(StationGroup, StationIndex)
                        AskToN = SideShotNorth(StationGroup, StationIndex)
                        AskToName = StationName
                        If AskFromE = AskToE And AskFromN = AskToN Then
                            AskDistance = 0
                        Else
                            AskDistance = Math.Sqrt((AskToE - AskFromE) ^ 2 + (AskToN - AskFromN) ^ 2) / CombinedScaleFactor
                        End If
                        AskStep = 3
                    End If
                    ' The azimuth is recomputed on every press while AskStep is 2, hit or not,
                    ' from the From and To values stored at that moment. Coincident points give 0
                    ' without calling CalculateBearing, so it never receives a zero-length line.
                    If AskFromE = AskToE And AskFromN = AskToN Then
                        AskDistAzAzimuth = 0
                    Else
                        AskDistAzAzimuth = CalculateBearing(AskFromE, AskFromN, AskToE, AskToN)
                    End If
            End Select
        End If

        ' Only step 1 reacts: a parcel hit beeps and moves to step 2. The chosen parcel stays
        ' identified by ParcelIndex and ParcelKind as the hit test set them. The parcel display
        ' block above has already shown its details for the same press.
        If CurrentCommand = "delplang" Then
            Select Case DeleteParcelStep
                Case 1
                    If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                        Beep()
                        DeleteParcelStep = 2
                    End If
            End Select
        End If

        If CurrentCommand = "changenoplang" Then
            Select Case ChangeParcelStep
                Case 1
                    If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                        ' Only ParcelKind 2 is accepted. A hit on any other kind leaves
                        ' ChangeParcelStep at 1 with no beep, so the user can keep clicking until
                        ' a parcel of that kind is hit.
                        If ParcelKind = 2 Then
                            Beep()
                            ChangeParcelStep = 2
                        End If
                    End If
            End Select
        End If

        ' Builds a polygon for parcel slot TotalParcelCount from marker picks. Each vertex goes in
        ' slot TotalVertexCount(TotalParcelCount), the sums TotalSumE and TotalSumN feed the label
        ' position, and TotalDoubleArea accumulates twice the signed area one edge at a time. A
        ' press is taken only while PointHit is False. This method sets PointHit True after each
        ' accepted pick and False only after a refused or restarted one.
        If CurrentCommand = "total" Then
            Select Case ParcelStep
                Case 1
                    ' Step 1 stores the first vertex and remembers its marker by group and index
                    ' in FirstGroup and FirstIndex. Closing the polygon later depends on picking
                    ' that same marker again.
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerEast(PointGroup, PointIndex)
                            TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                            TotalSumE += TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                            TotalSumN += TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                            TotalNames(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointHit = True
                        End If
                    End If
                Case 3
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            ' Closing is detected by marker identity, not by coordinates. Only the
                            ' exact group and index of the first pick closes the ring, so another
                            ' marker at the same position is taken as an ordinary vertex.
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                TotalSumE += TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                                TotalSumN += TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                                TotalLabelE(TotalParcelCount) = TotalSumE / TotalVertexCount(TotalParcelCount)
                                TotalLabelN(TotalParcelCount) = TotalSumN / TotalVertexCount(TotalParcelCount)
                                TotalNames(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = PointName
                                ' This is the edge term of the shoelace sum in trapezoid form,
                                ' (N_i - N_i-1) * (E_i + E_i-1), with the previous vertex at count
                                ' - 1, so the count must be at least 1 here. Example for the
                                ' square (E,N) = (0,0), (0,10), (10,10), (10,0), closed back to
                                ' (0,0): the terms are 0, 0, -200 and 0, so TotalDoubleArea is
                                ' -200.
                                AreaTerm = (TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount)) - TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1)) * (TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount)) + TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1))
                                TotalDoubleArea += AreaTerm
                                ' Math.Abs makes the area independent of pick direction. Halving
                                ' turns the double area into area, and dividing twice by
                                ' CombinedScaleFactor scales it as a squared length. The square
                                ' above gives 200 / 2 = 100 with a factor of 1. When UnitMode is
                                ' empty the result is multiplied by 1600, giving 160000.
                                TotalArea(TotalParcelCount) = Math.Abs(TotalDoubleArea) / 2 / CombinedScaleFactor / CombinedScaleFactor
                                If UnitMode = "" Then
                                    TotalArea(TotalParcelCount) = TotalArea(TotalParcelCount) * 1600
                                End If
                                PointHit = True
                                ' A zero double area, for example from picks on one straight line,
                                ' refuses the ring. The parcel's sums, area, label position and
                                ' vertex count are reset, with the count set to 1 rather than 0.
                                ' Picking then starts again from step 1 with PointHit False.
                                If TotalDoubleArea = 0 Then
                                    PointHit = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                                    label2.Text = ""
                                    KeepView = 1
                                    TotalVertexCount(TotalParcelCount) = 1
                                    TotalLabelN(TotalParcelCount) = 0
                                    TotalLabelE(TotalParcelCount) = 0
                                    TotalDoubleArea = 0
                                    TotalArea(TotalParcelCount) = 0
                                    TotalSumE = 0
                                    TotalSumN = 0
                                    btnCancelCommand.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MarkerEast(PointGroup, PointIndex) = TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1) And MarkerNorth(PointGroup, PointIndex) = TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1) Then
                                label1.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                label2.Text = ""
                                PointHit = False
                            Else
                                ' An ordinary vertex keeps ParcelStep at 3 and adds its edge term.
                                ' The sum is only turned into TotalArea when the ring closes.
                                ParcelStep = 3
                                TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                TotalSumE += TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                                TotalSumN += TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount))
                                TotalNames(TotalParcelCount, TotalVertexCount(TotalParcelCount)) = PointName
                                AreaTerm = (TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount)) - TotalVertexN(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1)) * (TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount)) + TotalVertexE(TotalParcelCount, TotalVertexCount(TotalParcelCount) - 1))
                                TotalDoubleArea += AreaTerm
                                PointHit = True
                            End If
                        End If
                    End If
            End Select
        End If

        ' This is the same polygon procedure as the total block, written against the Separate
        ' arrays, SeparateParcelCount and SeparateDoubleArea. The only difference in flow is on a
        ' zero-area close, where btnRestartParcel is also made visible.
        If CurrentCommand = "seperate" Then
            Select Case ParcelStep
                Case 1
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerEast(PointGroup, PointIndex)
                            SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                            SeparateSumE += SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                            SeparateSumN += SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                            SeparateNames(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointHit = True
                        End If
                    End If
                Case 3
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                SeparateSumE += SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                                SeparateSumN += SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                                ' The label position is the plain average of the summed vertex
                                ' coordinates over the current count. The first vertex's
                                ' coordinates were added once at step 1 and again at closing.
                                SeparateLabelE(SeparateParcelCount) = SeparateSumE / SeparateVertexCount(SeparateParcelCount)
                                SeparateLabelN(SeparateParcelCount) = SeparateSumN / SeparateVertexCount(SeparateParcelCount)
                                SeparateNames(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = PointName
                                AreaTerm = (SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) - SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1)) * (SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) + SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1))
                                SeparateDoubleArea += AreaTerm
                                SeparateArea(SeparateParcelCount) = Math.Abs(SeparateDoubleArea) / 2 / CombinedScaleFactor / CombinedScaleFactor
                                If UnitMode = "" Then
                                    SeparateArea(SeparateParcelCount) = SeparateArea(SeparateParcelCount) * 1600
                                End If
                                PointHit = True
                                If SeparateDoubleArea = 0 Then
                                    PointHit = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                                    label2.Text = ""
                                    KeepView = 1
                                    SeparateLabelN(SeparateParcelCount) = 0
                                    SeparateLabelE(SeparateParcelCount) = 0
                                    SeparateVertexCount(SeparateParcelCount) = 1
                                    SeparateDoubleArea = 0
                                    SeparateArea(SeparateParcelCount) = 0
                                    SeparateSumE = 0
                                    SeparateSumN = 0
                                    btnCancelCommand.Visible = True
                                    btnRestartParcel.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MarkerEast(PointGroup, PointIndex) = SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1) And MarkerNorth(PointGroup, PointIndex) = SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1) Then
                                label1.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                label2.Text = ""
                                PointHit = False
                            Else
                                ParcelStep = 3
                                SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                SeparateSumE += SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                                SeparateSumN += SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount))
                                SeparateNames(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) = PointName
                                AreaTerm = (SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) - SeparateVertexN(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1)) * (SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount)) + SeparateVertexE(SeparateParcelCount, SeparateVertexCount(SeparateParcelCount) - 1))
                                SeparateDoubleArea += AreaTerm
                                PointHit = True
                            End If
                        End If
                    End If
            End Select
        End If

        ' This is the same polygon procedure again, for the Remain arrays. The empty Case 2 makes
        ' a press at step 2 do nothing, which is the same result the other two parcel blocks get
        ' by having no Case 2.
        If CurrentCommand = "remain" Then
            Select Case ParcelStep
                Case 1
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerEast(PointGroup, PointIndex)
                            RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                            RemainSumE += RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                            RemainSumN += RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                            RemainNames(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = PointName
                            FirstGroup = PointGroup
                            FirstIndex = PointIndex
                            ParcelStep = 2
                            PointHit = True
                        End If
                    End If
                Case 2
                Case 3
                    If Not PointHit Then
                        If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                            Beep()
                            If PointGroup = FirstGroup And PointIndex = FirstIndex Then
                                RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                RemainSumE += RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                                RemainSumN += RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                                RemainLabelE(RemainParcelCount) = RemainSumE / RemainVertexCount(RemainParcelCount)
                                RemainLabelN(RemainParcelCount) = RemainSumN / RemainVertexCount(RemainParcelCount)
                                RemainNames(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = PointName
                                AreaTerm = (RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount)) - RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1)) * (RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount)) + RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1))
                                RemainDoubleArea += AreaTerm
                                RemainArea(RemainParcelCount) = Math.Abs(RemainDoubleArea) / 2 / CombinedScaleFactor / CombinedScaleFactor
                                If UnitMode = "" Then
                                    RemainArea(RemainParcelCount) = RemainArea(RemainParcelCount) * 1600
                                End If
                                PointHit = True
                                If RemainDoubleArea = 0 Then
                                    PointHit = False
                                    ParcelStep = 1
                                    MessageBox.Show("เนื้อที่เป็น 0 ขึ้นรูปใหม่อีกครั้ง", "เลือกหมุดสุดท้ายผิดพลาด", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                                    label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                                    label2.Text = ""
                                    KeepView = 1
                                    RemainVertexCount(RemainParcelCount) = 1
                                    RemainLabelN(RemainParcelCount) = 0
                                    RemainLabelE(RemainParcelCount) = 0
                                    RemainDoubleArea = 0
                                    RemainArea(RemainParcelCount) = 0
                                    RemainSumE = 0
                                    RemainSumN = 0
                                    btnCancelCommand.Visible = True
                                    Me.Refresh()
                                Else
                                    ParcelStep = 4
                                End If
                            ElseIf MarkerEast(PointGroup, PointIndex) = RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1) And MarkerNorth(PointGroup, PointIndex) = RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1) Then
                                label1.Text = "เลือกหมุดซ้ำ กรุณาเลือกหมุดอื่น"
                                label2.Text = ""
                                PointHit = False
                            Else
                                ParcelStep = 3
                                RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerEast(PointGroup, PointIndex)
                                RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = MarkerNorth(PointGroup, PointIndex)
                                RemainSumE += RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                                RemainSumN += RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount))
                                RemainNames(RemainParcelCount, RemainVertexCount(RemainParcelCount)) = PointName
                                AreaTerm = (RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount)) - RemainVertexN(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1)) * (RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount)) + RemainVertexE(RemainParcelCount, RemainVertexCount(RemainParcelCount) - 1))
                                RemainDoubleArea += AreaTerm
                                PointHit = True
                            End If
                        End If
                    End If
            End Select
        End If

        ' Zoom is keyed on ToolMode, not CurrentCommand, so it can run alongside any command block
        ' above. Step 1 only records the pressed pixel as the drag's start corner and clears
        ' ZoomDone; the zoom rectangle is not computed in this method.
        If ToolMode = "zoom" Then
            Select Case ZoomStep
                Case 1
                    ZoomStartX = e.X
                    ZoomStartY = e.Y
                    ZoomStep = 2
                    ZoomDone = False
                    ZoomLabel.Text = "      ลากปากกาเฉียงลง"
            End Select
        End If

        ' Places a new point at the pressed pixel unless pnlInput is visible. The result goes to
        ' column 59 of row PlacedPointCount in MarkerEast and MarkerNorth, which is a column the
        ' delete block accepts.
        If CurrentCommand = "pen" Then
            If Not pnlInput.Visible Then
                ' When PlacedPointCount is 1 and TraverseKind, SideShotFlag and KnownPointCount
                ' are all 0, a default window is set before converting. It runs 400 to 600 on both
                ' axes when UnitMode is empty, otherwise 3 to 6, and ViewSpan becomes 1.1 times
                ' that width (220 or 3.3).
                If PlacedPointCount = 1 And TraverseKind = 0 And SideShotFlag = 0 And KnownPointCount = 0 Then
                    If UnitMode = "" Then
                        ViewLeftE = 400
                        ViewBottomN = 400
                        ViewRightE = 600
                        ViewTopN = 600
                    Else
                        ViewLeftE = 3
                        ViewBottomN = 3
                        ViewRightE = 6
                        ViewTopN = 6
                    End If
                    ViewSpan = 1.1 * (ViewRightE - ViewLeftE)
                End If
                Beep()
                ' Pixel to ground uses E = ViewSpan * x / ZoomFactor / Width + ViewLeftE and N =
                ' (Height - y / ZoomFactor) * ViewSpan / Height + ViewBottomN. This is the inverse
                ' of the ground-to-pixel mapping in the move block, and N is flipped because pixel
                ' y grows downward. Example with ViewSpan 220, a 440 by 440 canvas and ZoomFactor
                ' 1: a press at (220, 110) gives E = 510 and N = 565.
                MarkerEast(PlacedPointCount, 59) = ViewSpan * e.X / ZoomFactor / CanvasPicture.Width + ViewLeftE
                MarkerNorth(PlacedPointCount, 59) = (CanvasPicture.Height - e.Y / ZoomFactor) * ViewSpan / CanvasPicture.Height + ViewBottomN
            End If
        End If

        ' Shows the ground position of the press with the same pixel-to-ground formulas as the pen
        ' block, fed from MouseX and MouseY. Every display block above excludes xy, so apart from
        ' a zoom keyed on ToolMode this is the only block that reacts.
        If CurrentCommand = "xy" Then
            CursorE = ViewSpan * MouseX / ZoomFactor / CanvasPicture.Width + ViewLeftE
            CursorN = (CanvasPicture.Height - MouseY / ZoomFactor) * ViewSpan / CanvasPicture.Height + ViewBottomN
            label1.Text = "พิกัดหน้าจอ"
            label2.Text = "N = " & Format(CursorN, DisplayText) & "   E = " & Format(CursorE, DisplayText)
        End If

        ' Two marker picks at steps 1 and 3 fill FindE1/FindN1 and FindE2/FindN2. Steps 2 and 4
        ' have no case, so presses in those states are ignored.
        If CurrentCommand = "findsta" Then
            Select Case FindStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FindE1 = MarkerEast(PointGroup, PointIndex)
                        FindN1 = MarkerNorth(PointGroup, PointIndex)
                        FindStep = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FindE2 = MarkerEast(PointGroup, PointIndex)
                        FindN2 = MarkerNorth(PointGroup, PointIndex)
                        FindStep = 4
                    End If
            End Select
        End If

        ' Finds where the line through picks 1 and 2 meets the line through picks 3 and 4. Each
        ' line is written as E as a function of N, with slopes SlopeA and SlopeB in dE/dN. The
        ' fourth pick computes the point at once and stores it in column 59 of row
        ' PlacedPointCount.
        If CurrentCommand = "inter" Then
            Select Case InterStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MarkerEast(PointGroup, PointIndex)
                        LineN1 = MarkerNorth(PointGroup, PointIndex)
                        InterStep = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MarkerEast(PointGroup, PointIndex)
                        LineN2 = MarkerNorth(PointGroup, PointIndex)
                        InterStep = 4
                    End If
                Case 5
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MarkerEast(PointGroup, PointIndex)
                        LineN3 = MarkerNorth(PointGroup, PointIndex)
                        InterStep = 6
                    End If
                Case 7
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MarkerEast(PointGroup, PointIndex)
                        LineN4 = MarkerNorth(PointGroup, PointIndex)
                        InterStep = 8
                        ' Both slopes are computed before the special cases are checked. Double
                        ' division by zero does not throw, so a line with equal N values gets an
                        ' infinite or NaN slope, and the matching branch below does not use it.
                        SlopeA = (LineE1 - LineE2) / (LineN1 - LineN2)
                        SlopeB = (LineE3 - LineE4) / (LineN3 - LineN4)
                        ' A line of constant N fixes the result's N directly, and the other line
                        ' gives E at that N.
                        If LineN1 = LineN2 Then
                            MarkerNorth(PlacedPointCount, 59) = LineN1
                            MarkerEast(PlacedPointCount, 59) = SlopeB * LineN1 - SlopeB * LineN3 + LineE3
                        ElseIf LineN3 = LineN4 Then
                            MarkerNorth(PlacedPointCount, 59) = LineN3
                            MarkerEast(PlacedPointCount, 59) = SlopeA * LineN3 - SlopeA * LineN1 + LineE1
                        Else
                            ' The general case solves E1 + a(N - N1) = E3 + b(N - N3). Example:
                            ' line (0,0)-(10,10) gives a = 1 and line (0,10)-(10,0) gives b = -1,
                            ' so N = (0 + 10 + 0 - 0) / 2 = 5 and E = 5. Parallel lines make a - b
                            ' zero, and the Double result is Infinity or NaN.
                            MarkerNorth(PlacedPointCount, 59) = (SlopeA * LineN1 - SlopeB * LineN3 + LineE3 - LineE1) / (SlopeA - SlopeB)
                            MarkerEast(PlacedPointCount, 59) = SlopeA * MarkerNorth(PlacedPointCount, 59) - SlopeA * LineN1 + LineE1
                        End If
                    End If
            End Select
        End If

        If CurrentCommand = "" Then
            Select Case PerpStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MarkerEast(PointGroup, PointIndex)
                        LineN1 = MarkerNorth(PointGroup, PointIndex)
                        PerpStep = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MarkerEast(PointGroup, PointIndex)
                        LineN2 = MarkerNorth(PointGroup, PointIndex)
                        PerpStep = 4
                    End If
                Case 5
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MarkerEast(PointGroup, PointIndex)
                        LineN3 = MarkerNorth(PointGroup, PointIndex)
                        PerpStep = 6
                    End If
                Case 7
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MarkerEast(PointGroup, PointIndex)
                        LineN4 = MarkerNorth(PointGroup, PointIndex)
                        PerpStep = 8
                        ' Axis-aligned first lines are handled without slopes. Equal E values take
                        ' N from pick 1 and E from pick 3; equal N values take N from pick 3 and E
                        ' from pick 1.
                        If LineE1 = LineE2 Then
                            MarkerNorth(PerpPointCount, 58) = LineN1
                            MarkerEast(PerpPointCount, 58) = LineE3
                        ElseIf LineN1 = LineN2 Then
                            MarkerNorth(PerpPointCount, 58) = LineN3
                            MarkerEast(PerpPointCount, 58) = LineE1
                        Else
                            SlopeA = (LineN2 - LineN1) / (LineE1 - LineE2)
                            SlopeB = (LineE3 - LineE4) / (LineN3 - LineN4)
                            MarkerNorth(PerpPointCount, 58) = (SlopeA * LineN1 - SlopeB * LineN3 + LineE3 - LineE1) / (SlopeA - SlopeB)
                            MarkerEast(PerpPointCount, 58) = SlopeB * MarkerNorth(PerpPointCount, 58) - SlopeB * LineN3 + LineE3
                        End If
                    End If
            End Select
        End If

        ' Finds the foot of the perpendicular from the step-1 base point onto the line through the
        ' step-3 and step-5 picks. It is stored in column 58 of row PerpPointCount, the same slot
        ' the block above writes.
        If CurrentCommand = "re90" Then
            Select Case Right90Step
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        BaseE = MarkerEast(PointGroup, PointIndex)
                        BaseN = MarkerNorth(PointGroup, PointIndex)
                        Right90Step = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        FromE = MarkerEast(PointGroup, PointIndex)
                        FromN = MarkerNorth(PointGroup, PointIndex)
                        Right90Step = 4
                    End If
                Case 5
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        ToE = MarkerEast(PointGroup, PointIndex)
                        ToN = MarkerNorth(PointGroup, PointIndex)
                        Right90Step = 6
                        ' SlopeLine is the line's dN/dE and SlopePerp its negative reciprocal, and
                        ' the two lines through FromE/FromN and BaseE/BaseN are solved for E and
                        ' N. Example: From (0,0), To (10,10) and Base (10,0) give slopes 1 and -1
                        ' and the foot (5,5). A line with equal E or equal N values makes one
                        ' slope infinite, and the Double result is Infinity or NaN.
                        SlopeLine = (ToN - FromN) / (ToE - FromE)
                        SlopePerp = (FromE - ToE) / (ToN - FromN)
                        MarkerEast(PerpPointCount, 58) = (FromN - SlopeLine * FromE + SlopePerp * BaseE - BaseN) / (SlopePerp - SlopeLine)
                        MarkerNorth(PerpPointCount, 58) = (SlopeLine * (SlopePerp * BaseE - BaseN) - SlopePerp * (SlopeLine * FromE - FromN)) / (SlopePerp - SlopeLine)
                    End If
            End Select
        End If

        ' Two marker picks come at steps 1 and 3. The empty Case 2 means a press at step 2 changes
        ' nothing, the same as having no case for it.
        If CurrentCommand = "angdist" Then
            Select Case AngStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngE1 = MarkerEast(PointGroup, PointIndex)
                        AngN1 = MarkerNorth(PointGroup, PointIndex)
                        AngStep = 2
                    End If
                Case 2
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngE2 = MarkerEast(PointGroup, PointIndex)
                        AngN2 = MarkerNorth(PointGroup, PointIndex)
                        AngStep = 4
                    End If
            End Select
        End If

        ' A single marker pick at step 1 stores AzE and AzN and moves to step 2.
        If CurrentCommand = "azdist" Then
            Select Case AzStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AzE = MarkerEast(PointGroup, PointIndex)
                        AzN = MarkerNorth(PointGroup, PointIndex)
                        AzStep = 2
                    End If
            End Select
        End If

        If CurrentCommand = "distdist" Then
            Select Case DistStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        DistE1 = MarkerEast(PointGroup, PointIndex)
                        DistN1 = MarkerNorth(PointGroup, PointIndex)
                        DistStep = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        DistE2 = MarkerEast(PointGroup, PointIndex)
                        DistN2 = MarkerNorth(PointGroup, PointIndex)
                        DistStep = 4
                    End If
            End Select
        End If

        ' btnCancelCommand is shown on every press while this command is active, at any step. At
        ' step 2 only markers in columns 0 to 49 can be chosen, and the group and column go to
        ' EditRow and EditColumn. A marker in any other column shows a message and leaves EditStep
        ' at 2, so another can be picked.
        If CurrentCommand = "editde" Then
            btnCancelCommand.Visible = True
            Select Case EditStep
                Case 2
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If PointIndex >= 0 And PointIndex < 50 Then
                            EditStep = 3
                            EditRow = PointGroup
                            EditColumn = PointIndex
                        Else
                            MessageBox.Show("หมุดหลักเขตที่ไม่ได้คำนวณ   โยงยึดแก้ไขไม่ได้", "", MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            EditStep = 2
                        End If
                    End If
            End Select
        End If

        ' Angle query over three picks: step 1 is the vertex, step 3 the first arm and step 5 the
        ' second arm, each tried as traverse point, marker, then side shot. Each pick also records
        ' the sign (-1, 0 or 1) of that point's label x-offset in AngleSign0/1/2. Step 5 also
        ' stores the distance from the vertex to the second arm.
        If CurrentCommand = "ask" Then
            Select Case AngleStep
                Case 1
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(TraverseLabelDx(TraversePointIndex)))
                        AngleE0 = TraverseEast(TraversePointIndex)
                        AngleN0 = TraverseNorth(TraversePointIndex)
                        AngleName0 = TraversePointName
                        AngleStep = 2
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(MarkerLabelDx(PointGroup, PointIndex)))
                        AngleE0 = MarkerEast(PointGroup, PointIndex)
                        AngleN0 = MarkerNorth(PointGroup, PointIndex)
                        AngleName0 = PointName
                        AngleStep = 2
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign0 = CShort(Math.Sign(SideShotLabelDx(StationGroup, StationIndex)))
                        AngleE0 = SideShotEast(StationGroup, StationIndex)
                        AngleN0 = SideShotNorth(StationGroup, StationIndex)
                        AngleName0 = StationName
                        AngleStep = 2
                    End If
                Case 3
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(TraverseLabelDx(TraversePointIndex)))
                        AngleE1 = TraverseEast(TraversePointIndex)
                        AngleN1 = TraverseNorth(TraversePointIndex)
                        AngleName1 = TraversePointName
                        AngleStep = 4
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(MarkerLabelDx(PointGroup, PointIndex)))
                        AngleE1 = MarkerEast(PointGroup, PointIndex)
                        AngleN1 = MarkerNorth(PointGroup, PointIndex)
                        AngleName1 = PointName
                        AngleStep = 4
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign1 = CShort(Math.Sign(SideShotLabelDx(StationGroup, StationIndex)))
                        AngleE1 = SideShotEast(StationGroup, StationIndex)
                        AngleN1 = SideShotNorth(StationGroup, StationIndex)
                        AngleName1 = StationName
                        AngleStep = 4
                    End If
                Case 5
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(TraverseLabelDx(TraversePointIndex)))
                        AngleE2 = TraverseEast(TraversePointIndex)
                        AngleN2 = TraverseNorth(TraversePointIndex)
                        AngleName2 = TraversePointName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / CombinedScaleFactor
                        End If
                        AngleStep = 6
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(MarkerLabelDx(PointGroup, PointIndex)))
                        AngleE2 = MarkerEast(PointGroup, PointIndex)
                        AngleN2 = MarkerNorth(PointGroup, PointIndex)
                        AngleName2 = PointName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / CombinedScaleFactor
                        End If
                        AngleStep = 6
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        AngleSign2 = CShort(Math.Sign(SideShotLabelDx(StationGroup, StationIndex)))
                        AngleE2 = SideShotEast(StationGroup, StationIndex)
                        AngleN2 = SideShotNorth(StationGroup, StationIndex)
                        AngleName2 = StationName
                        If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                            AngleDistance = 0
                        Else
                            AngleDistance = Math.Sqrt((AngleE2 - AngleE0) ^ 2 + (AngleN2 - AngleN0) ^ 2) / CombinedScaleFactor
                        End If
                        AngleStep = 6
                    End If
                    ' Bearings from the vertex are recomputed on every press at step 5, hit or
                    ' not. An arm that coincides with the vertex gets bearing 0 instead of a
                    ' CalculateBearing call.
                    If AngleE1 = AngleE0 And AngleN1 = AngleN0 Then
                        AngleBearing1 = 0
                    Else
                        AngleBearing1 = CalculateBearing(AngleE0, AngleN0, AngleE1, AngleN1)
                    End If
                    If AngleE2 = AngleE0 And AngleN2 = AngleN0 Then
                        AngleBearing2 = 0
                    Else
                        AngleBearing2 = CalculateBearing(AngleE0, AngleN0, AngleE2, AngleN2)
                    End If
                    ' The angle runs from the first arm's bearing to the second's. It is wrapped
                    ' into 0 to 2 pi by adding 6.28318530717958 when the second bearing is
                    ' smaller. Example: bearings 5.5 and 0.5 give 0.5 + 6.2832 - 5.5, about
                    ' 1.2832. Both bearings 0, a second arm on the vertex, or equal bearings all
                    ' give 0.
                    If AngleBearing2 = 0 And AngleBearing1 = 0 Then
                        AngleValue = 0
                    ElseIf AngleE0 = AngleE2 And AngleN0 = AngleN2 Then
                        AngleValue = 0
                    ElseIf AngleBearing2 > AngleBearing1 Then
                        AngleValue = AngleBearing2 - AngleBearing1
                    ElseIf AngleBearing2 < AngleBearing1 Then
                        AngleValue = AngleBearing2 + 6.28318530717958 - AngleBearing1
                    ElseIf AngleBearing2 = AngleBearing1 Then
                        AngleValue = 0
                    End If
            End Select
        End If

        ' Step 1 stores a marker into SlotE/SlotN at OnePointSlot and advances. At step 2 further
        ' hits overwrite the same slot without advancing, so the choice can be changed. Steps 3
        ' and 5 then take the two line points into LineE1/LineN1 and LineE2/LineN2.
        If CurrentCommand = "1p" Then
            Select Case OnePointStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(OnePointSlot) = MarkerEast(PointGroup, PointIndex)
                        SlotN(OnePointSlot) = MarkerNorth(PointGroup, PointIndex)
                        OnePointStep = 2
                    End If
                Case 2
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(OnePointSlot) = MarkerEast(PointGroup, PointIndex)
                        SlotN(OnePointSlot) = MarkerNorth(PointGroup, PointIndex)
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MarkerEast(PointGroup, PointIndex)
                        LineN1 = MarkerNorth(PointGroup, PointIndex)
                        OnePointStep = 4
                    End If
                Case 5
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MarkerEast(PointGroup, PointIndex)
                        LineN2 = MarkerNorth(PointGroup, PointIndex)
                        OnePointStep = 6
                    End If
            End Select
        End If

        If CurrentCommand = "2p" Then
            Select Case TwoPointStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(TwoPointSlot) = MarkerEast(PointGroup, PointIndex)
                        SlotN(TwoPointSlot) = MarkerNorth(PointGroup, PointIndex)
                        TwoPointStep = 2
                    End If
                Case 2
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        SlotE(TwoPointSlot) = MarkerEast(PointGroup, PointIndex)
                        SlotN(TwoPointSlot) = MarkerNorth(PointGroup, PointIndex)
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE3 = MarkerEast(PointGroup, PointIndex)
                        LineN3 = MarkerNorth(PointGroup, PointIndex)
                        TwoPointStep = 4
                    End If
                Case 5
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE4 = MarkerEast(PointGroup, PointIndex)
                        LineN4 = MarkerNorth(PointGroup, PointIndex)
                        TwoPointStep = 6
                    End If
                Case 7
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE1 = MarkerEast(PointGroup, PointIndex)
                        LineN1 = MarkerNorth(PointGroup, PointIndex)
                        TwoPointStep = 8
                    End If
                Case 9
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        LineE2 = MarkerEast(PointGroup, PointIndex)
                        LineN2 = MarkerNorth(PointGroup, PointIndex)
                        TwoPointStep = 10
                    End If
            End Select
        End If

        ' Two marker picks are stored with their names. The second pick also computes
        ' OnlineDistance, the plane distance divided by CombinedScaleFactor, as in askdistaz but
        ' without the zero-length shortcut.
        If CurrentCommand = "online" Then
            Select Case OnlineStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        OnlineE1 = MarkerEast(PointGroup, PointIndex)
                        OnlineN1 = MarkerNorth(PointGroup, PointIndex)
                        OnlineName1 = PointName
                        OnlineStep = 2
                    End If
                Case 3
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        OnlineE2 = MarkerEast(PointGroup, PointIndex)
                        OnlineN2 = MarkerNorth(PointGroup, PointIndex)
                        OnlineName2 = PointName
                        OnlineStep = 4
                        OnlineDistance = Math.Sqrt((OnlineE2 - OnlineE1) ^ 2 + (OnlineN2 - OnlineN1) ^ 2) / CombinedScaleFactor
                    End If
            End Select
        End If

        ' Only markers in columns 50 to 59 can be deleted; this range includes column 59 (written
        ' by pen and inter) and column 58 (written by the perpendicular blocks). The chosen row
        ' and column are kept as strings in SelectedRow and SelectedColumn. Any other column shows
        ' a message, repaints and stays at step 1.
        If CurrentCommand = "delete" Then
            Select Case DeleteStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        If PointIndex >= 50 And PointIndex <= 59 Then
                            SelectedRow = CStr(PointGroup)
                            SelectedColumn = CStr(PointIndex)
                            DeleteStep = 2
                        Else
                            MsgBox("หมุดโยงยึด ลบในฟอร์มโยงยึดหลักเขต ")
                            Me.Refresh()
                            DeleteStep = 1
                        End If
                    End If
            End Select
        End If

        ' Moves a point's label. Step 1 tries marker labels, then traverse labels, then side-shot
        ' labels, and records which one matched in PickKind as 0, 1 or -1. Step 3 needs no hit:
        ' the press itself becomes the new label position.
        If CurrentCommand = "move" Then
            Select Case MoveStep
                Case 1
                    If HitTestMarkerLabel(e.X, e.Y, MoveCellGroup, MoveCellIndex, MoveCellName, True) Then
                        Beep()
                        MoveLabel = MoveCellName
                        MoveGroup = MoveCellGroup
                        MoveIndex = MoveCellIndex
                        PickKind = 0
                        MoveStep = 2
                    ElseIf HitTestTraverseLabel(e.X, e.Y, MoveNameIndex, MoveNameText, True) Then
                        Beep()
                        MoveLabel = MoveNameText
                        MoveTraversePoint = MoveNameIndex
                        PickKind = 1
                        MoveStep = 2
                    ElseIf HitTestSideShotLabel(e.X, e.Y, MoveMarkerGroup, MoveMarkerIndex, MoveMarkerName, True) Then
                        Beep()
                        MoveLabel = MoveMarkerName
                        MoveStationGroup = MoveMarkerGroup
                        MoveStationIndex = MoveMarkerIndex
                        PickKind = -1
                        MoveStep = 2
                    End If
                Case 3
                    Beep()
                    If PickKind = 0 Then
                        ' The offset is (pressed pixel - the point's own pixel) / PixelScale. The
                        ' point's pixel is x = ZoomFactor * Width / ViewSpan * (E - ViewLeftE) and
                        ' y = ZoomFactor * (Height - Height / ViewSpan * (N - ViewBottomN)).
                        ' Example: Width 440, ViewSpan 220, ZoomFactor 1, E 510 and ViewLeftE 400
                        ' put the point at x = 220, and a press at 230 with PixelScale 2 stores Dx
                        ' = 5.
                        MarkerLabelDx(MoveGroup, MoveIndex) = (e.X - ZoomFactor * (CanvasPicture.Width / ViewSpan * (MarkerEast(MoveGroup, MoveIndex) - ViewLeftE))) / PixelScale
                        MarkerLabelDy(MoveGroup, MoveIndex) = (e.Y - ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / ViewSpan * (MarkerNorth(MoveGroup, MoveIndex) - ViewBottomN))) / PixelScale
                        MoveStep = 4
                    ElseIf PickKind = -1 Then
                        SideShotLabelDx(MoveStationGroup, MoveStationIndex) = (e.X - ZoomFactor * (CanvasPicture.Width / ViewSpan * (SideShotEast(MoveStationGroup, MoveStationIndex) - ViewLeftE))) / PixelScale
                        SideShotLabelDy(MoveStationGroup, MoveStationIndex) = (e.Y - ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / ViewSpan * (SideShotNorth(MoveStationGroup, MoveStationIndex) - ViewBottomN))) / PixelScale
                        MoveStep = 4
                    Else
                        ' Every PickKind other than 0 and -1 reaches this branch and is treated as
                        ' a traverse label. The rename block also writes PickKind, with a traverse
                        ' point index, so it holds whichever command set it last.
                        TraverseLabelDx(MoveTraversePoint) = (e.X - ZoomFactor * (CanvasPicture.Width / ViewSpan * (TraverseEast(MoveTraversePoint) - ViewLeftE))) / PixelScale
                        TraverseLabelDy(MoveTraversePoint) = (e.Y - ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / ViewSpan * (TraverseNorth(MoveTraversePoint) - ViewBottomN))) / PixelScale
                        MoveStep = 4
                    End If
            End Select
        End If

        ' Step 1 records a point to rename, trying traverse point, marker, then side shot, and
        ' reuses the move command's fields. The traverse index goes into PickKind through CShort,
        ' which throws OverflowException for an index outside the Short range. A marker goes into
        ' MoveGroup/MoveIndex and a side shot into MoveStationGroup/MoveStationIndex.
        If CurrentCommand = "rename" Then
            Select Case RenameStep
                Case 1
                    If HitTestTraversePoint(e.X, e.Y, TraversePointIndex, TraversePointName, True) Then
                        Beep()
                        PickKind = CShort(TraversePointIndex)
                        RenameStep = 2
                    ElseIf HitTestMarkerLabel(e.X, e.Y, PointGroup, PointIndex, PointName, True) Then
                        Beep()
                        MoveGroup = PointGroup
                        MoveIndex = PointIndex
                        RenameStep = 2
                    ElseIf HitTestSideShot(e.X, e.Y, StationGroup, StationIndex, StationName, True) Then
                        Beep()
                        MoveStationGroup = CInt(StationGroup)
                        MoveStationIndex = CInt(StationIndex)
                        RenameStep = 2
                    End If
            End Select
        End If

        ' No step is checked: every press that hits a parcel re-records RenameParcelIndex and sets
        ' RenameParcelStep to 2, so the last parcel hit wins. The parcel's kind stays in
        ' ParcelKind from the hit test.
        If CurrentCommand = "renameplang" Then
            If HitTestParcel(e.X, e.Y, ParcelIndex, ParcelKind, True) Then
                Beep()
                RenameParcelIndex = ParcelIndex
                RenameParcelStep = 2
            End If
        End If
    End Sub
End Class
