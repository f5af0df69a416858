Imports System
Imports System.io
Imports System.Runtime.InteropServices
Imports System.Math
Imports Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents escButton As System.Windows.Forms.Button
    Friend WithEvents menuItem11 As System.Windows.Forms.MenuItem

    Private Sub HandleModeOrImport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles escButton.Click
        Dim dlgResult As Windows.Forms.DialogResult
        If pu <> "ChoiceImage" Then
            PanelABD.Visible = False
        End If
        BTAng.Text = ""
        btadd.Enabled = False
        If lastmod = "" Then
            lastmod = ""
            lastmodData = ""
        End If

        Select Case pu
            Case "editde"
                pickname = 1
                choiceseparate = 2
                Label1.Text = "แก้ไขมุมระยะโยงยึด"
                Label3.Text = "เลือกหมุดโยงยึด"
            Case "rename"
                Label1.Text = "เลือกชื่อหมุดที่ต้องการแก้ไข"
                Label3.Text = ""
                pickname = 1
                RenameSelect = 1
                stopBL = False
                DoneBL = False
            Case "pen"
                pickname = 1
                Label1.Text = "เลือกตำแหน่งที่ต้องการ  "
                Label3.Text = ""
            Case "distdist"
                IDD = 1
                ' วัดฉ แบบด้านสามเหลี่ยม :"
                pickname = 1
                Label1.Text = "ด้านสามเหลี่ยม"
                Label3.Text = "เลือกหมุด (ด้านซ้าย)"
                stopBL = False
                DoneBL = False

            Case "azdist"
                iiDist = 1
                ' ภาคทิศกับระยะ
                pickname = 1
                Label1.Text = "ภาคทิศกับระยะ"
                Label3.Text = "เลือกจุดตั้งกล้อง"

                stopBL = False


                DoneBL = False

            Case "angdist"
                IiADanD = 1
                pickname = 1
                Label1.Text = "มุมราบกับระยะ"
                Label3.Text = "เลือกจุดตั้งกล้อง"

                stopBL = False
                DoneBL = False

            Case "2p"
                TwoPointSelect = 1
                For index As Integer = 1 To TwoPointCount
                    LimitPointX(index) = 0
                    LimitPointY(index) = 0
                Next
                TwoPointCount = 1
                LimitedArea = 0
                TwoPointArea = 0
                pickname = 1
                PictureBox1.Visible = True
                If (Re2pSelect = 0) Then
                    Label1.Text = "จำกัดเนื้อที่ 2 จุด"

                Else
                    Label1.Text = "จำกัดเนื้อที่ 2 จุด แบบตั้งฉาก"

                End If
                Label3.Text = "เลือกหมุดเเรก"
                stopBL = False
                DoneBL = False

            Case "1p"
                OnePointSelect = 1
                For index As Integer = 1 To OnePointCount
                    LimitPointX(index) = 0
                    LimitPointY(index) = 0
                Next
                OnePointCount = 1
                LimitedArea = 0
                OnePointArea = 0
                pickname = 1
                PictureBox1.Visible = True
                Label1.Text = "จำกัดเนื้อที่1จุด"
                Label3.Text = "เลือกหมุดเเรก"
                stopBL = False

                DoneBL = False
            Case "inter"
                PointXXX = 1
                Label1.Text = "หาจุดตัดกัน "
                Label3.Text = "เลือกหมุดแรกของเส้นที่หนึ่ง"
                pickname = 1
                stopBL = False
                DoneBL = False
            Case "re90"
                Re90Select = 1

                Label1.Text = "หาจุดสกัดฉาก "
                Label3.Text = "เลือกจุดตั้งกล้อง"
                pickname = 1
                stopBL = False
                DoneBL = False

            Case "askdist"
                AskSelect = 1
                pickname = 1
                Label1.Text = "หาจุดตั้งฉาก "
                Label3.Text = "เลือกจุดตั้งกล้อง"
                stopBL = False

                DoneBL = False

            Case "online"
                If OnLineMode = "interval" Then
                    OnLineInterval = 1
                    pickname = 1
                    Label1.Text = "Online ระยะช่วง"
                    Label3.Text = "เลือกหมุดเเรก"

                    stopBL = False
                    DoneBL = False
                ElseIf OnLineMode = "walk" Then
                    OnLineInterval = 1
                    pickname = 1
                    Label1.Text = "Online ระยะเดิน"
                    Label3.Text = "เลือกหมุดเเรก"
                    stopBL = False

                    DoneBL = False
                End If

            Case "remain"
                Label1.Text = "ขึ้นรูปแปลงคง เลือกหมุดแรก "
                Label3.Text = ""
                PlotSelect = 1
                pickname = 1
                RemainFlag(RemainIndex) = 1
                RemainX(RemainIndex) = 0
                RemainY(RemainIndex) = 0
                RemainArea = 0
                RemainDist(RemainIndex) = 0
                RemainSumX = 0
                RemainSumY = 0
                PictureBox1.Visible = True
                Me.Refresh()

            Case "seperate"
                Label1.Text = "ขึ้นรูปแปลงแยก เลือกหมุดแรก "
                Label3.Text = ""
                PlotSelect = 1
                pickname = 1
                SeparateX(SeparateIndex) = 0
                SeparateY(SeparateIndex) = 0
                SeparateFlag(SeparateIndex) = 1
                SeparateArea = 0
                SeparateDist(SeparateIndex) = 0
                SeparateSumX = 0
                SeparateSumY = 0
                PictureBox1.Visible = True
                PictureBox2.Visible = True
                Me.Refresh()

            Case "open"
                Dim openFileDialog As New OpenFileDialog
                openFileDialog.Filter = "JPG Files (*.jpg)|*.jpg"

                dlgResult = openFileDialog.ShowDialog
                Dim sr As StreamReader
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

    Private Sub EnableCommandOnPrompt(ByVal sender As Object, ByVal e As System.EventArgs)
        btadd.Enabled = True

    End Sub

    Private Sub EnableCommandOnReset(ByVal sender As Object, ByVal e As System.EventArgs) Handles PTName.GotFocus
        btadd.Enabled = True

    End Sub

    Private Sub ToggleZoom(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomBT.Click
        If Imode = "zoom" Then
            Imode = ""
            If pu = "ask" Or pu = "askdistaz" Then
                askImagePanel.Visible = True
            End If
            PanelZoom.Text = ""
            PanelZoom.Visible = False
        Else
            Imode = "zoom"
            PanelZoom.Visible = True
            If pu = "ask" Or pu = "askdistaz" Then
                askImagePanel.Visible = False
            End If
            PanelZoom.Text = "เลือกมุมบนซ้ายของสี่เหลี่ยม"
            SelectZoomImage = 1
            stopBL = False
            pickname = 1
        End If

    End Sub

    Private Sub ResetMeasurement(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetBT.Click
        stopBL = False
        SizeRatio = 1
        DoneBL = False
        pickname = 0
        ResetCount = ResetCount + 1
        Me.Refresh()
    End Sub

    Private Sub ZoomOut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutBT.Click
        If Not DoneBL Then
            If SizeRatio >= 0.4 Then
                SizeRatio = SizeRatio - 0.2
                ZoomDirection = -1
                pickname = 1
                Me.Refresh()
            End If
        End If
        stopBL = False
        DoneBL = False
        pickname = 1
        ZoomDirection = 0
    End Sub

    Private Sub ZoomIn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInBT.Click
        DoneBL = False

        SizeRatio = SizeRatio + 0.2
        ZoomDirection = 1
        pickname = 1
        Me.Refresh()
        ZoomDirection = 0
    End Sub

    Private Sub StartCoordinateView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreeMode.Click
        pu = "xy"
        pickname = 1
        Call DisableEditControls()
        Label1.Text = "ดูพิกัดหน้าจอ เลือกจุดที่ต้องการ "
        Label3.Text = ""
        PictureBox1.Visible = True
    End Sub

    Private Sub StartIntersection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2p.Click
        pu = "inter"
        Call DisableEditControls()
        PointXXX = 1

        Label1.Text = "หาจุดตัดกัน "
        Label3.Text = "เลือกหมุดแรกของเส้นที่หนึ่ง"
        pickname = 1

        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True
    End Sub

    Private Sub StartPerpendicular(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotReCMben.Click
        pu = "Ask"
        Call DisableEditControls()
        AskSelect = 1
        pickname = 1
        Label1.Text = "หาจุดตั้งฉาก "
        Label3.Text = "เลือกจุดตั้งกล้อง"
        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True

    End Sub

    Private Sub StartRotate90Survey(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecMben.Click
        pu = "re90"
        Re90Select = 1
        Call DisableEditControls()

        Label1.Text = "หาจุดสกัดฉาก "
        Label3.Text = "เลือกจุดตั้งกล้อง"
        pickname = 1
        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True

    End Sub

    Private Sub StartAngleDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAngDlg.Click
        pu = "angdist"
        Call DisableEditControls()
        iiADanD = 1
        pickname = 1
        Label1.Text = "มุมราบกับระยะ"
        Label3.Text = "เลือกจุดตั้งกล้อง"
        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True
    End Sub

    Private Sub EnableCommand(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btadd.Enabled = True
    End Sub

    Private Sub StartAzimuthDistance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAzDist.Click
        pu = "azdist"
        Call DisableEditControls()
        iiDist = 1
        pickname = 1
        Label1.Text = "ภาคทิศกับระยะ"
        Label3.Text = "เลือกจุดตั้งกล้อง"
        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True

    End Sub

    Private Sub StartTriangleDistances(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTriangle.Click
        pu = "distdist"
        Call DisableEditControls()
        IDD = 1
        pickname = 1
        ' วัดฉ แบบด้านสามเหลี่ยม :"
        Label1.Text = "ด้านสามเหลี่ยม"
        Label3.Text = "เลือกหมุด (ด้านซ้าย)"
        stopBL = False
        DoneBL = False
        PictureBox1.Visible = True
    End Sub

End Class
