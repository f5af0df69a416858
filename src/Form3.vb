Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim z As Integer

        MainMenu11.Enabled = False
        MenuItem4.Enabled = False
        MenuItem5.Enabled = False
        MenuItem6.Enabled = False
        MenuItem2.Enabled = False
        MenuItem3.Enabled = False

        SurveyCalculator.serialNumber = ""

        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Minnesota\firstLevel14")

        If (key Is Nothing = False) Then
            Dim regChar() As Byte
            regChar = key.GetValue("Serial", "")
            addstr = System.Text.Encoding.Unicode.GetString(regChar, 0, 72).TrimEnd()
            TextBox3.Visible = False
            TextBox3.Text = addstr
            key.Close()

        End If

        SurveyCalculator.serialNumber1 = ""

        getSerial()

        firstname = readUserName()

        SurveyCalculator.serialNumber = SurveyCalculator.ComputeCode(2511, SurveyCalculator.ComputeStringCode(firstname), TextBox3.Text)
        TextBox3.Text = ""
        TextBox3.Visible = True

        If SurveyCalculator.serialNumber1 = SurveyCalculator.serialNumber Then
            comboB.Visible = True
            info16.Visible = True
            label16.Visible = True
            tlabel16.Visible = True
            combo17.Visible = True

            Label8.Visible = True
            Label10.Visible = True
            Label9.Visible = True
            Label22.Visible = True
            Label23.Visible = True
            Label18.Visible = True
            Label19.Visible = True
            Label24.Visible = True

            Label11.Visible = True
            Label12.Visible = True
            Label13.Visible = True
            Label14.Visible = True

            PictureBox1.Visible = True
            PictureBox2.Visible = True
            PictureBox3.Visible = True
            PictureBox4.Visible = True
            PictureBox5.Visible = False
            PictureBox6.Visible = False
            PictureBox7.Visible = False
            PictureBox8.Visible = False
            Me.Panel2.Visible = True
            Me.Label1.Text = ""
            Me.Label2.Text = ""

            Dim bm11 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.psta.gif"))
            Me.PictureBox40.Image = bm11
            Dim bm12 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.pback.gif"))
            Me.PictureBox38.Image = bm12
            Dim bm13 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.pfore.gif"))
            Me.PictureBox37.Image = bm13
            Dim bm14 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.rensarel.jpg"))
            Me.PictureBox41.Image = bm14
            Dim bm15 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.north.jpg"))
            Me.PictureBox42.Image = bm15
            Dim bm16 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.move.jpg"))
            Me.PictureBox43.Image = bm16
            Dim bm17 As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.locked.jpg"))
            Me.PictureBox44.Image = bm17

            If System.Environment.OSVersion.Version.Major >= 5 Then
                Button9.Enabled = True
            End If

            getstatus()
            If SurveyCalculator.levelOrder = 0 Then
                SurveyCalculator.levelOrder = 2
            End If

            getAdmin()
            If SurveyCalculator.administratorOnly <> 0 Then
                MenuItem7.Checked = False
            Else
                MenuItem7.Checked = True
            End If

            LoadImages()

            SurveyCalculator.status_change_indicator = 0
            SurveyCalculator.status_change_0_to_1 = False
            SurveyCalculator.status_change_1_to_1 = 0
            SurveyCalculator.status_change_1_to_0 = 0
            SurveyCalculator.status_change_0_to_0 = 0
            SurveyCalculator.total_learning_time = 0
            SurveyCalculator.status_change_message = ""
            SurveyCalculator.basic_level_count = 1

            SurveyCalculator.setting1 = 1
            SurveyCalculator.setting2 = 1
            SurveyCalculator.factor1 = 1
            SurveyCalculator.flag1 = False
            SurveyCalculator.setting3 = 1
            SurveyCalculator.setting4 = 1
            SurveyCalculator.setting5 = 1
            SurveyCalculator.setting6 = 1
            SurveyCalculator.setting7 = 1
            SurveyCalculator.setting8 = 1
            SurveyCalculator.setting9 = 1
            SurveyCalculator.setting10 = 1
            SurveyCalculator.flag2 = False
            SurveyCalculator.setting11 = 1
            SurveyCalculator.setting12 = 1
            SurveyCalculator.setting13 = 1
            SurveyCalculator.setting14 = 1
            SurveyCalculator.setting15 = 1
            SurveyCalculator.setting16 = 1
            SurveyCalculator.setting17 = 1
            SurveyCalculator.counter1 = 0
            SurveyCalculator.counter2 = 0
            SurveyCalculator.counter3 = 0
            SurveyCalculator.counter4 = 0
            SurveyCalculator.counter5 = 0
            SurveyCalculator.counter6 = 0

            seteZ()

            SurveyCalculator.setting18 = 1
            Panel4.BackColor = Color.Orange

            ReDim SurveyCalculator.intList1(60)
            ReDim SurveyCalculator.matrix1(60, 60)
            ReDim SurveyCalculator.matrix2(60, 60)
            ReDim SurveyCalculator.values1(60)
            ReDim SurveyCalculator.values2(60)
            ReDim SurveyCalculator.intList2(60)
            ReDim SurveyCalculator.intList3(60)
            ReDim SurveyCalculator.matrix3(60, 60)
            ReDim SurveyCalculator.matrix4(60, 60)
            ReDim SurveyCalculator.values3(60)
            ReDim SurveyCalculator.values4(60)
            ReDim SurveyCalculator.intList4(60)
            ReDim SurveyCalculator.matrix5(60, 60)
            ReDim SurveyCalculator.matrix6(60, 60)
            ReDim SurveyCalculator.values5(60)
            ReDim SurveyCalculator.values6(60)
            SurveyCalculator.setting19 = 1
            SurveyCalculator.setting20 = 1
            SurveyCalculator.setting21 = 1
            ReDim SurveyCalculator.indexRole(60)
            ReDim SurveyCalculator.indexRole2(60)
            ReDim SurveyCalculator.indexRole3(60)

            For z = 0 To 59
                SurveyCalculator.indexRole(z) = 1
            Next z

            For z = 0 To 59
                SurveyCalculator.indexRole2(z) = 1
            Next z

            For z = 0 To 59
                SurveyCalculator.indexRole3(z) = 1
            Next z

            SurveyCalculator.CenterStringFormat.Alignment = StringAlignment.Center
            SurveyCalculator.CenterStringFormat.LineAlignment = StringAlignment.Center
            SurveyCalculator.CenterStringFormat.FormatFlags = StringFormatFlags.NoClip
            SurveyCalculator.LeftStringFormat.LineAlignment = StringAlignment.Center
            SurveyCalculator.LeftStringFormat.Alignment = StringAlignment.Center
            SurveyCalculator.LeftStringFormat.FormatFlags = StringFormatFlags.NoClip

            Button11.Enabled = False

            For RoundingModule.IntSlotF = 0 To 59
                SurveyCalculator.pxm110(RoundingModule.IntSlotF) = 10
                SurveyCalculator.pxm1(RoundingModule.IntSlotF) = 10
            Next

            For RoundingModule.IntSlotF = 0 To 59
                For RoundingModule.IntSlotE = 0 To 59
                    SurveyCalculator.pjm101(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 11
                    SurveyCalculator.pjm102(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 9
                    SurveyCalculator.pjm103(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 10
                    SurveyCalculator.pjm104(RoundingModule.IntSlotF, RoundingModule.IntSlotE) = 10
                Next
            Next

            SurveyCalculator.transitInterval1 = -9999.999
            SurveyCalculator.transitInterval2 = -9999.999
            SurveyCalculator.transitInterval3 = -9999.999
            SurveyCalculator.transitInterval4 = -9999.999
            SurveyCalculator.transitInterval5 = -9999.999
            SurveyCalculator.transitInterval6 = -9999.999
        Else
            PictureBox43.Visible = False
            Panel3.Visible = True
            Label5.Text = ""
            Label4.Text = ""
            TextBox3.Text = ""
            Button10.Visible = True
            PictureBox36.Visible = False
            PictureBox39.Visible = False
            Label3.Visible = False
            Label7.Visible = False
            Label6.Visible = True
            Label6.Text = ""
            Label21.Visible = True
            Label20.Visible = True
            TextBox4.Visible = True
            Label20.Text = addstr
            Label21.Text = SurveyCalculator.ComputeStringCode(firstname)
            TextBox4.Text = ""
            TextBox4.BringToFront()
            SurveyCalculator.status_change_message = ""
            TextBox3.MaxLength = 100
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            TextBox4.Focus()
        End If

    End Sub

    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Public key As Microsoft.Win32.RegistryKey
    Public addKey As Microsoft.Win32.RegistryKey
    Public firstname As String
    Public addstr As String

    Public Sub setregistry()

        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\Test6")
        Dim ix As Long
        Dim outE As String
        Dim outCmd As String
        outE = ""
        outCmd = ""

        For ix = 1 To Len(SurveyCalculator.ez)
            outE = changeinp2out(Mid(SurveyCalculator.ez, ix, 1))
            outCmd = outCmd + outE
        Next
        addKey.SetValue("EZ", outCmd)
    End Sub

    Public Sub getstatus()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDstatus 121")
        SurveyCalculator.levelOrder = CInt(addKey.GetValue("statur121"))

    End Sub

    Public Sub setstatus()

        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDst121")
        addKey.SetValue("statur121", SurveyCalculator.levelOrder)

    End Sub

    Public Sub getAdmin()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDstatus Admin111")
        SurveyCalculator.administratorOnly = CShort(addKey.GetValue("administrator111"))

    End Sub

    Public Sub setAdmin()

        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDadmin111")
        addKey.SetValue("administrator111", SurveyCalculator.administratorOnly)

    End Sub

    Public Sub seteZ()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\EZ converted video3")
        RoundingModule.TextKeyB = CStr(addKey.GetValue("C1"))
        RoundingModule.TextKeyA = CStr(addKey.GetValue("C2"))
    End Sub

    Public Sub saveeZ()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("")
        addKey.SetValue("", RoundingModule.TextKeyB)
        addKey.SetValue("", RoundingModule.TextKeyA)
    End Sub

    Public Sub getSerial()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("")
        decodeSerial()
    End Sub

    Public Sub decodeSerial()
        Dim ix As Long
        Dim blockCount As Long
        Dim storedText As String = ""
        Dim block As String
        Dim decoded As String
        block = ""
        decoded = ""
        SurveyCalculator.serialNumber1 = ""
        storedText = CStr(addKey.GetValue(""))
        blockCount = CLng(Len(storedText) / 50)

        For ix = 1 To blockCount
            block = Mid(storedText, CInt((ix - 1) * 50 + 1), 50)
            decoded = decodeBlock(block)
            SurveyCalculator.serialNumber1 &= decoded
        Next
    End Sub

    Public Function changeinp2out(ByVal inp As String) As String
        Dim outp As String = ""

        Select Case inp
            Case "0"
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
            Case ""
                outp = ""
        End Select

        Return outp
    End Function

End Class
