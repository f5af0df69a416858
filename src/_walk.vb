Partial Public Class WalkForm
    Inherits System.Windows.Forms.Form

    Private szlb(15) As System.Windows.Forms.Panel
    Private szstart(60) As System.Windows.Forms.TextBox
    Private szAngle(60) As System.Windows.Forms.TextBox
    Private szDist(60) As System.Windows.Forms.TextBox
    Private szLbl(60) As System.Windows.Forms.Label
    Public _selectedRow As Integer
    Public _pinCount As Integer
    Public _stepCount As Integer
    Public _dataRowCount As Integer
    Dim sz As Short
    Dim backspace As Object
    Dim tempdist As Long
    Dim z1 As Short
    Dim max As Integer
    Dim sts As Short
    Dim dists As Boolean
    Dim flag As Boolean = False
    Dim z As Short = 0

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    Private Sub szresultclick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#Region "การแสดงผลหน้าจอ"

    Private Sub szdistfinalfocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Walk_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim ss As Integer
        If SurveyCalculator.ॠ = 1 Then
            StartPinLabel.Text = SurveyCalculator.OnlineName1
            StartNorthingLabel.Text = Format(SurveyCalculator.OnlineN1, SurveyCalculator.DisplayText)
            StartEastingLabel.Text = Format(SurveyCalculator.OnlineE1, SurveyCalculator.DisplayText)
            EndPinLabel.Text = SurveyCalculator.OnlineName2
            EndNorthingLabel.Text = Format(SurveyCalculator.OnlineN2, SurveyCalculator.DisplayText)
            EndEastingLabel.Text = Format(SurveyCalculator.OnlineE2, SurveyCalculator.DisplayText)
            txtanglefinal.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
            For ss = 1 To 60
                szstart(ss - 1).Text = ""
                szAngle(ss - 1).Text = ""
                szDist(ss - 1).Text = ""
            Next
            SurveyCalculator.ॠ = 0
        End If
    End Sub

    Private Sub Walk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
            Exit Sub
        End If
        BuildSegmentRows()
        szlb(0).Visible = True
        For i = 0 To 3
            szstart(i).Visible = True
            szAngle(i).Visible = True
            szDist(i).Visible = True
        Next
        StartPinLabel.Text = SurveyCalculator.OnlineName1
        StartNorthingLabel.Text = Format(SurveyCalculator.OnlineN1, SurveyCalculator.DisplayText)
        StartEastingLabel.Text = Format(SurveyCalculator.OnlineE1, SurveyCalculator.DisplayText)
        EndPinLabel.Text = SurveyCalculator.OnlineName2
        EndNorthingLabel.Text = Format(SurveyCalculator.OnlineN2, SurveyCalculator.DisplayText)
        EndEastingLabel.Text = Format(SurveyCalculator.OnlineE2, SurveyCalculator.DisplayText)
        txtanglefinal.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
        FinalDistanceTextBox.Text = Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText)
    End Sub
