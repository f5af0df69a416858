Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once at form load and decides between two screens. It compares a serial rebuilt from
    ''' the stored registration text and the device identifier with the serial read back by
    ''' getSerial. On a match it shows the working controls and resets all shared drawing and parcel
    ''' state. Otherwise it shows the registration panel. The top-level menus are disabled first,
    ''' and neither branch here turns them back on.
    ''' </summary>
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim z As Integer

        fileMenu.Enabled = False
        EditMenuItem.Enabled = False
        ViewMenuItem.Enabled = False
        ToolsMenuItem.Enabled = False
        calculateMenu.Enabled = False
        PrintMenuItem.Enabled = False

        ' Cleared before the comparison so that a value left from an earlier load cannot match by
        ' accident.
        SurveyCalculator.serialNumber = ""

        ' OpenSubKey opens read-only and returns Nothing when the key is absent, so a first run
        ' skips the block below and TextBox3 keeps its current text.
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Minnesota\firstLevel14")

        If (key Is Nothing = False) Then
            Dim regChar() As Byte
            regChar = key.GetValue("Serial", "")
            ' Reads exactly 72 bytes, which is 36 UTF-16 characters, so the stored binary value
            ' must hold at least 72 bytes or GetString throws.
            addstr = System.Text.Encoding.Unicode.GetString(regChar, 0, 72).TrimEnd()
            ' TextBox3 is hidden while it carries the stored registration text into ComputeCode
            ' below, and it is emptied again before it is shown.
            TextBox3.Visible = False
            TextBox3.Text = addstr
            key.Close()

        End If

        SurveyCalculator.serialNumber1 = ""

        ' getSerial opens the registry key, and its decodeSerial call fills serialNumber1, so it
        ' must run before the comparison below.
        getSerial()

        firstname = GetDeviceId()

        ' Builds the expected serial from the fixed first argument, the string code of the device
        ' identifier and the registration text held in TextBox3. A missing registry key leaves
        ' TextBox3 with whatever text it already had.
        SurveyCalculator.serialNumber = SurveyCalculator.ComputeCode(2511, SurveyCalculator.ComputeStringCode(firstname), TextBox3.Text)
        TextBox3.Text = ""
        TextBox3.Visible = True

        ' An exact string match is the only path that shows the working controls and initialises
        ' the job state; anything else goes to the registration panel.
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

            ' Each image is loaded from an embedded resource by its full manifest name, so the
            ' names must match the embedded resources exactly, including the prefix.
            Dim stationImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.psta.gif"))
            Me.picAskStep1.Image = stationImage
            Dim backsightImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.pback.gif"))
            Me.picAskStep2.Image = backsightImage
            Dim foresightImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.pfore.gif"))
            Me.picAskStep3.Image = foresightImage
            Dim rensarelImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.rensarel.jpg"))
            Me.PictureBox41.Image = rensarelImage
            Dim northImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.north.jpg"))
            Me.PictureBox42.Image = northImage
            Dim moveImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.move.jpg"))
            Me.PictureBox43.Image = moveImage
            Dim lockedImage As New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("lanrenix.locked.jpg"))
            Me.PictureBox44.Image = lockedImage

            ' Button9 is enabled only when the OS major version is 5 or higher; otherwise it keeps
            ' the state it had before.
            If System.Environment.OSVersion.Version.Major >= 5 Then
                Button9.Enabled = True
            End If

            ' A missing registry value reads back as 0, and 0 is replaced by 2, so 2 is the
            ' effective default level order.
            LoadLevelOrder()
            If SurveyCalculator.levelOrder = 0 Then
                SurveyCalculator.levelOrder = 2
            End If

            LoadAdministratorOnly()
            ' The check is inverted: a nonzero administratorOnly unchecks MenuItem7, and zero
            ' (including a missing value) checks it.
            If SurveyCalculator.administratorOnly <> 0 Then
                MenuItem7.Checked = False
            Else
                MenuItem7.Checked = True
            End If

            LoadImages()

            SurveyCalculator.IsModified = 0
            SurveyCalculator.PanPending = False
            SurveyCalculator.PanStartX = 0
            SurveyCalculator.PanStartY = 0
            SurveyCalculator.PanEndX = 0
            SurveyCalculator.PanEndY = 0
            SurveyCalculator.CurrentCommand = ""
            SurveyCalculator.ToolMode = 1

            ' These counters start at 1 because the parcel, point and vertex arrays are indexed
            ' from 1 elsewhere in this class.
            SurveyCalculator.PlacedPointCount = 1
            SurveyCalculator.PerpPointCount = 1
            SurveyCalculator.ZoomFactor = 1
            SurveyCalculator.GridVisible = False
            SurveyCalculator.AngDistPointCount = 1
            SurveyCalculator.AzDistPointCount = 1
            SurveyCalculator.DistDistPointCount = 1
            SurveyCalculator.SplitOnePointCount = 1
            SurveyCalculator.SplitTwoPointCount = 1
            SurveyCalculator.TotalParcelCount = 1
            SurveyCalculator.PolygonIndex = 1
            SurveyCalculator.MarkerCount = 1
            SurveyCalculator.IsDrawing = False
            SurveyCalculator.ShowTraverseLines = 1
            SurveyCalculator.ShowTraverseNames = 1
            SurveyCalculator.ShowTieLines = 1
            SurveyCalculator.check_detail_minute_tenthsecond = 1
            SurveyCalculator.check_tenthsecond = 1
            SurveyCalculator.check_detail_second_tenthsecond = 1
            SurveyCalculator.setting17 = 1
            SurveyCalculator.counter1 = 0
            SurveyCalculator.counter2 = 0
            SurveyCalculator.counter3 = 0
            SurveyCalculator.counter4 = 0
            SurveyCalculator.counter5 = 0
            SurveyCalculator.counter6 = 0

            LoadKAndHText()

            SurveyCalculator.setting18 = 1
            PanelPenColor.BackColor = Color.Orange

            ' ReDim with 60 allocates indexes 0 to 60 (61 slots) and discards any earlier
            ' contents, so every parcel array starts empty on each load.
            ReDim SurveyCalculator.SeparateVertexCount(60)
            ReDim SurveyCalculator.SeparateVertexE(60, 60)
            ReDim SurveyCalculator.SeparateVertexN(60, 60)
            ReDim SurveyCalculator.SeparateLabelE(60)
            ReDim SurveyCalculator.SeparateLabelN(60)
            ReDim SurveyCalculator.SeparateNumber(60)
            ReDim SurveyCalculator.SeparateFlags(60)
            ReDim SurveyCalculator.RemainVertexE(60, 60)
            ReDim SurveyCalculator.RemainVertexN(60, 60)
            ReDim SurveyCalculator.RemainLabelE(60)
            ReDim SurveyCalculator.RemainLabelN(60)
            ReDim SurveyCalculator.RemainVertexCount(60)
            ReDim SurveyCalculator.TotalVertexE(60, 60)
            ReDim SurveyCalculator.TotalVertexN(60, 60)
            ReDim SurveyCalculator.TotalLabelE(60)
            ReDim SurveyCalculator.TotalLabelN(60)
            SurveyCalculator.SeparateParcelCount = 1
            SurveyCalculator.SeparateStart = 1
            SurveyCalculator.RemainParcelCount = 1
            ReDim SurveyCalculator.RemainActive(60)
            ReDim SurveyCalculator.SeparateActive(60)
            ReDim SurveyCalculator.TotalActive(60)

            ' Only indexes 0 to 59 are marked active (1); index 60 keeps the default 0 that ReDim
            ' gives it.
            For z = 0 To 59
                SurveyCalculator.RemainActive(z) = 1
            Next z

            For z = 0 To 59
                SurveyCalculator.SeparateActive(z) = 1
            Next z

            For z = 0 To 59
                SurveyCalculator.TotalActive(z) = 1
            Next z

            ' Centre format puts text centred on both axes, and left format puts it centred
            ' vertically at the near edge; NoClip lets labels draw past their layout box.
            SurveyCalculator.CenterStringFormat.Alignment = StringAlignment.Center
            SurveyCalculator.CenterStringFormat.LineAlignment = StringAlignment.Center
            SurveyCalculator.CenterStringFormat.FormatFlags = StringFormatFlags.NoClip
            SurveyCalculator.LeftStringFormat.LineAlignment = StringAlignment.Center
            SurveyCalculator.LeftStringFormat.Alignment = StringAlignment.Near
            SurveyCalculator.LeftStringFormat.FormatFlags = StringFormatFlags.NoClip

            ButtonBack.Enabled = False

            ' The loop counter is a shared module field, so it is left at 60 afterwards. The label
            ' offset arrays are not sized in this method and must already hold indexes 0 to 59.
            For RoundingModule.SharedLoopI = 0 To 59
                SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI) = 10
                SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI) = 10
            Next

            For RoundingModule.SharedLoopI = 0 To 59
                For RoundingModule.SharedLoopJ = 0 To 59
                    SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 11
                    SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 9
                    SurveyCalculator.SideShotLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 10
                    SurveyCalculator.SideShotLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) = 10
                Next
            Next

            ' The three angle points start at the same fixed negative value, which is set again
            ' before any point is picked.
            SurveyCalculator.AngleE0 = -9999.999
            SurveyCalculator.AngleN0 = -9999.999
            SurveyCalculator.AngleE1 = -9999.999
            SurveyCalculator.AngleN1 = -9999.999
            SurveyCalculator.AngleE2 = -9999.999
            SurveyCalculator.AngleN2 = -9999.999
        Else
            ' Registration screen: the input panel is shown with the password box in front of the
            ' other controls.
            PictureBox43.Visible = False
            pnlInput.Visible = True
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
            TextBoxPassword.Visible = True
            ' Label20 shows the stored registration text and Label21 the string code of the device
            ' identifier, which are the two values that feed the serial comparison.
            Label20.Text = addstr
            Label21.Text = SurveyCalculator.ComputeStringCode(firstname)
            TextBoxPassword.Text = ""
            TextBoxPassword.BringToFront()
            SurveyCalculator.CurrentCommand = ""
            TextBox3.MaxLength = 100
            Me.Label1.Text = ""
            Me.Label2.Text = ""
            TextBoxPassword.Focus()
        End If

    End Sub

    ''' <summary>
    ''' key and addKey are shared by every registry method below, and each call reassigns them, so
    ''' neither one holds a key between calls.
    ''' </summary>
    Public key As Microsoft.Win32.RegistryKey
    Public addKey As Microsoft.Win32.RegistryKey
    Public firstname As String
    Public addstr As String

    ''' <summary>
    ''' Encodes the ez string one character at a time through changeinp2out, concatenates the
    ''' results, and writes them to the EZ value. Mid is 1-based, so ix runs from 1 to the length,
    ''' and an empty ez writes an empty result.
    ''' </summary>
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

    ''' <summary>
    ''' CreateSubKey opens the key, or creates it when missing, with write access. An absent value
    ''' reads as Nothing and CInt turns that into 0, while a stored non-numeric string would throw
    ''' InvalidCastException.
    ''' </summary>
    Public Sub LoadLevelOrder()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDst121")
        SurveyCalculator.levelOrder = CInt(addKey.GetValue("statur121"))
        addKey.Close()

    End Sub

    ''' <summary>
    ''' Writes levelOrder under the same key and value name that LoadLevelOrder reads, so the two
    ''' calls round-trip.
    ''' </summary>
    Public Sub SaveLevelOrder()

        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDst121")
        addKey.SetValue("statur121", SurveyCalculator.levelOrder)
        addKey.Close()

    End Sub

    ''' <summary>
    ''' Same pattern as LoadLevelOrder but converted with CShort, so a stored number outside the
    ''' Short range throws OverflowException.
    ''' </summary>
    Public Sub LoadAdministratorOnly()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDadmin111")
        SurveyCalculator.administratorOnly = CShort(addKey.GetValue("administrator111"))
        addKey.Close()

    End Sub

    Public Sub SaveAdministratorOnly()

        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\first IDadmin111")
        addKey.SetValue("administrator111", SurveyCalculator.administratorOnly)
        addKey.Close()

    End Sub

    ''' <summary>
    ''' Reads the K factor and mean height texts as strings from C1 and C2 into shared module
    ''' fields.
    ''' </summary>
    Public Sub LoadKAndHText()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("Software\Minnesota\EZ converted video3")
        RoundingModule.KFactorText = CStr(addKey.GetValue("C1"))
        RoundingModule.MeanHeightText = CStr(addKey.GetValue("C2"))
        addKey.Close()
    End Sub

    Public Sub SaveKAndHText()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("")
        addKey.SetValue("", RoundingModule.KFactorText)
        addKey.SetValue("", RoundingModule.MeanHeightText)
        addKey.Close()
    End Sub

    ''' <summary>
    ''' Leaves addKey open, without closing it, because decodeSerial reads from it next.
    ''' </summary>
    Public Sub getSerial()
        key = Microsoft.Win32.Registry.CurrentUser
        addKey = key.CreateSubKey("")
        decodeSerial()
    End Sub

    ''' <summary>
    ''' Splits the stored text into 50-character blocks and appends each decoded block to
    ''' serialNumber1. addKey must already be open, as getSerial leaves it.
    ''' </summary>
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
        ' CLng rounds half to even instead of truncating. 120 characters gives 2.4, so 2 blocks
        ' and the last 20 characters are skipped. 130 characters gives 2.6, so 3 blocks, and the
        ' third holds only the last 30 characters.
        blockCount = CLng(Len(storedText) / 50)

        For ix = 1 To blockCount
            block = Mid(storedText, CInt((ix - 1) * 50 + 1), 50)
            decoded = decodeBlock(block)
            SurveyCalculator.serialNumber1 &= decoded
        Next
    End Sub

    ''' <summary>
    ''' Maps a single character for setregistry through a Select Case, where the first matching case
    ''' wins. A character that matches no case returns outp at its initial value.
    ''' </summary>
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

    ' decodeSerial reads the stored serial back block by block. No decoder exists, and the
    ' code table it would invert (changeinp2out) is blanked, so no block decodes: serialNumber1 stays "",
    ' never equals serialNumber, and an unregistered start shows the registration panel.
    Public Function decodeBlock(ByVal block As String) As String
        Return ""
    End Function

End Class
