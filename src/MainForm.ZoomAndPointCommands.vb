Imports System
Imports System.io
Imports System.Runtime.InteropServices
Imports System.Math
Imports Microsoft.VisualBasic
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restarts the current multi-step command from its first prompt without changing which command
    ''' is active. Each listed CurrentCommand value resets its own step counter, usually to 1, sets
    ''' KeepView to 1 and rewrites both prompt labels. Values not listed fall to Case Else and get
    ''' only the common resets above the Select. For "open" the handler instead reads one line from
    ''' a chosen file.
    ''' </summary>
    Private Sub restartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles restartButton.Click
        Dim dlgResult As Windows.Forms.DialogResult
        ' PanelABD stays visible only while the command is "ChoiceImage"; every other command
        ' hides it on restart.
        If CurrentCommand <> "ChoiceImage" Then
            PanelABD.Visible = False
        End If
        BTAng.Text = ""
        ' PTName_GotFocus turns btadd back on, so after a restart the add button waits until
        ' PTName is focused again.
        btadd.Enabled = False
        ' lastmodData is cleared only when lastmod is already empty; a non-empty lastmod leaves
        ' both values as they were.
        If lastmod = "" Then
            lastmod = ""
            lastmodData = ""
        End If

        Select Case CurrentCommand
            ' Unlike the other commands, "editde" resumes at EditStep 2 rather than 1, and its
            ' second prompt asks for the reference mark.
            Case "editde"
                KeepView = 1
                EditStep = 2
                Label1.Text = "แก้ไขมุมระยะโยงยึด"
                label2.Text = "เลือกหมุดโยงยึด"
            Case "rename"
                Label1.Text = "เลือกชื่อหมุดที่ต้องการแก้ไข"
                label2.Text = ""
                KeepView = 1
                RenameStep = 1
                ' Clearing ZoomDone matters because ZoomOut skips its zoom step while that flag is
                ' True; most cases below clear it together with PanPending for the same reason.
                PanPending = False
                ZoomDone = False
            Case "pen"
                KeepView = 1
                Label1.Text = "เลือกตำแหน่งที่ต้องการ  "
                label2.Text = ""
            Case "distdist"
                DistStep = 1
                ' วัดฉ แบบด้านสามเหลี่ยม :"
                KeepView = 1
                Label1.Text = "ด้านสามเหลี่ยม"
                label2.Text = "เลือกหมุด (ด้านซ้าย)"
                PanPending = False
                ZoomDone = False

            Case "azdist"
                AzStep = 1
                ' ภาคทิศกับระยะ
                KeepView = 1
                Label1.Text = "ภาคทิศกับระยะ"
                label2.Text = "เลือกจุดตั้งกล้อง"

                PanPending = False


                ZoomDone = False

            Case "angdist"
                AngStep = 1
                KeepView = 1
                Label1.Text = "มุมราบกับระยะ"
                label2.Text = "เลือกจุดตั้งกล้อง"

                PanPending = False
                ZoomDone = False

            Case "2p"
                TwoPointStep = 1
                ' The slots are zeroed up to the old TwoPointSlot before it is reset; swapping
                ' these two steps would clear only slot 1. With TwoPointSlot at 3, slots 1 to 3
                ' become 0 and the count returns to 1.
                For index As Integer = 1 To TwoPointSlot
                    SlotE(index) = 0
                    SlotN(index) = 0
                Next
                TwoPointSlot = 1
                LimitedArea = 0
                TwoPointArea = 0
                KeepView = 1
                btnCancelCommand.Visible = True
                ' PerpendicularMode 0 selects the plain two-point title; any other value selects
                ' the perpendicular variant, and the step reset is the same for both.
                If (PerpendicularMode = 0) Then
                    Label1.Text = "จำกัดเนื้อที่ 2 จุด"

                Else
                    Label1.Text = "จำกัดเนื้อที่ 2 จุด แบบตั้งฉาก"

                End If
                label2.Text = "เลือกหมุดเเรก"
                PanPending = False
                ZoomDone = False

            Case "1p"
                OnePointStep = 1
                ' Uses the same clearing order as "2p", but bounded by OnePointSlot; both commands
                ' write into the shared SlotE and SlotN arrays.
                For index As Integer = 1 To OnePointSlot
                    SlotE(index) = 0
                    SlotN(index) = 0
                Next
                OnePointSlot = 1
                LimitedArea = 0
                OnePointArea = 0
                KeepView = 1
                btnCancelCommand.Visible = True
                Label1.Text = "จำกัดเนื้อที่1จุด"
                label2.Text = "เลือกหมุดเเรก"
                PanPending = False

                ZoomDone = False
            Case "inter"
                InterStep = 1
                Label1.Text = "หาจุดตัดกัน "
                label2.Text = "เลือกหมุดแรกของเส้นที่หนึ่ง"
                KeepView = 1
                PanPending = False
                ZoomDone = False
            Case "re90"
                Right90Step = 1

                Label1.Text = "หาจุดสกัดฉาก "
                label2.Text = "เลือกจุดตั้งกล้อง"
                KeepView = 1
                PanPending = False
                ZoomDone = False

            Case "askdist"
                PerpStep = 1
                KeepView = 1
                Label1.Text = "หาจุดตั้งฉาก "
                label2.Text = "เลือกจุดตั้งกล้อง"
                PanPending = False

                ZoomDone = False

            Case "online"
                ' Only the "interval" and "walk" modes are reset, with identical state and
                ' different titles; any other OnlineMode leaves this command untouched.
                If OnlineMode = "interval" Then
                    OnlineStep = 1
                    KeepView = 1
                    Label1.Text = "Online ระยะช่วง"
                    label2.Text = "เลือกหมุดเเรก"

                    PanPending = False
                    ZoomDone = False
                ElseIf OnlineMode = "walk" Then
                    OnlineStep = 1
                    KeepView = 1
                    Label1.Text = "Online ระยะเดิน"
                    label2.Text = "เลือกหมุดเเรก"
                    PanPending = False

                    ZoomDone = False
                End If

            Case "remain"
                Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                label2.Text = ""
                ParcelStep = 1
                KeepView = 1
                ' Only the entries at index RemainParcelCount are reset, so the parcel being drawn
                ' restarts at one vertex while earlier parcels keep their data; Refresh then
                ' repaints immediately with the reset values.
                RemainVertexCount(RemainParcelCount) = 1
                RemainLabelE(RemainParcelCount) = 0
                RemainLabelN(RemainParcelCount) = 0
                RemainDoubleArea = 0
                RemainArea(RemainParcelCount) = 0
                RemainSumE = 0
                RemainSumN = 0
                btnCancelCommand.Visible = True
                Me.Refresh()

            Case "seperate"
                Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                label2.Text = ""
                ParcelStep = 1
                KeepView = 1
                ' Mirrors the "remain" reset for the entry at SeparateParcelCount, and also shows
                ' btnRestartParcel.
                SeparateLabelE(SeparateParcelCount) = 0
                SeparateLabelN(SeparateParcelCount) = 0
                SeparateVertexCount(SeparateParcelCount) = 1
                SeparateDoubleArea = 0
                SeparateArea(SeparateParcelCount) = 0
                SeparateSumE = 0
                SeparateSumN = 0
                btnCancelCommand.Visible = True
                btnRestartParcel.Visible = True
                Me.Refresh()

            Case "open"
                ' Only the first line of the chosen .jpg file is read, as text, and it is shown in
                ' NG.
                Dim openFileDialog As New OpenFileDialog
                openFileDialog.Filter = "JPG Files (*.jpg)|*.jpg"

                dlgResult = openFileDialog.ShowDialog
                Dim sr As StreamReader
                ' sr is assigned only on OK. Cancel shows a notice and any other result exits
                ' silently, so sr is always set once the ReadLine below runs.
                Select Case dlgResult
                    Case DialogResult.OK
                        sr = New StreamReader(openFileDialog.FileName)
                    Case DialogResult.Cancel
                        MessageBox.Show("Using OpenFileDialog: Cancel was pressed.", _
                           "Dialog Results", MessageBoxButtons.OK, _
                              MessageBoxIcon.Exclamation, _
                                 MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Case Else
                        Exit Sub


                End Select
                Dim strHeader As String = ""
                strHeader = sr.ReadLine
                NG.Text = strHeader
                ' Close file
                sr.Close()

            Case Else

        End Select


    End Sub

    Private Sub PTName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PTName.GotFocus
        btadd.Enabled = True

    End Sub

    ''' <summary>
    ''' Switches ToolMode between "zoom" and empty. Entering zoom restarts the rectangle selection
    ''' at ZoomStep 1 with a prompt for its top-left corner. For the "ask" and "askdistaz" commands,
    ''' HintLabel is hidden while zooming and shown again on leaving.
    ''' </summary>
    Private Sub ToggleZoom(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomBT.Click, zoomToggleMenuItem.Click, btnbox.Click
        If ToolMode = "zoom" Then
            ToolMode = ""
            If CurrentCommand = "ask" Or CurrentCommand = "askdistaz" Then
                HintLabel.Visible = True
            End If
            ZoomLabel.Text = ""
            ZoomLabel.Visible = False
        Else
            ToolMode = "zoom"
            ZoomLabel.Visible = True
            If CurrentCommand = "ask" Or CurrentCommand = "askdistaz" Then
                HintLabel.Visible = False
            End If
            ZoomLabel.Text = "เลือกมุมบนซ้ายของสี่เหลี่ยม"
            ZoomStep = 1
            PanPending = False
            KeepView = 1
        End If

    End Sub

    ''' <summary>
    ''' Zooms out by 0.2 unless a zoom has just finished (ZoomDone) or the factor is below 0.4, so
    ''' the factor stops near 0.2: from 1.0 it goes 0.8, 0.6, 0.4, 0.2, and further clicks do
    ''' nothing. zoomdir is -1 only during the synchronous Refresh, so code run by that repaint sees
    ''' the direction; it is back to 0 afterwards.
    ''' </summary>
    Private Sub ZoomOut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutBT.Click, zoomOutMenuItem.Click, btnout.Click
        If Not ZoomDone Then
            If ZoomFactor >= 0.4 Then
                ZoomFactor = ZoomFactor - 0.2
                zoomdir = -1
                KeepView = 1
                Me.Refresh()
            End If
        End If
        ' These resets run whether or not the zoom happened, so a True ZoomDone swallows exactly
        ' one zoom-out click.
        PanPending = False
        ZoomDone = False
        KeepView = 1
        zoomdir = 0
    End Sub

    ''' <summary>
    ''' Unlike ZoomOut, there is no upper bound, and ZoomDone is cleared before zooming rather than
    ''' tested; zoomdir is 1 only while Refresh repaints.
    ''' </summary>
    Private Sub ZoomIn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInBT.Click, zoomInMenuItem.Click, btnin.Click
        ZoomDone = False

        ZoomFactor = ZoomFactor + 0.2
        zoomdir = 1
        KeepView = 1
        Me.Refresh()
        zoomdir = 0
    End Sub

    ''' <summary>
    ''' Unlike the other Start handlers, "xy" sets no step counter and leaves the pan and zoom flags
    ''' alone.
    ''' </summary>
    Private Sub StartCoordinateView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScreenCoordinates.Click, coordinateViewMenuItem.Click
        CurrentCommand = "xy"
        KeepView = 1
        Call DisableEditControls()
        Label1.Text = "ดูพิกัดหน้าจอ เลือกจุดที่ต้องการ "
        label2.Text = ""
        btnCancelCommand.Visible = True
    End Sub

    ''' <summary>
    ''' Each Start handler below sets CurrentCommand with the same step counter and prompts that
    ''' restartButton_Click uses for that command, then shows btnCancelCommand; change a command's
    ''' first prompt in both places together.
    ''' </summary>
    Private Sub StartIntersection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIntersection.Click, intersectionMenuItem.Click
        CurrentCommand = "inter"
        Call DisableEditControls()
        InterStep = 1

        Label1.Text = "หาจุดตัดกัน "
        label2.Text = "เลือกหมุดแรกของเส้นที่หนึ่ง"
        KeepView = 1

        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub

    Private Sub StartPerpendicular(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerpendicular.Click, perpendicularMenuItem.Click
        CurrentCommand = "Ask"
        Call DisableEditControls()
        PerpStep = 1
        KeepView = 1
        Label1.Text = "หาจุดตั้งฉาก "
        label2.Text = "เลือกจุดตั้งกล้อง"
        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True

    End Sub

    Private Sub StartRightAngleOffset(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRightAngleOffset.Click, rightAngleOffsetMenuItem.Click
        CurrentCommand = "re90"
        Right90Step = 1
        Call DisableEditControls()

        Label1.Text = "หาจุดสกัดฉาก "
        label2.Text = "เลือกจุดตั้งกล้อง"
        KeepView = 1
        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True

    End Sub

    Private Sub StartAngleDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAngleDistance.Click
        CurrentCommand = "angdist"
        Call DisableEditControls()
        AngStep = 1
        KeepView = 1
        Label1.Text = "มุมราบกับระยะ"
        label2.Text = "เลือกจุดตั้งกล้อง"
        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub

    Private Sub StartAzimuthDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAzDist.Click, azimuthDistanceMenuItem.Click
        CurrentCommand = "azdist"
        Call DisableEditControls()
        AzStep = 1
        KeepView = 1
        Label1.Text = "ภาคทิศกับระยะ"
        label2.Text = "เลือกจุดตั้งกล้อง"
        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True

    End Sub

    Private Sub StartTriangleDistances(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTriangle.Click, triangleDistancesMenuItem.Click
        CurrentCommand = "distdist"
        Call DisableEditControls()
        DistStep = 1
        KeepView = 1
        ' วัดฉ แบบด้านสามเหลี่ยม :"
        Label1.Text = "ด้านสามเหลี่ยม"
        label2.Text = "เลือกหมุด (ด้านซ้าย)"
        PanPending = False
        ZoomDone = False
        btnCancelCommand.Visible = True
    End Sub

End Class