#End Region
#Region "การตั้งข้อความกรอก"
    Public Sub BuildSegmentRows()
        Dim i As Short
        Dim j As Short
        Dim k As Short
        PinScrollBar.Visible = True
        i = 0
        szlb(i) = New System.Windows.Forms.Panel
        Me.Controls.Add(szlb(i))
        szlb(i).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        szlb(i).Location = New System.Drawing.Point(7, 47)
        szlb(i).Name = "vsz1(" & i & ")"
        szlb(i).Size = New System.Drawing.Size(216, 130)
        szlb(i).Visible = False
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        For j = 0 To 3
            k = CShort(i * 4 + j)
            szLbl(k) = New System.Windows.Forms.Label
            szstart(k) = New System.Windows.Forms.TextBox
            szAngle(k) = New System.Windows.Forms.TextBox
            szDist(k) = New System.Windows.Forms.TextBox
            szlb(i).Controls.Add(szLbl(k))
            szlb(i).Controls.Add(szstart(k))
            szlb(i).Controls.Add(szAngle(k))
            szlb(i).Controls.Add(szDist(k))
            AddHandler szstart(k).GotFocus, AddressOf FocusNextVisibleRow
            AddHandler szAngle(k).GotFocus, AddressOf FocusNextVisibleRow
            AddHandler szAngle(k).TextChanged, AddressOf OnAngleTextChanged
            AddHandler szDist(k).TextChanged, AddressOf OnDistanceTextChanged
            AddHandler szstart(k).KeyPress, AddressOf OnStartPinKeyPress
            AddHandler szAngle(k).KeyPress, AddressOf OnAngleKeyPress
            AddHandler szDist(k).KeyPress, AddressOf OnDistanceKeyPress
            szLbl(k).BackColor = System.Drawing.SystemColors.Control
            szLbl(k).ForeColor = System.Drawing.SystemColors.WindowText
            szLbl(k).Location = New Point(0, 32 + j * 24)
            szLbl(k).Name = "lblCommU" & k
            szLbl(k).Size = New System.Drawing.Size(23, 21)
            szLbl(k).Text = CStr(k + 1)
            szLbl(k).TextAlign = System.Drawing.ContentAlignment.TopCenter
            szstart(k).AcceptsReturn = True
            szstart(k).Location = New Point(24, 32 + j * 24)
            szstart(k).MaxLength = 0
            szstart(k).Name = "txtsta" & k
            szstart(k).Size = New System.Drawing.Size(57, 21)
            szstart(k).TabIndex = 7 + k + (2 * k + 1)
            szstart(k).Visible = False
            szAngle(k).AcceptsReturn = False
            szAngle(k).Location = New Point(144, 32 + j * 24)
            szAngle(k).MaxLength = 0
            szAngle(k).Name = "txtangle" & k
            szAngle(k).Size = New System.Drawing.Size(57, 21)
            szAngle(k).TabIndex = 7 + k + (2 * k + 1) + 1
            szAngle(k).Visible = False
            szDist(k).AcceptsReturn = True
            szDist(k).Location = New Point(80, 32 + j * 24)
            szDist(k).MaxLength = 0
            szDist(k).Name = "txtdist" & k
            szDist(k).Size = New System.Drawing.Size(65, 21)
            szDist(k).Visible = False
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        szlb(0).BringToFront()
        PinHeaderLabel.BringToFront()
        DistanceHeaderLabel.BringToFront()
        SegmentHeaderLabel.BringToFront()
    End Sub

    Public Sub RebuildLayout()
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Timer1.Dispose()
        PinScrollBar.Visible = True
        ProgressBar.Value = 10
        For i = 1 To 14
            Select Case i
                Case 3
                    ProgressBar.Value = 20
                Case 6
                    ProgressBar.Value = 40
                Case 9
                    ProgressBar.Value = 60
                Case 12
                    ProgressBar.Value = 80
            End Select
            szlb(i) = New System.Windows.Forms.Panel
            Me.Controls.Add(szlb(i))
            szlb(i).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
            szlb(i).Location = New System.Drawing.Point(7, 47)
            szlb(i).Name = "vsz1(" & i & ")"
            szlb(i).Size = New System.Drawing.Size(216, 130)
            szlb(i).Visible = False
            Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            For j = 0 To 3
                k = CShort(i * 4 + j)
                szLbl(k) = New System.Windows.Forms.Label
                szstart(k) = New System.Windows.Forms.TextBox
                szAngle(k) = New System.Windows.Forms.TextBox
                szDist(k) = New System.Windows.Forms.TextBox
                szlb(i).Controls.Add(szLbl(k))
                szlb(i).Controls.Add(szstart(k))
                szlb(i).Controls.Add(szAngle(k))
                szlb(i).Controls.Add(szDist(k))
                AddHandler szstart(k).GotFocus, AddressOf FocusNextVisibleRow
                AddHandler szAngle(k).GotFocus, AddressOf FocusNextVisibleRow
                AddHandler szAngle(k).TextChanged, AddressOf OnAngleTextChanged
                AddHandler szDist(k).TextChanged, AddressOf OnDistanceTextChanged
                AddHandler szstart(k).KeyPress, AddressOf OnStartPinKeyPress
                AddHandler szAngle(k).KeyPress, AddressOf OnAngleKeyPress
                AddHandler szDist(k).KeyPress, AddressOf OnDistanceKeyPress
                szLbl(k).BackColor = System.Drawing.SystemColors.Control
                szLbl(k).ForeColor = System.Drawing.SystemColors.WindowText
                szLbl(k).Location = New Point(0, 32 + j * 24)
                szLbl(k).Name = "lblCommU" & k
                szLbl(k).Size = New System.Drawing.Size(23, 21)
                szLbl(k).Text = CStr(k + 1)
                szLbl(k).TextAlign = System.Drawing.ContentAlignment.TopCenter
                szstart(k).AcceptsReturn = True
                szstart(k).Location = New Point(24, 32 + j * 24)
                szstart(k).MaxLength = 0
                szstart(k).Name = "txtsta" & k
                szstart(k).Size = New System.Drawing.Size(57, 21)
                szstart(k).TabIndex = 7 + k + (2 * k + 1)
                szstart(k).Visible = False
                szAngle(k).AcceptsReturn = False
                szAngle(k).Location = New Point(144, 32 + j * 24)
                szAngle(k).MaxLength = 0
                szAngle(k).Name = "txtangle" & k
                szAngle(k).Size = New System.Drawing.Size(57, 21)
                szAngle(k).TabIndex = 7 + k + (2 * k + 1) + 1
                szAngle(k).Visible = False
                szDist(k).AcceptsReturn = True
                szDist(k).Location = New Point(80, 32 + j * 24)
                szDist(k).MaxLength = 0
                szDist(k).Name = "txtdist" & k
                szDist(k).Size = New System.Drawing.Size(65, 21)
                szDist(k).Visible = False
            Next
        Next
        Me.AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ProgressBar.Value = 90
        PinScrollBar.Enabled = True
        ProgressBar.Value = 100
        ProgressBar.Visible = False
        szlb(0).BringToFront()
        PinHeaderLabel.BringToFront()
        DistanceHeaderLabel.BringToFront()
        SegmentHeaderLabel.BringToFront()
    End Sub

    Public Sub FocusNextVisibleRow(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As System.Windows.Forms.TextBox
        Dim found As Boolean
        Dim i As Integer
        txt = CType(sender, System.Windows.Forms.TextBox)
        txt.Focus()
        found = False
        i = 0
        Do
            If szlb(i).Visible Then
                SelectFocusedRow(i)
                found = True
            End If
            i = i + 1
        Loop Until found Or i > 15
    End Sub

    Private Sub btnpin_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnexit_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btncompute_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeButton.Click
        For RoundingModule.SharedLoopI = 1 To 5
            Beep()
        Next
        _pinCount = 0
        _stepCount = 0
        _dataRowCount = 0
        Do
            _pinCount = _pinCount + 1
            If _pinCount = 61 And Not (szstart(59).Text = "") Then
                Exit Do
            End If
        Loop While szstart(_pinCount - 1).Text <> ""
        max = _pinCount - 1
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
        End If
        If max <= 0 Then
            MessageBox.Show("กรุณาป้อนค่าตั้งแต่ 1 ค่าขึ้นไป", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            backspace = 1
            sz = 1
            z1 = 1
            sts = 1
        Else
            backspace = 0
            sz = 0
            z1 = 0
            sts = 0
        End If

        For RoundingModule.SharedLoopI = 1 To max
            If szstart(RoundingModule.SharedLoopI - 1).Text = "" Then
                z1 = 1
                sz = 1
                sts = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่ " & RoundingModule.SharedLoopI, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                szstart(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
            If szAngle(RoundingModule.SharedLoopI - 1).Text = "" Then
                z1 = 1
                sz = 1
                sts = 1
                MessageBox.Show("กรุณาป้อนระยะเดินลำดับที่ " & RoundingModule.SharedLoopI, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                szAngle(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            ElseIf Not IsNumeric(szAngle(RoundingModule.SharedLoopI - 1).Text) Then
                z1 = 1
                sz = 1
                sts = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopI - 1) / 4))
                szAngle(RoundingModule.SharedLoopI - 1).Focus()
                If Not InputPanel1.Enabled Then
                    InputPanel1.Enabled = True
                End If
            End If
        Next
        If Not IsNumeric(txtanglefinal.Text) Then
            z1 = 1
            sz = 1
            sts = 1
            MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            txtanglefinal.Focus()
        End If

        If z1 <> 1 Then
            For RoundingModule.SharedLoopI = 1 To max
                SurveyCalculator.य(RoundingModule.SharedLoopI - 1) = szstart(RoundingModule.SharedLoopI - 1).Text
                SurveyCalculator.र(RoundingModule.SharedLoopI - 1) = CDbl(szAngle(RoundingModule.SharedLoopI - 1).Text)
            Next

            For RoundingModule.SharedLoopI = 1 To max
                For RoundingModule.SharedLoopJ = RoundingModule.SharedLoopI To max - 1
                    If szstart(RoundingModule.SharedLoopI - 1).Text = szstart(RoundingModule.SharedLoopJ).Text Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        PinScrollBar.Value = CInt(Fix(RoundingModule.SharedLoopJ / 4))
                        szstart(RoundingModule.SharedLoopJ).Focus()
                        If Not InputPanel1.Enabled Then
                            InputPanel1.Enabled = True
                        End If
                        sz = 1
                        sts = 1
                    End If
                Next
            Next

            For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
                For RoundingModule.SharedLoopI = 1 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ)
                    For RoundingModule.SharedLoopK = 1 To max
                        If RoundingModule.MarkerNames(RoundingModule.SharedLoopI - 1, RoundingModule.SharedLoopJ) = SurveyCalculator.य(RoundingModule.SharedLoopK - 1) Then
                            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            sz = 1
                            sts = 1
                            PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopK - 1) / 4))
                            szstart(RoundingModule.SharedLoopK - 1).Focus()
                            If Not InputPanel1.Enabled Then
                                InputPanel1.Enabled = True
                            End If
                        End If
                    Next
                Next
            Next

            For RoundingModule.SharedLoopK = 1 To max
                If SurveyCalculator.ExistsLabelInGrid(51, RoundingModule.SharedLoopK, SurveyCalculator.य(RoundingModule.SharedLoopK - 1)) And SurveyCalculator.AllowDuplicateNames = 0 Then
                    MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    sz = 1
                    sts = 1
                    PinScrollBar.Value = CInt(Fix((RoundingModule.SharedLoopK - 1) / 4))
                    szstart(RoundingModule.SharedLoopK - 1).Focus()
                    If Not InputPanel1.Enabled Then
                        InputPanel1.Enabled = True
                    End If
                End If
            Next
        End If

        If sz <> 1 Then
            For RoundingModule.SharedLoopI = 1 To max
                SurveyCalculator.ब(RoundingModule.SharedLoopI) = CDbl(szAngle(RoundingModule.SharedLoopI - 1).Text)
            Next
            sts = 0
        End If
        If SurveyCalculator.mp <> SurveyCalculator.mo Then
            Me.Visible = False
        End If
        If sts = 1 Then
            Exit Sub
        End If

        If Val(txtanglefinal.Text) <> SurveyCalculator.OnlineDistance Then
            SurveyCalculator.ब(0) = 0
            For RoundingModule.SharedLoopI = 1 To max
                SurveyCalculator.ब(RoundingModule.SharedLoopI) = SurveyCalculator.OnlineDistance / CDbl(txtanglefinal.Text) * Val(szDist(RoundingModule.SharedLoopI - 1).Text) + SurveyCalculator.ब(RoundingModule.SharedLoopI - 1)
            Next
        End If

        If max = 1 Then
            RoundingModule.MarkerNames(SurveyCalculator.WalkPointCount, 51) = szstart(0).Text
            SurveyCalculator.भ = Math.Abs(SurveyCalculator.OnlineDistance - SurveyCalculator.ब(1))
            If Math.Sign(SurveyCalculator.OnlineDistance - SurveyCalculator.ब(1)) <> -1 Then
                RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(1) * SurveyCalculator.OnlineN2 + SurveyCalculator.भ * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(1) * SurveyCalculator.OnlineE2 + SurveyCalculator.भ * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
            Else
                RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(1) * SurveyCalculator.OnlineN2 - SurveyCalculator.भ * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(1) * SurveyCalculator.OnlineE2 - SurveyCalculator.भ * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
            End If
            SurveyCalculator.WalkPointCount = SurveyCalculator.WalkPointCount + 1
        Else
            For RoundingModule.SharedLoopI = 1 To max
                RoundingModule.MarkerNames(SurveyCalculator.WalkPointCount, 51) = szstart(RoundingModule.SharedLoopI - 1).Text
                SurveyCalculator.भ = Math.Abs(SurveyCalculator.OnlineDistance - SurveyCalculator.ब(RoundingModule.SharedLoopI))
                If Math.Sign(SurveyCalculator.OnlineDistance - SurveyCalculator.ब(RoundingModule.SharedLoopI)) <> -1 Then
                    RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineN2 + SurveyCalculator.भ * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                    RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineE2 + SurveyCalculator.भ * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
                Else
                    RoundingModule.MarkerNorth(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineN2 - SurveyCalculator.भ * SurveyCalculator.OnlineN1) / SurveyCalculator.OnlineDistance
                    RoundingModule.MarkerEast(SurveyCalculator.WalkPointCount, 51) = (SurveyCalculator.ब(RoundingModule.SharedLoopI) * SurveyCalculator.OnlineE2 - SurveyCalculator.भ * SurveyCalculator.OnlineE1) / SurveyCalculator.OnlineDistance
                End If
                SurveyCalculator.WalkPointCount = SurveyCalculator.WalkPointCount + 1
            Next
        End If

        My.Forms.MainForm.Ԍ.Checked = True
        SurveyCalculator.CurrentCommand = ""
        My.Forms.MainForm.btnCal.Visible = False
        SurveyCalculator.ࡘ = 1
        SurveyCalculator.ॠ = 1
        My.Forms.MainForm.Visible = True
        Me.Visible = False
        InputPanel1.Enabled = False
    End Sub

