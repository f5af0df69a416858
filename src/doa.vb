Public Class doa
    ''' <summary>
    ''' Five panels, indices 0 to 4, each holding four shot rows; panel p holds rows 4p to 4p+3, so
    ''' the 20 rows fill the five panels exactly and VScrollBar1's value is the panel number.
    ''' </summary>
    Dim pnl(4) As Panel
    ''' <summary>
    ''' Resized by BuildFirstShotPage to indices 0 to 20, of which only 0 to 19 ever receive a
    ''' TextBox; row k lives in panel k \ 4 at vertical slot k Mod 4.
    ''' </summary>
    Dim txtShotName() As TextBox
    Dim txtangle() As TextBox
    Dim txtdist() As TextBox
    ''' <summary>
    ''' Row number labels; row k shows the text k + 1, so the user sees rows numbered 1 to 20.
    ''' </summary>
    Dim lblno(20) As Label
    ''' <summary>
    ''' The header controls are arrays only for handler wiring; BuildFirstShotPage creates index 0
    ''' alone and every method here reads and writes only that index.
    ''' </summary>
    Dim cmbStation() As ComboBox
    Dim cmbBacksight() As ComboBox
    Dim txtAzimuth() As TextBox
    Dim txtEast() As TextBox
    Dim txtNorth() As TextBox
    ''' <summary>
    ''' Index of the shot row whose box last gained focus, written by FindActiveShotRow; insert and
    ''' delete set it to -1, meaning no row is chosen, and the Enter handlers move focus relative to
    ''' it.
    ''' </summary>
    Public act_row As Integer
    ''' <summary>
    ''' 1-based position of the first blank box in the name, angle and distance columns, found by
    ''' the compute button; a value of 21 means all 20 rows of that column are filled.
    ''' </summary>
    Public blankShotNameRow As Integer
    Public blankShotAngleRow As Integer
    Public blankShotDistRow As Integer
    Dim Form5 As Object
    Dim page_no As Long
    Dim Form15 As Object
    Dim no_points As Integer
    ''' <summary>
    ''' Set to 1 by any failed check in the compute button so that nothing is stored for that click;
    ''' the button clears it again at the end of every click.
    ''' </summary>
    Dim shotInputError As Integer
    ''' <summary>
    ''' Read by the add button to choose between stepping to the next stored station and starting a
    ''' new one; that button sets it back to 0 after every press.
    ''' </summary>
    Dim cancel As Integer
    ''' <summary>
    ''' Set to 1 when a shot name at one station also appears at another station, which stops the
    ''' compute button before it stores the station setup or computes coordinates.
    ''' </summary>
    Dim duplicateShotName As Integer
    Dim const1 As Integer

    ''' <summary>
    ''' Does its work only when vary_scale is 1, which Button1 sets before hiding the form, and then
    ''' reloads the form from stored station 1; resetting vary_scale at the end keeps later
    ''' activations from overwriting what the user has typed since.
    ''' </summary>
    Private Sub doa_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim j, i, k As Integer
        Dim formMode As String
        Me.btncompute.Focus()
        If SurveyCalculator.vary_scale = 1 Then
            ' The distance multiplier goes back to 1 together with the button caption, the same
            ' pair btn1_Click toggles, so txtdist_KeyPress does not keep scaling by 40 after a
            ' return.
            Me.btn1.Text = "x1"
            SurveyCalculator.add_scale = 1
            ' With more than two traverse stations the combos show placeholder text that forces a
            ' choice from the list; here it lasts only until the stored station-1 names below
            ' replace it, with an empty string when nothing is stored.
            If RoundingModule.TraverseCount > 2 Then
                Me.cmbBacksight(0).Text = "เลือก2"
                Me.cmbStation(0).Text = "เลือก1"
            Else
                cmbBacksight(0).Text = " "
                Me.cmbStation(0).Text = " "
            End If
            ' The scale factor and mean height boxes and their labels are used only when form_no
            ' is empty; in the other named mode the compute button skips them and uses a scale
            ' factor of 1.
            formMode = SurveyCalculator.form_no
            If formMode = "เลือกพิกัด" Then
                Me.DataK.Visible = False
                Me.DataHAv.Visible = False
                Me.Label5.Visible = False
                Me.Label6.Visible = False
            ElseIf formMode = "" Then
                Me.DataK.Visible = True
                Me.DataHAv.Visible = True
                Me.Label5.Visible = True
                Me.Label6.Visible = True
                If RoundingModule.KFactorText <> "" Then
                    Me.DataK.Text = RoundingModule.KFactorText
                End If
                If RoundingModule.MeanHeightText <> "" Then
                    Me.DataHAv.Text = RoundingModule.MeanHeightText
                End If
            End If
            ' Station 1 is the one reloaded; index 1 of the per-station arrays holds it because
            ' station numbers in DataNoStaD start at 1.
            If RoundingModule.SideShotBacksightNames(1) <> "" Then
                cmbBacksight(0).Text = RoundingModule.SideShotBacksightNames(1)
            Else
                cmbBacksight(0).Text = ""
            End If
            If RoundingModule.SideShotStationNames(1) <> "" Then
                cmbStation(0).Text = RoundingModule.SideShotStationNames(1)
            Else
                cmbStation(0).Text = ""
            End If
            ' A stored value of zero is taken as nothing stored, so a coordinate or azimuth of
            ' exactly 0 comes back as a blank box.
            If RoundingModule.SideShotStationEast(1) <> 0 Then
                txtEast(0).Text = CStr(RoundingModule.SideShotStationEast(1))
            Else
                txtEast(0).Text = ""
            End If
            If RoundingModule.SideShotStationNorth(1) <> 0 Then
                txtNorth(0).Text = CStr(RoundingModule.SideShotStationNorth(1))
            Else
                txtNorth(0).Text = ""
            End If
            If RoundingModule.SideShotBackAzimuths(1) <> 0 Then
                txtAzimuth(0).Text = Format(RoundingModule.SideShotBackAzimuths(1), "0.0000")
            Else
                txtAzimuth(0).Text = ""
            End If
            ' Fills every stored row of station 1, not only the first four as BuildFirstShotPage
            ' does, so rows past the fourth must already have been built by BuildOtherShotPages.
            If RoundingModule.SideShotStationCount > 0 Then
                i = 1
                If RoundingModule.ShotsPerStation(i) > 0 Then
                    k = RoundingModule.ShotsPerStation(i)
                    For j = 1 To k
                        Me.txtShotName(j - 1).Text = RoundingModule.SideShotNames(j - 1, i)
                        Me.txtangle(j - 1).Text = Format(RoundingModule.SideShotAngles(j - 1, i), "0.0000")
                        Me.txtdist(j - 1).Text = Format(RoundingModule.SideShotDistances(j - 1, i), SurveyCalculator.DisplayText)
                    Next
                End If
            Else
                ' With no station stored, all 20 rows are cleared and the add button is shown
                ' straight away.
                For j = 1 To 20
                    Me.txtShotName(j - 1).Text = ""
                    Me.txtangle(j - 1).Text = ""
                    Me.txtdist(j - 1).Text = ""
                Next j
                Me.btnaddsta.Visible = True
            End If
            ' SideShotLastStation is the highest station number the forward and add buttons step
            ' through; with nothing stored it starts at 1.
            If RoundingModule.SideShotStationCount <= 0 Then
                RoundingModule.SideShotLastStation = 1
            Else
                RoundingModule.SideShotLastStation = RoundingModule.SideShotStationCount
            End If
            SurveyCalculator.vary_scale = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds the form only when form_no_f equals form_no_f0; in any other case the form hides
    ''' itself and creates no shot controls, so none of the other handlers should run against it.
    ''' </summary>
    Private Sub doa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SurveyCalculator.form_no_f = SurveyCalculator.form_no_f0 Then
            Select Case SurveyCalculator.form_no
                Case "เลือกพิกัด"
                    Me.DataK.Visible = False
                    DataHAv.Visible = False
                    Me.Label5.Visible = False
                    Me.Label6.Visible = False
                Case ""
                    Me.DataK.Visible = True
                    DataHAv.Visible = True
                    Me.Label5.Visible = True
                    Me.Label6.Visible = True
                    If RoundingModule.KFactorText <> "" Then
                        Me.DataK.Text = RoundingModule.KFactorText
                    End If
                    If RoundingModule.MeanHeightText <> "" Then
                        Me.DataHAv.Text = RoundingModule.MeanHeightText
                    End If
            End Select
            ' BuildFirstShotPage resets SideShotLastStation to 1, so the stored station count has
            ' to be applied after that call, not before it.
            Call BuildFirstShotPage()
            If RoundingModule.SideShotStationCount > 0 Then
                RoundingModule.SideShotLastStation = RoundingModule.SideShotStationCount
            End If
            SurveyCalculator.add_scale = 1
            Me.btncompute.Focus()
        Else
            Me.Visible = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates the five header controls and panel 0 with shot rows 0 to 3, wires their focus and
    ''' key handlers, then loads stored station 1 into them; panels 1 to 4 are left for
    ''' BuildOtherShotPages, which relies on the arrays resized here.
    ''' </summary>
    Public Sub BuildFirstShotPage()
        Dim i, j, k As Short
        Me.VScrollBar1.Visible = True
        ' Resizing the arrays drops any earlier controls, so this must run once, before
        ' BuildOtherShotPages fills indices 4 to 19.
        ReDim txtShotName(20)
        ReDim txtangle(20)
        ReDim txtdist(20)
        ReDim cmbStation(1)
        ReDim cmbBacksight(1)
        ReDim txtAzimuth(1)
        ReDim txtEast(1)
        ReDim txtNorth(1)
        cmbStation(0) = New ComboBox
        cmbBacksight(0) = New ComboBox
        txtAzimuth(0) = New TextBox
        txtEast(0) = New TextBox
        txtNorth(0) = New TextBox
        Me.Controls.Add(cmbStation(0))
        Me.Controls.Add(cmbBacksight(0))
        Me.Controls.Add(txtAzimuth(0))
        Me.Controls.Add(txtEast(0))
        Me.Controls.Add(txtNorth(0))

        ' The header controls get focus, lost-focus and key handlers that only drive InputPanel1
        ' and the Enter order when the traverse is short; with a longer traverse the station combo
        ' fills the backsight list instead.
        AddHandler cmbStation(0).GotFocus, AddressOf cmbStation_GotFocus
        AddHandler cmbBacksight(0).SelectedIndexChanged, AddressOf cmbBacksight_SelectedIndexChanged
        AddHandler txtAzimuth(0).GotFocus, AddressOf txtAzimuth_GotFocus
        AddHandler cmbBacksight(0).GotFocus, AddressOf cmbBacksight_GotFocus
        AddHandler txtEast(0).GotFocus, AddressOf txtEast_GotFocus
        AddHandler txtNorth(0).GotFocus, AddressOf txtNorth_GotFocus
        AddHandler cmbStation(0).LostFocus, AddressOf cmbStation_LostFocus
        AddHandler cmbBacksight(0).LostFocus, AddressOf cmbBacksight_LostFocus
        AddHandler txtAzimuth(0).LostFocus, AddressOf txtAzimuth_LostFocus
        AddHandler txtEast(0).LostFocus, AddressOf txtEast_LostFocus
        AddHandler txtNorth(0).LostFocus, AddressOf txtNorth_LostFocus
        AddHandler cmbStation(0).KeyPress, AddressOf cmbStation_KeyPress
        AddHandler cmbBacksight(0).KeyPress, AddressOf cmbBacksight_KeyPress
        AddHandler txtAzimuth(0).KeyPress, AddressOf txtAzimuth_KeyPress
        AddHandler txtEast(0).KeyPress, AddressOf txtEast_KeyPress
        AddHandler txtNorth(0).KeyPress, AddressOf txtNorth_KeyPress

        ' Header layout: backsight combo at the top, station combo below it, azimuth below that,
        ' and north and east side by side on the bottom line, just above the panels at y 95.
        With txtEast(0)
            .AcceptsReturn = True
            .BackColor = System.Drawing.Color.FromArgb(255, 225, 255)
            .ForeColor = System.Drawing.Color.Navy
            .Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
            .Location = New System.Drawing.Point(146, 70)
            .MaxLength = 0
            .Name = "txtndfb"
            .Size = New System.Drawing.Size(91, 21)
            .TabIndex = 296
        End With
        With txtNorth(0)
            .AcceptsReturn = True
            .BackColor = System.Drawing.Color.FromArgb(255, 225, 255)
            .ForeColor = System.Drawing.Color.Navy
            .Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
            .Location = New System.Drawing.Point(24, 70)
            .MaxLength = 0
            .Name = "txtchang"
            .Size = New System.Drawing.Size(97, 21)
            .TabIndex = 295
        End With
        txtAzimuth(0).AcceptsReturn = True
        txtAzimuth(0).BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        txtAzimuth(0).ForeColor = System.Drawing.Color.Navy
        txtAzimuth(0).Location = New System.Drawing.Point(47, 47)
        cmbStation(0).Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtAzimuth(0).MaxLength = 9
        txtAzimuth(0).Name = "txtcode2"
        txtAzimuth(0).Size = New System.Drawing.Size(74, 21)
        txtAzimuth(0).TabIndex = 294
        With cmbBacksight(0)
            .BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
            .Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
            .Location = New System.Drawing.Point(47, 3)
            .Name = "cmbcode1"
            .Size = New System.Drawing.Size(74, 21)
            .TabIndex = 293
            ' DropDown style keeps the combos editable, so a station or backsight name can be
            ' typed when no traverse list is offered.
            .DropDownStyle = ComboBoxStyle.DropDown
        End With
        With cmbStation(0)
            .BackColor = System.Drawing.Color.FromArgb(255, 225, 255)
            .Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
            .Location = New System.Drawing.Point(47, 25)
            .Name = "cmbpointty"
            .Size = New System.Drawing.Size(74, 21)
            .TabIndex = 292
            .TabStop = False
            .DropDownStyle = ComboBoxStyle.DropDown
        End With
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi

        ' Panel 0 is built the same way BuildOtherShotPages builds panels 1 to 4; both use the
        ' location and size here, so every panel sits in the same spot and only the visible one
        ' shows.
        i = 0
        pnl(i) = New Panel()
        Me.Controls.Add(pnl(i))
        pnl(i).BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        pnl(i).Location = New System.Drawing.Point(5, 95)
        pnl(i).Name = "Panel" & "(" & i & ")"
        pnl(i).Size = New System.Drawing.Size(218, 132)
        pnl(i).Visible = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        For j = 0 To 3
            ' k = 4i + j is the row index; here i is 0, so rows 0 to 3, and the same formula gives
            ' rows 4 to 19 in BuildOtherShotPages.
            k = CShort(i * 4 + j)
            lblno(k) = New Label
            txtShotName(k) = New TextBox
            txtangle(k) = New TextBox
            txtdist(k) = New TextBox
            AddHandler txtShotName(k).GotFocus, AddressOf OnShotBoxGotFocus
            AddHandler txtangle(k).GotFocus, AddressOf OnShotBoxGotFocus
            AddHandler txtdist(k).GotFocus, AddressOf OnShotBoxGotFocus
            AddHandler txtShotName(k).KeyPress, AddressOf txtShotName_KeyPress
            AddHandler txtangle(k).KeyPress, AddressOf txtangle_KeyPress
            AddHandler txtdist(k).KeyPress, AddressOf txtdist_KeyPress
            pnl(i).Controls.Add(lblno(k))
            pnl(i).Controls.Add(txtShotName(k))
            pnl(i).Controls.Add(txtangle(k))
            pnl(i).Controls.Add(txtdist(k))
            With lblno(k)
                .BackColor = System.Drawing.SystemColors.Control
                .ForeColor = System.Drawing.SystemColors.WindowText
                ' Rows sit 24 pixels apart starting 32 pixels down each panel, so slots 0 to 3
                ' land at y 32, 56, 80 and 104 inside a 132-pixel-high panel.
                .Location = New System.Drawing.Point(0, 32 + j * 24)
                .Name = "lblsta" & k
                .Size = New System.Drawing.Size(23, 21)
                .Text = CStr(k + 1)
                .TextAlign = System.Drawing.ContentAlignment.TopCenter
            End With
            With txtShotName(k)
                .AcceptsReturn = True
                .Location = New System.Drawing.Point(24, 32 + j * 24)
                .MaxLength = 0
                .Name = "txtsta" & k
                .Size = New System.Drawing.Size(57, 21)
                ' 7 + k + (2k + 1) is 3k + 8, and the angle and distance boxes take the next two
                ' numbers, so tab order runs name, angle, distance across a row and then down; row
                ' 0 gets 8, 9, 10 and row 1 gets 11, 12, 13.
                .TabIndex = 7 + k + (2 * k + 1)
                .Visible = False
            End With
            With txtdist(k)
                .AcceptsReturn = True
                .Location = New System.Drawing.Point(144, 32 + j * 24)
                .MaxLength = 0
                .Name = "txtdist" & k
                .Size = New System.Drawing.Size(57, 21)
                .TabIndex = 7 + k + (2 * k + 1) + 2
                .Visible = False
            End With
            With txtangle(k)
                .AcceptsReturn = True
                .Location = New System.Drawing.Point(80, 32 + j * 24)
                .MaxLength = 0
                .Name = "txtangle" & k
                .Size = New System.Drawing.Size(65, 21)
                .TabIndex = 7 + k + (2 * k + 1) + 1
                .Visible = False
            End With
        Next
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' The column heading labels are brought in front of the panel so the panel does not cover
        ' them.
        pnl(0).BringToFront()
        lblsta.BringToFront()
        lbldist.BringToFront()
        lblangle.BringToFront()
        pnl(0).Visible = True
        ' Only rows 0 to 3 are made visible here; every other row starts hidden and is shown by
        ' VScrollBar1_ValueChanged when its page is reached.
        For i = 0 To 3
            txtShotName(i).Visible = True
            txtangle(i).Visible = True
            txtdist(i).Visible = True
        Next
        ' Placeholder text for a long traverse, a single space otherwise; the stored station-1
        ' values below replace it only where something non-empty or non-zero is stored.
        If RoundingModule.TraverseCount > 2 Then
            cmbBacksight(0).Text = "เลือก2"
            cmbStation(0).Text = "เลือก1"
        Else
            cmbBacksight(0).Text = " "
            cmbStation(0).Text = " "
        End If
        btnaddsta.Visible = False
        If RoundingModule.KFactorText <> "" Then
            Me.DataK.Text = RoundingModule.KFactorText
        End If
        If RoundingModule.MeanHeightText <> "" Then
            Me.DataHAv.Text = RoundingModule.MeanHeightText
        End If
        If RoundingModule.SideShotBacksightNames(1) <> "" Then
            cmbBacksight(0).Text = RoundingModule.SideShotBacksightNames(1)
        End If
        If RoundingModule.SideShotStationNames(1) <> "" Then
            cmbStation(0).Text = RoundingModule.SideShotStationNames(1)
        End If
        If RoundingModule.SideShotStationEast(1) <> 0 Then
            txtEast(0).Text = CStr(RoundingModule.SideShotStationEast(1))
        End If
        If RoundingModule.SideShotStationNorth(1) <> 0 Then
            txtNorth(0).Text = CStr(RoundingModule.SideShotStationNorth(1))
        End If
        If RoundingModule.SideShotBackAzimuths(1) <> 0 Then
            txtAzimuth(0).Text = CStr(RoundingModule.SideShotBackAzimuths(1))
        End If
        If RoundingModule.SideShotStationCount > 0 Then
            j = 1
            If RoundingModule.ShotsPerStation(j) > 0 Then
                ' At most four stored rows are loaded here because only rows 0 to 3 exist yet;
                ' BuildOtherShotPages loads row 5 onward once those boxes are built.
                If RoundingModule.ShotsPerStation(j) > 4 Then
                    k = 4
                Else
                    k = CShort(RoundingModule.ShotsPerStation(j))
                End If
                For i = 1 To k
                    Me.txtShotName(i - 1).Text = RoundingModule.SideShotNames(i - 1, j)
                    Me.txtangle(i - 1).Text = Format(RoundingModule.SideShotAngles(i - 1, j), "0.0000")
                    Me.txtdist(i - 1).Text = Format(RoundingModule.SideShotDistances(i - 1, j), SurveyCalculator.DisplayText)
                Next
            End If
            ' With a station already stored the add button is offered at once; otherwise it stays
            ' hidden until a successful compute shows it.
            btnaddsta.Visible = True
        Else
            btnaddsta.Visible = False
        End If
        ' The running shot total starts again at zero and the last station at 1; doa_Load raises
        ' the last station afterwards when stations are stored.
        RoundingModule.SideShotTotal = 0
        RoundingModule.SideShotLastStation = 1
        const1 = 0
    End Sub

    ''' <summary>
    ''' Builds panels 1 to 4 with shot rows 4 to 19, exactly as BuildFirstShotPage builds panel 0,
    ''' then loads stored rows 5 onward of station 1 and enables paging; it must follow
    ''' BuildFirstShotPage, whose resized arrays and panel 0 it uses.
    ''' </summary>
    Public Sub BuildOtherShotPages()
        Dim i, j, k As Short
        ' Timer1 is disposed before anything is built, so it does not tick again and rebuild the
        ' panels over the ones the user is typing in.
        Timer1.Dispose()
        VScrollBar1.Visible = True
        ProgressBar1.Value = 10
        ' ProgressBar1 climbs 20, 40, 60 for panels 1 to 3, then 90 after the loop and 100 at the
        ' end, when it is hidden.
        For i = 1 To 4
            Select Case i
                Case 1
                    ProgressBar1.Value = 20
                Case 2
                    ProgressBar1.Value = 40
                Case 3
                    ProgressBar1.Value = 60
            End Select
            pnl(i) = New Panel()
            Me.Controls.Add(pnl(i))
            pnl(i).BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
            pnl(i).Location = New System.Drawing.Point(5, 95)
            pnl(i).Name = "Panel" & "(" & i & ")"
            pnl(i).Size = New System.Drawing.Size(218, 132)
            pnl(i).Visible = False
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            For j = 0 To 3
                ' Row index for panel i, slot j: panel 1 slot 0 is row 4 and panel 4 slot 3 is row
                ' 19, the last row.
                k = CShort(i * 4 + j)
                lblno(k) = New Label
                txtShotName(k) = New TextBox
                txtangle(k) = New TextBox
                txtdist(k) = New TextBox
                AddHandler txtShotName(k).GotFocus, AddressOf OnShotBoxGotFocus
                AddHandler txtangle(k).GotFocus, AddressOf OnShotBoxGotFocus
                AddHandler txtdist(k).GotFocus, AddressOf OnShotBoxGotFocus
                AddHandler txtShotName(k).KeyPress, AddressOf txtShotName_KeyPress
                AddHandler txtangle(k).KeyPress, AddressOf txtangle_KeyPress
                AddHandler txtdist(k).KeyPress, AddressOf txtdist_KeyPress
                pnl(i).Controls.Add(lblno(k))
                pnl(i).Controls.Add(txtShotName(k))
                pnl(i).Controls.Add(txtangle(k))
                pnl(i).Controls.Add(txtdist(k))
                With lblno(k)
                    .BackColor = System.Drawing.SystemColors.Control
                    .ForeColor = System.Drawing.SystemColors.WindowText
                    .Location = New System.Drawing.Point(0, 32 + j * 24)
                    .Name = "lblsta" & k
                    .Size = New System.Drawing.Size(23, 21)
                    .Text = CStr(k + 1)
                    .TextAlign = System.Drawing.ContentAlignment.TopCenter
                End With
                With txtShotName(k)
                    .AcceptsReturn = True
                    .Location = New System.Drawing.Point(24, 32 + j * 24)
                    .MaxLength = 0
                    .Name = "txtsta" & k
                    .Size = New System.Drawing.Size(57, 21)
                    .TabIndex = 7 + k + (2 * k + 1)
                    .Visible = False
                End With
                With txtdist(k)
                    .AcceptsReturn = True
                    .Location = New System.Drawing.Point(144, 32 + j * 24)
                    .MaxLength = 0
                    .Name = "txtdist" & k
                    .Size = New System.Drawing.Size(57, 21)
                    .TabIndex = 7 + k + (2 * k + 1) + 2
                    .Visible = False
                End With
                With txtangle(k)
                    .AcceptsReturn = True
                    .Location = New System.Drawing.Point(80, 32 + j * 24)
                    .MaxLength = 0
                    .Name = "txtangle" & k
                    .Size = New System.Drawing.Size(65, 21)
                    .TabIndex = 7 + k + (2 * k + 1) + 1
                    .Visible = False
                End With
            Next
        Next
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        pnl(0).BringToFront()
        lblsta.BringToFront()
        lbldist.BringToFront()
        lblangle.BringToFront()
        ProgressBar1.Value = 90
        ' VScrollBar1 is enabled only now, since its handler shows and hides all five panels;
        ' InputPanel1_EnabledChanged also checks this flag before it looks at the rows.
        VScrollBar1.Enabled = True
        j = 1
        ' Rows 1 to 4 were loaded by BuildFirstShotPage, so only station 1's rows from the fifth
        ' on are filled here.
        If RoundingModule.ShotsPerStation(j) > 4 Then
            For i = 5 To RoundingModule.ShotsPerStation(j)
                txtShotName(i - 1).Text = RoundingModule.SideShotNames(i - 1, j)
                txtangle(i - 1).Text = Format(RoundingModule.SideShotAngles(i - 1, j), "0.0000")
                txtdist(i - 1).Text = Format(RoundingModule.SideShotDistances(i - 1, j), SurveyCalculator.DisplayText)
            Next
        End If
        ProgressBar1.Value = 100
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' With two or more traverse stations the combo list is rebuilt from TraverseNames on every
    ''' focus, and the azimuth and coordinates are cleared so they are refilled from the new choice;
    ''' with fewer, InputPanel1 is enabled for typing.
    ''' </summary>
    Private Sub cmbStation_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox
        cmb = CType(sender, ComboBox)
        If RoundingModule.TraverseCount >= 2 Then
            cmb.Items.Clear()
            ' The loop counter is the shared RoundingModule.SharedLoopI, so its value after this
            ' handler is TraverseCount + 1.
            For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                cmb.Items.Add(RoundingModule.TraverseNames(RoundingModule.SharedLoopI - 1))
            Next
            txtAzimuth(0).Text = ""
            txtNorth(0).Text = ""
            txtEast(0).Text = ""
        Else
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Matches the station name against the traverse, offers as backsights the stations next to it,
    ''' and fills its coordinates; with fewer than two traverse stations it only disables
    ''' InputPanel1.
    ''' </summary>
    Private Sub cmbStation_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox
        Dim not_found As Short
        cmb = CType(sender, ComboBox)
        If RoundingModule.TraverseCount < 2 Then
            Me.InputPanel1.Enabled = False
        Else
            If cmb.Text <> "" Then
                not_found = 1
                ' Linear search over every name with no early exit, so when a name occurs twice
                ' the later station's index is the one kept.
                For RoundingModule.SharedLoopI = 1 To RoundingModule.TraverseCount
                    If cmb.Text = RoundingModule.TraverseNames(RoundingModule.SharedLoopI - 1) Then
                        RoundingModule.SelectedStationIndex = RoundingModule.SharedLoopI - 1
                        not_found = 0
                    End If
                Next
                cmbBacksight(0).Items.Clear()
                ' Kind 1 treats the station list as a ring: with 5 stations, index 0 offers names
                ' 4 and 1, index 4 offers names 3 and 0, and index 2 offers names 1 and 3.
                If RoundingModule.TraverseKind = 1 Then
                    If RoundingModule.SelectedStationIndex = 0 Then
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.TraverseCount - 1))
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1))
                    ElseIf RoundingModule.SelectedStationIndex = RoundingModule.TraverseCount - 1 Then
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1))
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(0))
                    Else
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1))
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1))
                    End If
                ElseIf RoundingModule.TraverseKind = 2 Then
                    If RoundingModule.SelectedStationIndex = 0 Then
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1))
                        If RoundingModule.OpenBacksightName <> "" Then
                            cmbBacksight(0).Items.Add(RoundingModule.OpenBacksightName)
                        End If
                    ElseIf RoundingModule.SelectedStationIndex = RoundingModule.TraverseCount - 1 Then
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1))
                        If RoundingModule.OpenForesightName <> "" Then
                            cmbBacksight(0).Items.Add(RoundingModule.OpenForesightName)
                        End If
                    Else
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1))
                        cmbBacksight(0).Items.Add(RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1))
                    End If
                End If
                ' The coordinates are filled only when the typed name matched a traverse station.
                If not_found = 0 Then
                    txtNorth(0).Text = Format(RoundingModule.TraverseNorth(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                    txtEast(0).Text = Format(RoundingModule.TraverseEast(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                End If
            End If
            ' The backsight combo is reset to the placeholder so a backsight is always picked
            ' again after the station changes.
            cmbBacksight(0).Text = "เลือก2"
        End If
    End Sub

    ''' <summary>
    ''' Fills the azimuth box once a backsight is picked, either by bearing from the station
    ''' coordinates to the looked-up point or from the stored traverse leg azimuths, then turns the
    ''' result by 180 degrees except on the two open-traverse end cases that exit early.
    ''' </summary>
    Private Sub cmbBacksight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim az As Double
        Dim cmb As ComboBox
        cmb = CType(sender, ComboBox)
        ' BacksightAzimuth starts at zero on every change, so a value from an earlier choice is
        ' never carried into this one.
        RoundingModule.BacksightAzimuth = 0
        If cmb.Text = "เลือก2" Then Exit Sub
        If cmb.Text = "" Then Exit Sub
        ' A backsight equal to the station would give no direction, so it is refused with a
        ' warning and focus goes back to the backsight combo.
        If cmbStation(0).Text = cmb.Text Then
            MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                MessageBoxDefaultButton.Button1)
            cmbBacksight(0).Focus()
            Exit Sub
        End If
        ' LookupMode 1 finds the backsight by name and takes the bearing from the station's east
        ' and north in the boxes to that point; this needs both coordinate boxes to hold numbers.
        If SurveyCalculator.LookupMode = 1 Then
            If SurveyCalculator.FindTraversePoint(cmbBacksight(0).Text, SurveyCalculator.LookupIndex, SurveyCalculator.LookupNorth, SurveyCalculator.LookupEast) Then
                az = SurveyCalculator.CalculateBearing(CDbl(txtEast(0).Text), CDbl(txtNorth(0).Text), SurveyCalculator.LookupEast, SurveyCalculator.LookupNorth)
            Else
                MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtAzimuth(0).Text = ""
                cmbBacksight(0).Focus()
                Exit Sub
            End If
            ' The bearing is multiplied by 180 / PiValue, so CalculateBearing returns radians and
            ' the value passed on is in degrees.
            txtAzimuth(0).Text = SurveyCalculator.FormatDegreesMinutes(az * 180 / PiValue)
        Else
            ' In the traverse path the backsight is matched against the neighbours of
            ' SelectedStationIndex, as set by cmbStation_LostFocus; the first match sets the
            ' azimuth box.
            If RoundingModule.TraverseKind = 1 Then
                If cmbBacksight(0).Text = RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1) Then
                    txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1))
                    ' Decimal degrees become degrees.minutes-seconds text: 123.5125 gives whole
                    ' degrees 123, 0.5125 * 60 = 30.75 gives minutes 30, and 0.75 * 60 = 45 gives
                    ' seconds 45, so the box shows 123.3045.
                    txtAzimuth(0).Text = CStr(Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1))) & "." & _
                        Format(Fix((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1))) * 60), "00") & _
                        Format(RoundingModule.RoundToNearestWhole(((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1))) * 60 - _
                        Fix((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex + 1))) * 60)) * 60), "00")
                ElseIf RoundingModule.SelectedStationIndex <> 0 Then
                    If cmbBacksight(0).Text = RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1) Then
                        ' Adding or subtracting 180 keeps the result within 0 to 360 for a leg
                        ' azimuth already in that range; 250 gives 70 and 100 gives 280.
                        If RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) + 180 < 360 Then
                            RoundingModule.BacksightAzimuth = RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) + 180
                        Else
                            RoundingModule.BacksightAzimuth = RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) - 180
                        End If
                        txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))
                        txtAzimuth(0).Text = CStr(Fix(RoundingModule.BacksightAzimuth)) & "." & _
                            Format(Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60), "00") & _
                            Format(RoundingModule.RoundToNearestWhole(((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60 - _
                            Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60)) * 60), "00")
                    End If
                End If
                ' The first and last stations of a ring are neighbours too, and these two cases
                ' cover them; they also refill the coordinates from SelectedStationIndex.
                If cmbStation(0).Text = RoundingModule.TraverseNames(0) Then
                    If cmbBacksight(0).Text = RoundingModule.TraverseNames(RoundingModule.TraverseCount - 1) Then
                        ' When the first station sights back to the last one, leg 0's azimuth is
                        ' turned by 180, as for any other previous-station backsight.
                        If RoundingModule.TraverseAzimuths(0) + 180 < 360 Then
                            RoundingModule.BacksightAzimuth = RoundingModule.TraverseAzimuths(0) + 180
                        Else
                            RoundingModule.BacksightAzimuth = RoundingModule.TraverseAzimuths(0) - 180
                        End If
                        txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(0))
                        txtAzimuth(0).Text = CStr(Fix(RoundingModule.BacksightAzimuth)) & "." & _
                            Format(Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60), "00") & _
                            Format(RoundingModule.RoundToNearestWhole(((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60 - _
                            Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60)) * 60), "00")
                        txtNorth(0).Text = Format(RoundingModule.TraverseNorth(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                        txtEast(0).Text = Format(RoundingModule.TraverseEast(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                    End If
                ElseIf cmbStation(0).Text = RoundingModule.TraverseNames(RoundingModule.TraverseCount - 1) Then
                    If cmbBacksight(0).Text = RoundingModule.TraverseNames(0) Then
                        txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(0))
                        txtAzimuth(0).Text = CStr(Fix(RoundingModule.TraverseAzimuths(0))) & "." & _
                            Format(Fix((RoundingModule.TraverseAzimuths(0) - Fix(RoundingModule.TraverseAzimuths(0))) * 60), "00") & _
                            Format(RoundingModule.RoundToNearestWhole(((RoundingModule.TraverseAzimuths(0) - Fix(RoundingModule.TraverseAzimuths(0))) * 60 - _
                            Fix((RoundingModule.TraverseAzimuths(0) - Fix(RoundingModule.TraverseAzimuths(0))) * 60)) * 60), "00")
                        txtNorth(0).Text = Format(RoundingModule.TraverseNorth(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                        txtEast(0).Text = Format(RoundingModule.TraverseEast(RoundingModule.SelectedStationIndex), SurveyCalculator.DisplayText)
                    End If
                End If
            End If
            ' Kind 2 uses TraverseAzimuths one index lower than kind 1 for the same neighbour: the
            ' next-station case reads index SelectedStationIndex and the previous-station case
            ' reads index SelectedStationIndex - 1.
            If RoundingModule.TraverseKind = 2 Then
                If cmbBacksight(0).Text = RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex + 1) Then
                    txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))
                    txtAzimuth(0).Text = CStr(Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))) & "." & _
                        Format(Fix((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))) * 60), "00") & _
                        Format(RoundingModule.RoundToNearestWhole(((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))) * 60 - _
                        Fix((RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex) - Fix(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex))) * 60)) * 60), "00")
                ElseIf RoundingModule.SelectedStationIndex <> 0 Then
                    If cmbBacksight(0).Text = RoundingModule.TraverseNames(RoundingModule.SelectedStationIndex - 1) Then
                        ' The previous leg turned by 180 can reach 360 or more, so 360 is taken
                        ' off: a leg of 200 gives 380 and then 20.
                        txtAzimuth(0).Text = CStr(RoundingModule.TraverseAzimuths(RoundingModule.SelectedStationIndex - 1) + 180)
                        If CDbl(txtAzimuth(0).Text) < 360 Then
                            RoundingModule.BacksightAzimuth = CDbl(txtAzimuth(0).Text)
                        Else
                            RoundingModule.BacksightAzimuth = CDbl(txtAzimuth(0).Text) - 360
                        End If
                        txtAzimuth(0).Text = CStr(Fix(RoundingModule.BacksightAzimuth)) & "." & _
                            Format(Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60), "00") & _
                            Format(RoundingModule.RoundToNearestWhole(((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60 - _
                            Fix((RoundingModule.BacksightAzimuth - Fix(RoundingModule.BacksightAzimuth)) * 60)) * 60), "00")
                    End If
                End If
                ' At the open ends the azimuth comes from OpenStartAzimuth or OpenEndAzimuth and
                ' is shown with four decimals; both cases exit here, so the 180-degree turn at the
                ' end is not applied to them.
                If cmbStation(0).Text = RoundingModule.TraverseNames(0) Then
                    If cmbBacksight(0).Text = RoundingModule.OpenBacksightName Then
                        RoundingModule.BacksightAzimuth = RoundingModule.OpenStartAzimuth
                        txtAzimuth(0).Text = Format(RoundingModule.BacksightAzimuth, "0.0000")
                        txtNorth(0).Text = Format(RoundingModule.TraverseNorth(0), SurveyCalculator.DisplayText)
                        txtEast(0).Text = Format(RoundingModule.TraverseEast(0), SurveyCalculator.DisplayText)
                        Exit Sub
                    End If
                ElseIf cmbStation(0).Text = RoundingModule.TraverseNames(RoundingModule.TraverseCount - 1) Then
                    If cmbBacksight(0).Text = RoundingModule.OpenForesightName Then
                        ' The end azimuth is turned by 180 with the same rule used for ring legs,
                        ' keeping it within 0 to 360.
                        If RoundingModule.OpenEndAzimuth + 180 < 360 Then
                            RoundingModule.BacksightAzimuth = RoundingModule.OpenEndAzimuth + 180
                        Else
                            RoundingModule.BacksightAzimuth = RoundingModule.OpenEndAzimuth - 180
                        End If
                        txtAzimuth(0).Text = Format(RoundingModule.BacksightAzimuth, "0.0000")
                        txtNorth(0).Text = Format(RoundingModule.TraverseNorth(RoundingModule.TraverseCount - 1), SurveyCalculator.DisplayText)
                        txtEast(0).Text = Format(RoundingModule.TraverseEast(RoundingModule.TraverseCount - 1), SurveyCalculator.DisplayText)
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' Every path that reaches here turns the shown azimuth by 180; since only the whole-degree
        ' part changes, 123.3045 becomes 303.3045 and 250.1530 becomes 70.1530, with minutes and
        ' seconds untouched.
        If CDbl(txtAzimuth(0).Text) + 180 >= 360 Then
            txtAzimuth(0).Text = Format(CDbl(txtAzimuth(0).Text) - 180, "0.0000")
        Else
            txtAzimuth(0).Text = Format(CDbl(txtAzimuth(0).Text) + 180, "0.0000")
        End If
    End Sub

    ''' <summary>
    ''' Validates the station setup and shot rows, stores them in RoundingModule under the station
    ''' number in DataNoStaD, then computes each shot's azimuth, grid distance and north and east
    ''' coordinates; nothing is stored when a check fails, and cross-station duplicates stop it
    ''' before the coordinates are computed.
    ''' </summary>
    Private Sub btncompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncompute.Click
        Dim i, j, k, m, sta_no As Integer
        Beep()
        ' The station count only ever grows here, so computing an earlier station again keeps the
        ' higher count.
        If RoundingModule.SideShotStationCount < CDbl(Me.DataNoStaD.Text) Then
            RoundingModule.SideShotStationCount = CInt(Me.DataNoStaD.Text)
        End If
        sta_no = CInt(Me.DataNoStaD.Text)
        blankShotNameRow = 0
        blankShotAngleRow = 0
        blankShotDistRow = 0
        shotInputError = 0
        duplicateShotName = 0
        ' The form is hidden when form_no_f differs from form_no_f0, the same test doa_Load uses
        ' to decide whether to build the form at all.
        If SurveyCalculator.form_no_f <> SurveyCalculator.form_no_f0 Then
            Me.Visible = False
        End If
        ' Each loop stops at the first blank box of its column: with names in rows 0 to 2 and row
        ' 3 blank, tests of rows 0, 1 and 2 pass and the loop ends at 4, one past the filled rows;
        ' when all 20 are filled it exits at 21.
        Do
            blankShotNameRow = blankShotNameRow + 1
            If blankShotNameRow = 21 And Not (txtShotName(19).Text = "") Then Exit Do
        Loop While txtShotName(blankShotNameRow - 1).Text <> ""
        Do
            blankShotAngleRow = blankShotAngleRow + 1
            If blankShotAngleRow = 21 And Not (txtangle(19).Text = "") Then Exit Do
        Loop While txtangle(blankShotAngleRow - 1).Text <> ""
        Do
            blankShotDistRow = blankShotDistRow + 1
            If blankShotDistRow = 21 And Not (txtdist(19).Text = "") Then Exit Do
        Loop While txtdist(blankShotDistRow - 1).Text <> ""
        ' The row count is the largest of the three blank positions minus one, so a column shorter
        ' than the others leaves blank boxes inside the count, which the per-row checks below
        ' report; positions 4, 5 and 4 give 4 rows.
        If blankShotNameRow < blankShotAngleRow Then
            If blankShotAngleRow < blankShotDistRow Then
                RoundingModule.SideShotRowCount = blankShotDistRow - 1
            Else
                RoundingModule.SideShotRowCount = blankShotAngleRow - 1
            End If
        ElseIf blankShotNameRow >= blankShotDistRow Then
            RoundingModule.SideShotRowCount = blankShotNameRow - 1
        Else
            RoundingModule.SideShotRowCount = blankShotDistRow - 1
        End If
        ' The row count for this station is stored before any check, so it is kept even when the
        ' click is refused.
        RoundingModule.ShotsPerStation(CInt(Me.DataNoStaD.Text)) = RoundingModule.SideShotRowCount
        ' With no rows at all only this message is shown; otherwise every check below runs in
        ' turn, so several messages can appear and focus ends on the last box that failed.
        If RoundingModule.SideShotRowCount = 0 Then
            shotInputError = 1
            MessageBox.Show("กรุณาป้อนชื่อหมุด", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                MessageBoxDefaultButton.Button1)
            txtShotName(0).Focus()
        Else
            If cmbBacksight(0).Text = "" Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                cmbBacksight(0).Focus()
            End If
            If cmbStation(0).Text = "" Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนชื่อหมุดธงหน้า", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
            End If
            If txtAzimuth(0).Text = "" Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าภาคทิศ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtAzimuth(0).Focus()
            ElseIf Not IsNumeric(txtAzimuth(0).Text) Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtAzimuth(0).Focus()
            End If
            If txtNorth(0).Text = "" Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าพิกัดเหนือ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtNorth(0).Focus()
            ElseIf Not IsNumeric(txtNorth(0).Text) Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtNorth(0).Focus()
            End If
            If txtEast(0).Text = "" Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าพิกัดตะวันออก", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtEast(0).Focus()
            ElseIf Not IsNumeric(txtEast(0).Text) Then
                shotInputError = 1
                MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                txtEast(0).Focus()
            End If
            ' The scale factor and mean height are required only in the mode that shows them,
            ' where they feed the combined scale factor below.
            If SurveyCalculator.form_no = "" Then
                If DataK.Text = "" Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่า K", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    DataK.Focus()
                ElseIf Not IsNumeric(DataK.Text) Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    DataK.Focus()
                End If
                If DataHAv.Text = "" Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าความสูงเฉลี่ย", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    DataHAv.Focus()
                ElseIf Not IsNumeric(DataHAv.Text) Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    DataHAv.Focus()
                End If
            End If
            ' Compares every pair of rows a < b within the count, so each duplicate pair raises
            ' one warning, and the scroll bar is moved to the page of the later row.
            For i = 1 To RoundingModule.SideShotRowCount - 1
                For j = i To RoundingModule.SideShotRowCount - 1
                    If txtShotName(i - 1).Text = txtShotName(j).Text Then
                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาเปลี่ยนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button1)
                        shotInputError = 1
                        ' Integer division by four gives the page holding a row: row 9 is on page
                        ' 2, which shows rows 8 to 11.
                        VScrollBar1.Value = CInt(Fix(j / 4))
                        txtShotName(j).Focus()
                        InputPanel1.Enabled = True
                    End If
                Next
            Next
            ' Blank and non-numeric boxes are checked only up to the row count; blank rows below
            ' it are ignored.
            For i = 1 To RoundingModule.SideShotRowCount
                If txtShotName(i - 1).Text = "" Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนชื่อหมุด ลำดับที่" & CStr(i), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((i - 1) / 4))
                    txtShotName(i - 1).Focus()
                    InputPanel1.Enabled = True
                End If
                If txtangle(i - 1).Text = "" Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่ามุมราบ  ลำดับที่" & CStr(i), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((i - 1) / 4))
                    txtangle(i - 1).Focus()
                    InputPanel1.Enabled = True
                ElseIf Not IsNumeric(txtangle(i - 1).Text) Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((i - 1) / 4))
                    txtangle(i - 1).Focus()
                    InputPanel1.Enabled = True
                End If
                If txtdist(i - 1).Text = "" Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาป้อนค่าระยะทาง ลำดับที่" & CStr(i), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((i - 1) / 4))
                    txtdist(i - 1).Focus()
                    InputPanel1.Enabled = True
                ElseIf Not IsNumeric(txtdist(i - 1).Text) Then
                    shotInputError = 1
                    MessageBox.Show("กรุณาค่าตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    VScrollBar1.Value = CInt(Fix((i - 1) / 4))
                    txtdist(i - 1).Focus()
                    InputPanel1.Enabled = True
                End If
            Next
            If shotInputError <> 1 Then
                If SurveyCalculator.form_no = "" Then
                    RoundingModule.MeanHeight = CDbl(DataHAv.Text)
                    RoundingModule.ScaleFactorK = CDbl(DataK.Text)
                End If
                ' The inner loop runs once, for the current station column only; rows are stored
                ' before the cross-station check so that check can read them from RoundingModule.
                For i = 1 To RoundingModule.SideShotRowCount
                    For j = sta_no To sta_no
                        RoundingModule.SideShotNames(i - 1, j) = txtShotName(i - 1).Text
                        RoundingModule.SideShotAngles(i - 1, j) = CDbl(txtangle(i - 1).Text)
                        RoundingModule.SideShotDistances(i - 1, j) = CDbl(txtdist(i - 1).Text)
                    Next
                Next
                ' Compares every shot of each station 1 to sta_no with every shot of each later
                ' station up to sta_no; a shared name at two different stations blocks the rest of
                ' the computation.
                For j = 1 To sta_no
                    For i = 1 To RoundingModule.ShotsPerStation(j)
                        For m = j To sta_no
                            For k = 1 To RoundingModule.ShotsPerStation(m)
                                If m <> j Then
                                    If RoundingModule.SideShotNames(i - 1, j) = RoundingModule.SideShotNames(k - 1, m) Then
                                        MessageBox.Show("ชื่อหมุดซ้ำ กรุณาป้อนชื่อใหม่", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                                            MessageBoxDefaultButton.Button1)
                                        duplicateShotName = 1
                                        VScrollBar1.Value = CInt(Fix((k - 1) / 4))
                                        txtShotName(k - 1).Focus()
                                        InputPanel1.Enabled = True
                                    End If
                                End If
                            Next
                        Next
                    Next
                Next
                If duplicateShotName <> 1 Then
                    For j = sta_no To sta_no
                        RoundingModule.SideShotBacksightNames(j) = cmbBacksight(0).Text
                        RoundingModule.SideShotStationNames(j) = cmbStation(0).Text
                        RoundingModule.SideShotBackAzimuths(j) = CDbl(txtAzimuth(0).Text)
                        RoundingModule.SideShotStationNorth(j) = CDbl(txtNorth(0).Text)
                        RoundingModule.SideShotStationEast(j) = CDbl(txtEast(0).Text)
                        ' The back azimuth and the angles are kept as typed and also converted by
                        ' DegreesMinutesToDecimal, and only the converted values are used for the
                        ' azimuths below.
                        RoundingModule.SideShotBackAzimuthsDec(j) = SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.SideShotBackAzimuths(j))
                    Next
                    For i = 1 To RoundingModule.SideShotRowCount
                        For j = sta_no To sta_no
                            RoundingModule.SideShotAnglesDec(i - 1, j) = SurveyCalculator.DegreesMinutesToDecimal(RoundingModule.SideShotAngles(i - 1, j))
                        Next
                    Next
                    For i = 1 To RoundingModule.SideShotRowCount
                        For j = sta_no To sta_no
                            ' Shot azimuth is back azimuth plus angle plus 180, brought below 360:
                            ' 303.5 + 45 + 180 = 528.5, less 360, gives 168.5.
                            RoundingModule.SideShotAzimuths(i - 1, j) = RoundingModule.SideShotBackAzimuthsDec(j) + RoundingModule.SideShotAnglesDec(i - 1, j) + 180
                            Do While RoundingModule.SideShotAzimuths(i - 1, j) - 360 >= 0
                                RoundingModule.SideShotAzimuths(i - 1, j) = RoundingModule.SideShotAzimuths(i - 1, j) - 360
                            Loop
                        Next
                    Next
                    If SurveyCalculator.form_no = "" Then
                        ' The height factor shrinks distances as mean height rises: a height of
                        ' 100 gives 6358211.105 / 6358311.105, about 0.9999843, which is then
                        ' multiplied by K.
                        RoundingModule.HeightFactor = 6358211.105 / (6358211.105 + RoundingModule.MeanHeight)
                        RoundingModule.CombinedScaleFactor = RoundingModule.HeightFactor * RoundingModule.ScaleFactorK
                    Else
                        ' In the other mode no reduction is applied and grid distance equals
                        ' measured distance.
                        RoundingModule.CombinedScaleFactor = 1
                    End If
                    For i = 1 To RoundingModule.SideShotRowCount
                        For j = sta_no To sta_no
                            RoundingModule.SideShotGridDistances(i - 1, j) = RoundingModule.CombinedScaleFactor * RoundingModule.SideShotDistances(i - 1, j)
                        Next
                    Next
                    For i = 1 To RoundingModule.SideShotRowCount
                        For j = sta_no To sta_no
                            ' Azimuths are degrees clockwise from north, so north uses cosine and
                            ' east uses sine: an azimuth of 90 with a grid distance of 10 gives a
                            ' north change of about 0 and an east change of 10.
                            RoundingModule.SideShotDeltaN(i - 1, j) = Math.Cos(RoundingModule.SideShotAzimuths(i - 1, j) * PiValue / 180) * RoundingModule.SideShotGridDistances(i - 1, j)
                            RoundingModule.SideShotDeltaE(i - 1, j) = Math.Sin(RoundingModule.SideShotAzimuths(i - 1, j) * PiValue / 180) * RoundingModule.SideShotGridDistances(i - 1, j)
                        Next
                    Next
                    For i = 1 To RoundingModule.SideShotRowCount
                        For j = sta_no To sta_no
                            ' Each shot's coordinates are the station's coordinates plus its
                            ' changes, which is why the station north and east are stored above
                            ' first.
                            RoundingModule.SideShotNorth(i - 1, j) = RoundingModule.SideShotStationNorth(j) + RoundingModule.SideShotDeltaN(i - 1, j)
                            RoundingModule.SideShotEast(i - 1, j) = RoundingModule.SideShotStationEast(j) + RoundingModule.SideShotDeltaE(i - 1, j)
                        Next
                    Next
                    ' Only a fully successful compute shows the add button and marks side shots as
                    ' done on the main form's menu.
                    btnaddsta.Visible = True
                    RoundingModule.SideShotFlag = 3
                    My.Forms.MainForm.SideShotMenuItem.Checked = True
                End If
            End If
        End If
        ' Both flags are cleared on every exit path, so the next click starts with no error.
        shotInputError = 0
        duplicateShotName = 0
    End Sub

    ''' <summary>
    ''' Either steps forward to the next stored station, when cancel is 1, or opens a new station
    ''' one past SideShotLastStation with empty boxes; in both cases the current row count is added
    ''' to the running total and the header boxes are reset.
    ''' </summary>
    Private Sub btnaddsta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnaddsta.Click
        Dim j As Integer
        Beep()
        ' Stepping forward saves the current row count, clears as many rows as the previous
        ' station holds, and loads the next station's stored rows unformatted; it stops at
        ' SideShotLastStation.
        If cancel = 1 Then
            RoundingModule.ShotsPerStation(CInt(DataNoStaD.Text)) = RoundingModule.SideShotRowCount
            If CDbl(DataNoStaD.Text) < RoundingModule.SideShotLastStation Then
                DataNoStaD.Text = CStr(CDbl(DataNoStaD.Text) + 1)
                cmbStation(0).Text = RoundingModule.SideShotStationNames(CInt(DataNoStaD.Text))
                cmbBacksight(0).Text = RoundingModule.SideShotBacksightNames(CInt(DataNoStaD.Text))
                txtAzimuth(0).Text = CStr(RoundingModule.SideShotBackAzimuths(CInt(DataNoStaD.Text)))
                txtNorth(0).Text = CStr(RoundingModule.SideShotStationNorth(CInt(DataNoStaD.Text)))
                txtEast(0).Text = CStr(RoundingModule.SideShotStationEast(CInt(DataNoStaD.Text)))
                For j = 1 To RoundingModule.ShotsPerStation(CInt(CDbl(DataNoStaD.Text) - 1))
                    txtShotName(j - 1).Text = ""
                    txtangle(j - 1).Text = ""
                    txtdist(j - 1).Text = ""
                Next
                For j = 1 To RoundingModule.ShotsPerStation(CInt(DataNoStaD.Text))
                    txtShotName(j - 1).Text = RoundingModule.SideShotNames(j - 1, CInt(DataNoStaD.Text))
                    txtangle(j - 1).Text = CStr(RoundingModule.SideShotAngles(j - 1, CInt(DataNoStaD.Text)))
                    txtdist(j - 1).Text = CStr(RoundingModule.SideShotDistances(j - 1, CInt(DataNoStaD.Text)))
                Next
            End If
        Else
            ' A new station number is one past the last, and the add button stays hidden until
            ' compute succeeds for it, so one computed station is counted once in the total below.
            RoundingModule.SideShotLastStation = RoundingModule.SideShotLastStation + 1
            DataNoStaD.Text = CStr(RoundingModule.SideShotLastStation)
            btnaddsta.Visible = False
            cmbStation(0).Text = ""
            cmbBacksight(0).Text = ""
            txtAzimuth(0).Text = ""
            txtNorth(0).Text = ""
            txtEast(0).Text = ""
            For j = 1 To 20
                txtShotName(j - 1).Text = ""
                txtangle(j - 1).Text = ""
                txtdist(j - 1).Text = ""
            Next
            If SurveyCalculator.form_no_f <> SurveyCalculator.form_no_f0 Then
                Me.Visible = False
            End If
            cmbStation(0).Focus()
        End If
        ' SideShotTotal is the sum of row counts over the stations added so far, taken from the
        ' last compute's SideShotRowCount.
        If RoundingModule.SideShotRowCount <> 0 Then
            RoundingModule.SideShotTotal = RoundingModule.SideShotTotal + RoundingModule.SideShotRowCount
        End If
        cancel = 0
        txtAzimuth(0).Text = ""
        ' The header is set back to placeholders or spaces after either branch, so any azimuth or
        ' coordinates loaded above do not survive.
        If RoundingModule.TraverseCount > 2 Then
            cmbBacksight(0).Text = "เลือก2"
            cmbStation(0).Text = "เลือก1"
        Else
            cmbBacksight(0).Text = " "
            cmbStation(0).Text = " "
            btncompute.Focus()
        End If
        txtEast(0).Text = ""
        txtNorth(0).Text = ""
    End Sub

    ''' <summary>
    ''' Moves to the previous station, down to 1, and shows its stored setup and rows; all 20 rows
    ''' are cleared first so a station with fewer shots does not keep rows from the one shown
    ''' before.
    ''' </summary>
    Private Sub btnbackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbackward.Click
        Dim j As Integer
        If CDbl(DataNoStaD.Text) > 1 Then
            DataNoStaD.Text = CStr(CDbl(DataNoStaD.Text) - 1)
            cmbStation(0).Text = RoundingModule.SideShotStationNames(CInt(DataNoStaD.Text))
            cmbBacksight(0).Text = RoundingModule.SideShotBacksightNames(CInt(DataNoStaD.Text))
            txtAzimuth(0).Text = CStr(RoundingModule.SideShotBackAzimuths(CInt(DataNoStaD.Text)))
            txtNorth(0).Text = Format(RoundingModule.SideShotStationNorth(CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            txtEast(0).Text = Format(RoundingModule.SideShotStationEast(CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            For j = 1 To 20
                txtShotName(j - 1).Text = ""
                txtangle(j - 1).Text = ""
                txtdist(j - 1).Text = ""
            Next
            For j = 1 To RoundingModule.ShotsPerStation(CInt(DataNoStaD.Text))
                txtShotName(j - 1).Text = RoundingModule.SideShotNames(j - 1, CInt(DataNoStaD.Text))
                txtangle(j - 1).Text = Format(RoundingModule.SideShotAngles(j - 1, CInt(DataNoStaD.Text)), "0.0000")
                txtdist(j - 1).Text = Format(RoundingModule.SideShotDistances(j - 1, CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves to the next station while the number is below either SideShotLastStation or
    ''' SideShotStationCount, and shows its stored setup and rows in the same way the back button
    ''' does.
    ''' </summary>
    Private Sub btnforward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnforward.Click
        Dim j As Integer
        If CDbl(DataNoStaD.Text) < RoundingModule.SideShotLastStation Or CDbl(DataNoStaD.Text) < RoundingModule.SideShotStationCount Then
            DataNoStaD.Text = CStr(CDbl(DataNoStaD.Text) + 1)
            cmbStation(0).Text = RoundingModule.SideShotStationNames(CInt(DataNoStaD.Text))
            cmbBacksight(0).Text = RoundingModule.SideShotBacksightNames(CInt(DataNoStaD.Text))
            txtAzimuth(0).Text = CStr(RoundingModule.SideShotBackAzimuths(CInt(DataNoStaD.Text)))
            txtNorth(0).Text = Format(RoundingModule.SideShotStationNorth(CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            txtEast(0).Text = Format(RoundingModule.SideShotStationEast(CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            For j = 1 To 20
                txtShotName(j - 1).Text = ""
                txtangle(j - 1).Text = ""
                txtdist(j - 1).Text = ""
            Next
            For j = 1 To RoundingModule.ShotsPerStation(CInt(DataNoStaD.Text))
                txtShotName(j - 1).Text = RoundingModule.SideShotNames(j - 1, CInt(DataNoStaD.Text))
                txtangle(j - 1).Text = Format(RoundingModule.SideShotAngles(j - 1, CInt(DataNoStaD.Text)), "0.0000")
                txtdist(j - 1).Text = Format(RoundingModule.SideShotDistances(j - 1, CInt(DataNoStaD.Text)), SurveyCalculator.DisplayText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the one panel whose index is the scroll value and makes its four rows visible; it
    ''' needs all five panels to exist, so it relies on BuildOtherShotPages having run.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        Dim k As Integer
        For k = 0 To 4
            pnl(k).Visible = False
        Next
        ' Page p holds rows 4p to 4p + 3: a value of 2 shows rows 8 to 11 in panel 2.
        Dim firstShotRow As Integer = VScrollBar1.Value * 4
        Dim lastShotRow As Integer = (VScrollBar1.Value * 4) + 3
        For k = firstShotRow To lastShotRow
            pnl(VScrollBar1.Value).Visible = True
            txtShotName(k).Visible = True
            txtangle(k).Visible = True
            txtdist(k).Visible = True
        Next
        VScrollBar1.Focus()
    End Sub

    ''' <summary>
    ''' Setting vary_scale makes the next doa_Activated reload the form from stored data and reset
    ''' the distance scale before the main form takes over.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        SurveyCalculator.vary_scale = 1
        My.Forms.MainForm.Visible = True
        InputPanel1.Enabled = False
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Opens an empty row at act_row by shifting the filled rows below it down one place; a row
    ''' counts as empty when its angle box is blank, and nothing moves if rows down to 19 are all
    ''' filled.
    ''' </summary>
    Private Sub btninsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btninsert.Click
        Dim k As Integer
        If act_row <> -1 Then
            k = 0
            Do
                k = k + 1
                If act_row + k > 19 Then Exit Do
                ' The blank row bubbles up one place per pass: with rows 0 to 3 filled and act_row
                ' 1, row 3 moves to 4, then 2 to 3, then 1 to 2, leaving row 1 empty; k returns to
                ' 0 after each move so the search restarts just below act_row.
                If txtangle(act_row + k).Text = "" Then
                    txtShotName(act_row + k).Text = txtShotName(act_row + k - 1).Text
                    txtangle(act_row + k).Text = txtangle(act_row + k - 1).Text
                    txtdist(act_row + k).Text = txtdist(act_row + k - 1).Text
                    txtShotName(act_row + k - 1).Text = ""
                    txtangle(act_row + k - 1).Text = ""
                    txtdist(act_row + k - 1).Text = ""
                    k = 0
                End If
            Loop While txtangle(act_row).Text <> ""
        End If
        ' act_row is cleared, so a further insert or delete needs a shot box to gain focus again.
        act_row = -1
    End Sub

    ''' <summary>
    ''' Empties act_row and pulls each following row up one place until an empty row, judged by its
    ''' angle box, has been pulled up or row 19 is reached and cleared.
    ''' </summary>
    Private Sub btndel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndel.Click
        Dim k As Integer
        If act_row <> -1 Then
            txtShotName(act_row).Text = ""
            txtangle(act_row).Text = ""
            txtdist(act_row).Text = ""
            k = 0
            Do
                k = k + 1
                ' Reaching past row 19 means every row below was filled, so the last row is
                ' cleared after the pull instead of being copied from a row that does not exist.
                If act_row + k > 19 Then
                    txtShotName(19).Text = ""
                    txtangle(19).Text = ""
                    txtdist(19).Text = ""
                    Exit Do
                End If
                ' With rows 0 to 3 filled and act_row 1, rows 2 and 3 move up to 1 and 2, then
                ' empty row 4 moves up to 3 and the loop stops.
                txtShotName(act_row + k - 1).Text = txtShotName(act_row + k).Text
                txtangle(act_row + k - 1).Text = txtangle(act_row + k).Text
                txtdist(act_row + k - 1).Text = txtdist(act_row + k).Text
            Loop While txtangle(act_row + k).Text <> ""
        End If
        act_row = -1
    End Sub

    ''' <summary>
    ''' Shared focus handler for every shot box: it finds the first visible panel and lets
    ''' FindActiveShotRow record which row holds the focused box.
    ''' </summary>
    Public Sub OnShotBoxGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim panelNo As Integer
        Dim panelFound As Boolean
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        txt.Focus()
        panelFound = False
        panelNo = 0
        ' Panels are checked from 0 upward and the search stops at the first visible one, which is
        ' the only panel VScrollBar1_ValueChanged leaves shown.
        Do
            If pnl(panelNo).Visible Then
                FindActiveShotRow(panelNo)
                panelFound = True
            End If
            panelNo = panelNo + 1
        Loop Until panelFound Or panelNo > 14
    End Sub

    ''' <summary>
    ''' Probes up to six rows from the first row of the given panel, sets act_row to the first row
    ''' with a focused name, angle or distance box, and leaves act_row unchanged when none is found.
    ''' </summary>
    Private Sub FindActiveShotRow(ByVal panel_no As Integer)
        Dim on_angle, on_sta, on_dist As Boolean
        Dim row As Integer
        Dim shotRowFound As Boolean = False
        Dim probeCount As Integer
        probeCount = 0
        ' Panel 2 starts at row 8, so rows 8 to 13 are probed.
        row = 4 * panel_no
        Do
            on_angle = txtangle(row).Focused
            on_sta = txtShotName(row).Focused
            on_dist = txtdist(row).Focused
            If on_angle Then
                act_row = row
                shotRowFound = True
            ElseIf on_sta Then
                act_row = row
                shotRowFound = True
            ElseIf on_dist Then
                act_row = row
                shotRowFound = True
            End If
            probeCount = probeCount + 1
            row = row + 1
        Loop Until shotRowFound Or probeCount > 5
        ' When the focused box is the name of a panel's first row, InputPanel1 is enabled if it is
        ' not already, which in turn lets InputPanel1_EnabledChanged maximize the form.
        If act_row Mod 4 = 0 And on_sta And Not Me.InputPanel1.Enabled Then
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Maximizes the form when InputPanel1 becomes enabled while a shot box on the visible panel
    ''' has focus, and returns it to normal size whenever InputPanel1 is disabled.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Dim i, j As Short
        If InputPanel1.Enabled Then
            ' The shot rows are only examined once VScrollBar1 is enabled, which
            ' BuildOtherShotPages does after all 20 rows exist.
            If VScrollBar1.Enabled Then
                For i = 0 To 4
                    If pnl(i).Visible Then
                        For j = 0 To 3
                            If Me.txtShotName(4 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf Me.txtangle(4 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            ElseIf Me.txtdist(4 * i + j).Focused Then
                                Me.WindowState = FormWindowState.Maximized
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Shows the Calculator form without hiding this one.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        My.Forms.Calculator.Visible = True
    End Sub

    ''' <summary>
    ''' The first tick builds the remaining panels; BuildOtherShotPages disposes Timer1 before it
    ''' starts building.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Call BuildOtherShotPages()
    End Sub

    ''' <summary>
    ''' Enter in a name box moves focus to the angle box of act_row; the loop exits on its first
    ''' pass, so it acts as a single If.
    ''' </summary>
    Public Sub txtShotName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim shotBox As TextBox
        shotBox = CType(sender, TextBox)
        Do While e.KeyChar = Chr(13)
            txtangle(act_row).Focus()
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Enter in an angle box accepts only numeric text and then moves to the distance box of
    ''' act_row; non-numeric text is cleared with a warning and focus stays.
    ''' </summary>
    Public Sub txtangle_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim shotBox As TextBox
        shotBox = CType(sender, TextBox)
        If e.KeyChar = Chr(13) Then
            If Not IsNumeric(shotBox.Text) Then
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                shotBox.Text = ""
                shotBox.Focus()
            Else
                txtdist(act_row).Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in a distance box checks it is numeric, scales it by add_scale, and moves to the next
    ''' row's name box, turning the page when that row starts a new panel.
    ''' </summary>
    Public Sub txtdist_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim shotBox As TextBox
        Dim page As Short
        shotBox = CType(sender, TextBox)
        If e.KeyChar = Chr(13) Then
            If IsNumeric(shotBox.Text) Then
                ' only a distance typed since the last Enter is scaled, not one already scaled
                If shotBox.Modified Then
                    ' Multiplies in the mode with K and mean height and divides in the other,
                    ' matching btn1's x40 and /40 captions: with add_scale 40, 2.5 becomes 100 and
                    ' 100 becomes 2.5.
                    If SurveyCalculator.form_no = "" Then
                        shotBox.Text = CStr(SurveyCalculator.add_scale * CDbl(shotBox.Text))
                    Else
                        shotBox.Text = CStr(CDbl(shotBox.Text) / SurveyCalculator.add_scale)
                    End If
                    shotBox.Modified = False
                End If
                ' Row 19 is the last row, so Enter there keeps focus where it is.
                If act_row <> 19 Then
                    If (act_row + 1) Mod 4 = 0 Then
                        ' A row ending a page moves the scroll bar to the next page before
                        ' focusing: act_row 3 gives page 0, so the value becomes 1, panel 1 is
                        ' shown and row 4 gets focus.
                        page = CShort((act_row + 1) / 4 - 1)
                        VScrollBar1.Value = page + 1
                        txtShotName(act_row + 1).Focus()
                    Else
                        txtShotName(act_row + 1).Focus()
                    End If
                End If
            Else
                MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                shotBox.Text = ""
                shotBox.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' With fewer than three traverse stations the header is typed by hand, and Enter moves from
    ''' backsight to station; an empty backsight raises a warning and keeps focus.
    ''' </summary>
    Public Sub cmbBacksight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cmb As ComboBox
        cmb = CType(sender, ComboBox)
        If RoundingModule.TraverseCount < 3 Then
            If e.KeyChar = Chr(13) Then
                If cmb.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุดธงหลัง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    cmbBacksight(0).Focus()
                Else
                    cmbStation(0).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Next step of the typed-header order: Enter in the station combo goes to the azimuth box, or
    ''' warns and stays when the name is empty.
    ''' </summary>
    Public Sub cmbStation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cmb As ComboBox
        cmb = CType(sender, ComboBox)
        If RoundingModule.TraverseCount < 3 Then
            If e.KeyChar = Chr(13) Then
                If cmb.Text = "" Then
                    MessageBox.Show("กรุณาป้อนชื่อหมุดตั้งกล้อง", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    cmbStation(0).Focus()
                Else
                    txtAzimuth(0).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the azimuth box accepts only numeric text and then goes to the north box; anything
    ''' else is cleared with a warning.
    ''' </summary>
    Public Sub txtAzimuth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        If RoundingModule.TraverseCount < 3 Then
            If e.KeyChar = Chr(13) Then
                If IsNumeric(txt.Text) Then
                    txtNorth(0).Focus()
                Else
                    MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    txtAzimuth(0).Text = ""
                    txtAzimuth(0).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the north box accepts only numeric text and then goes to the east box; anything
    ''' else is cleared with a warning.
    ''' </summary>
    Public Sub txtNorth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        If RoundingModule.TraverseCount < 3 Then
            If e.KeyChar = Chr(13) Then
                If IsNumeric(txt.Text) Then
                    txtEast(0).Focus()
                Else
                    MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    txtNorth(0).Text = ""
                    txtNorth(0).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the east box ends the header order by moving to the first shot name, provided the
    ''' text is numeric.
    ''' </summary>
    Public Sub txtEast_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        If RoundingModule.TraverseCount < 3 Then
            If e.KeyChar = Chr(13) Then
                If Not IsNumeric(txt.Text) Then
                    MessageBox.Show("กรุณาป้อนตัวเลขเท่านั้น", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                        MessageBoxDefaultButton.Button1)
                    txtEast(0).Text = ""
                    txtEast(0).Focus()
                Else
                    txtShotName(0).Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The header boxes turn InputPanel1 off when they lose focus and on when they gain it, but
    ''' only while the traverse has fewer than three stations.
    ''' </summary>
    Private Sub txtNorth_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub txtEast_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub txtAzimuth_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub cmbBacksight_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub txtNorth_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub txtEast_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub txtAzimuth_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount < 3 Then
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With three or more traverse stations the backsight list depends on the chosen station, so
    ''' while the station combo still shows its placeholder focus is moved to btn1 and a warning
    ''' asks for the station first.
    ''' </summary>
    Private Sub cmbBacksight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If RoundingModule.TraverseCount >= 3 Then
            If cmbStation(0).Text = "เลือก1" Then
                btn1.Focus()
                MessageBox.Show("กรุณาเลือกจุดตั้งกล้องก่อน", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
            End If
        Else
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles the distance multiplier between 1 and 40 used by txtdist_KeyPress; the caption reads
    ''' x40 or /40 to match whether that handler multiplies or divides in the current mode.
    ''' </summary>
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        If btn1.Text = "x1" Then
            If SurveyCalculator.form_no = "" Then
                btn1.Text = "x40"
            Else
                btn1.Text = "/40"
            End If
            SurveyCalculator.add_scale = 40
        Else
            btn1.Text = "x1"
            SurveyCalculator.add_scale = 1
        End If
    End Sub
End Class