#End Region

    Private Sub btncancel_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        SurveyCalculator.CurrentCommand = ""
        My.Forms.MainForm.btnCal.Visible = False
        SurveyCalculator.ॠ = 1
        InputPanel1.Enabled = False
        My.Forms.MainForm.Visible = True
        Me.Visible = False
    End Sub

    Public Sub OnAngleTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        dists = True
        szDist(0).Text = szAngle(0).Text
        SurveyCalculator.ब(0) = Val(szAngle(0).Text)
        i = 1
        Do While i < 60 AndAlso szstart(i).Text <> ""
            SurveyCalculator.ब(i) = Val(szAngle(i).Text) - Val(szAngle(i - 1).Text)
            If SurveyCalculator.ब(i) = 0 Then
                szDist(i).Text = ""
            Else
                szDist(i).Text = CStr(SurveyCalculator.ब(i))
            End If
            i = i + 1
        Loop
        dists = False
        FinalDistanceTextBox.Text = Format(SurveyCalculator.OnlineDistance - Val(szAngle(i - 1).Text), SurveyCalculator.DisplayText)
    End Sub

    Public Sub OnDistanceTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim k As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If dists Then Exit Sub
        szDist(0).Text = szAngle(0).Text
        SurveyCalculator.ब(0) = Val(szAngle(0).Text)
        k = 1
        Do While k < 60 AndAlso szstart(k).Text <> ""
            SurveyCalculator.ब(k) = Val(szDist(k).Text)
            If SurveyCalculator.ब(k) = 0 Then
                szAngle(k).Text = ""
            Else
                szAngle(k).Text = CStr(Val(szAngle(k - 1).Text) + SurveyCalculator.ब(k))
            End If
            k = k + 1
        Loop
        FinalDistanceTextBox.Text = Format(SurveyCalculator.OnlineDistance - Val(szAngle(k - 1).Text), SurveyCalculator.DisplayText)
    End Sub

    Private Sub SelectFocusedRow(ByVal page As Integer)
        Dim angleFocused As Boolean
        Dim staFocused As Boolean
        Dim distFocused As Boolean
        Dim found As Boolean = False
        Dim row As Integer
        Dim idx As Integer
        row = 0
        idx = 4 * page
        Do
            angleFocused = szAngle(idx).Focused
            staFocused = szstart(idx).Focused
            distFocused = szDist(idx).Focused
            If angleFocused Then
                _selectedRow = idx
                found = True
            ElseIf staFocused Then
                _selectedRow = idx
                found = True
            ElseIf distFocused Then
                _selectedRow = idx
                found = True
            End If
            row = row + 1
            idx = idx + 1
        Loop Until found Or row > 4
        If _selectedRow Mod 4 = 0 And staFocused And Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
    End Sub

#Region "Insert Data"

    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        If _selectedRow <> -1 Then
            RoundingModule.SharedLoopI = 0
            Do
                RoundingModule.SharedLoopI = RoundingModule.SharedLoopI + 1
                If _selectedRow + RoundingModule.SharedLoopI > 59 Then Exit Do ' no empty row below: nothing moves
                If szAngle(_selectedRow + RoundingModule.SharedLoopI).Text = "" Then
                    szstart(_selectedRow + RoundingModule.SharedLoopI).Text = szstart(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    szAngle(_selectedRow + RoundingModule.SharedLoopI).Text = szAngle(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    szDist(_selectedRow + RoundingModule.SharedLoopI).Text = szDist(_selectedRow + RoundingModule.SharedLoopI - 1).Text
                    szstart(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    szAngle(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    szDist(_selectedRow + RoundingModule.SharedLoopI - 1).Text = ""
                    RoundingModule.SharedLoopI = 0
                End If
            Loop While szAngle(_selectedRow).Text <> ""
        End If
        _selectedRow = -1
    End Sub

    Private Sub btndel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim i As Integer
        If _selectedRow <> -1 Then
            szstart(_selectedRow).Text = ""
            szAngle(_selectedRow).Text = ""
            szDist(_selectedRow).Text = ""
            i = 0
            Do
                i = i + 1
                szstart(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, szstart(_selectedRow + i).Text, "")
                szAngle(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, szAngle(_selectedRow + i).Text, "")
                szDist(_selectedRow + i - 1).Text = If(_selectedRow + i < 60, szDist(_selectedRow + i).Text, "")
            Loop While _selectedRow + i < 60 AndAlso szAngle(_selectedRow + i).Text <> ""
        End If
        _selectedRow = -1
    End Sub

#End Region

#Region "เลื่อน สกอลล์บาร์"

    Private Sub Scroller(ByVal sender As System.Object, ByVal e As EventArgs) Handles PinScrollBar.ValueChanged
        Dim i As Integer
        For i = 0 To 14
            szlb(i).Visible = False
        Next
        For i = PinScrollBar.Value * 4 To PinScrollBar.Value * 4 + 3
            szlb(PinScrollBar.Value).Visible = True
            szstart(i).Visible = True
            szAngle(i).Visible = True
            szDist(i).Visible = True
        Next
        PinScrollBar.Focus()
    End Sub
#End Region

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        My.Forms.Calculator.Visible = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        RebuildLayout()
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim j, i As Short
        If InputPanel1.Enabled Then
            If PinScrollBar.Enabled Then
                For i = 0 To 14
                    If szlb(i).Visible Then
                        For j = 0 To 3
                            If szstart(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If szAngle(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                            If szDist(4 * i + j).Focused Then
                                WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
            If txtanglefinal.Focused Then
                WindowState = FormWindowState.Maximized
            End If
            If FinalDistanceTextBox.Focused Then
                WindowState = FormWindowState.Maximized
            End If
        Else
            WindowState = FormWindowState.Normal
        End If
    End Sub

    Public Sub OnStartPinKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            szAngle(_selectedRow).Focus()
        End If
    End Sub

    Public Sub OnAngleKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            ElseIf _selectedRow <> 59 Then
                If (_selectedRow + 1) Mod 4 = 0 Then
                    page = CShort((_selectedRow + 1) / 4 - 1)
                    PinScrollBar.Value = page + 1
                    szstart(_selectedRow + 1).Focus()
                Else
                    szstart(_selectedRow + 1).Focus()
                End If
            End If
        End If
    End Sub

    Public Sub OnDistanceKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim page As Short
        'create a variable to refer to the text box
        Dim txt As System.Windows.Forms.TextBox

        'this assumes that the sender object is the textbox that the user types in
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            ElseIf _selectedRow <> 59 Then
                If (_selectedRow + 1) Mod 4 = 0 Then
                    page = CShort((_selectedRow + 1) / 4 - 1)
                    PinScrollBar.Value = page + 1
                    szstart(_selectedRow + 1).Focus()
                Else
                    szstart(_selectedRow + 1).Focus()
                End If
            End If
        End If
    End Sub

    Private Sub FinalDistanceTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinalDistanceTextBox.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub FinalDistanceTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FinalDistanceTextBox.KeyPress
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            Else
                i = 1
                Do While i < 60 AndAlso szstart(i).Text <> ""
                    i = i + 1
                Loop
                txtanglefinal.Text = Format(Val(FinalDistanceTextBox.Text) + Val(szAngle(i - 1).Text), SurveyCalculator.DisplayText)
                ShowResultMessage()
            End If
        End If
    End Sub

    Private Sub txtanglefinal_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtanglefinal.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtanglefinal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtanglefinal.KeyPress
        Dim i As Integer
        Dim txt As System.Windows.Forms.TextBox
        txt = CType(sender, System.Windows.Forms.TextBox)
        If e.KeyChar = Chr(13) Then ' is enter key
            If Not IsNumeric(txt.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                txt.Text = ""
                txt.Focus()
            Else
                i = 1
                Do While i < 60 AndAlso szstart(i).Text <> ""
                    i = i + 1
                Loop
                FinalDistanceTextBox.Text = Format(Val(txtanglefinal.Text) - Val(szAngle(i - 1).Text), SurveyCalculator.DisplayText)
                ShowResultMessage()
            End If
        End If
    End Sub

#Region "Result and comparing"

    Public Sub ShowResultMessage()
        Dim tolerance As Double
        Dim expected As Double
        Dim measured As Double
        If SurveyCalculator.mr <> "" Then
            measured = CDbl(txtanglefinal.Text) / 40
            expected = SurveyCalculator.OnlineDistance / 40
        Else
            measured = CDbl(txtanglefinal.Text)
            expected = SurveyCalculator.OnlineDistance
        End If
        tolerance = 0.0013 * Math.Sqrt(measured) + 0.0003 * measured + 0.00125
        If Math.Abs(measured - expected) <= tolerance Then
            MessageBox.Show("ความคลาดเคลื่อนอยู่ในเกณฑ์", "ผ่านเกณฑ์", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
        Else
            If SurveyCalculator.mr = "" Then
                MessageBox.Show("ความคลาดเคลื่อนเกินเกณฑ์" & vbCrLf & "ค่าแตกต่างที่ยอมรับได้ " & vbCrLf & _
                    Format(tolerance, "0.000000") & " เส้น" & vbCrLf & vbCrLf & "ระยะที่คำนวณได้" & vbCrLf & _
                    Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText) & "เส้น" & vbCrLf & vbCrLf & "ระยะที่วัดได้ต้องมีค่า " & vbCrLf & "ระหว่าง " & _
                    Format(expected - tolerance, SurveyCalculator.DisplayText) & " เส้น" & vbCrLf & "    ถึง " & _
                    Format(expected + tolerance, SurveyCalculator.DisplayText) & " เส้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("ความคลาดเคลื่อนเกินเกณฑ์" & vbCrLf & "ค่าแตกต่างที่ยอมรับได้ " & vbCrLf & _
                    Format(tolerance * 40, "0.000000") & " เมตร" & vbCrLf & vbCrLf & "ระยะที่คำนวณได้" & vbCrLf & _
                    Format(SurveyCalculator.OnlineDistance, SurveyCalculator.DisplayText) & "เมตร" & vbCrLf & vbCrLf & "ระยะที่วัดได้ต้องมีค่า " & vbCrLf & "ระหว่าง " & _
                    Format(40 * (expected - tolerance), SurveyCalculator.DisplayText) & " เมตร" & vbCrLf & "    ถึง " & _
                    Format(40 * (expected + tolerance), SurveyCalculator.DisplayText) & " เมตร", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
            txtanglefinal.Focus()
        End If
    End Sub

#End Region

End Class
