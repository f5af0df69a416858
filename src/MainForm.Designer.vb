Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.fileMenu = New System.Windows.Forms.MenuItem
        Me.EditMenuItem = New System.Windows.Forms.MenuItem
        Me.ViewMenuItem = New System.Windows.Forms.MenuItem
        Me.ToolsMenuItem = New System.Windows.Forms.MenuItem
        Me.calculateMenu = New System.Windows.Forms.MenuItem
        Me.PrintMenuItem = New System.Windows.Forms.MenuItem
        Me.newFileMenuItem = New System.Windows.Forms.MenuItem
        Me.openMenu = New System.Windows.Forms.MenuItem
        Me.SaveMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem11 = New System.Windows.Forms.MenuItem
        Me.ExportMenuItem = New System.Windows.Forms.MenuItem
        Me.DeleteMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem3 = New System.Windows.Forms.MenuItem
        Me.menuItem25 = New System.Windows.Forms.MenuItem
        Me.menuItem24 = New System.Windows.Forms.MenuItem
        Me.menuTotal = New System.Windows.Forms.MenuItem
        Me.mnBuatPlangSeparate = New System.Windows.Forms.MenuItem
        Me.mnBuatPlangRamim = New System.Windows.Forms.MenuItem
        Me.menuItem27 = New System.Windows.Forms.MenuItem
        Me.menuItem28 = New System.Windows.Forms.MenuItem
        Me.renamePlotMenu = New System.Windows.Forms.MenuItem
        Me.zoomInMenuItem = New System.Windows.Forms.MenuItem
        Me.zoomOutMenuItem = New System.Windows.Forms.MenuItem
        Me.zoomToggleMenuItem = New System.Windows.Forms.MenuItem
        Me.backMenuItem = New System.Windows.Forms.MenuItem
        Me.resetMeasurementMenuItem = New System.Windows.Forms.MenuItem
        Me.panRightMenu = New System.Windows.Forms.MenuItem
        Me.panDownMenu = New System.Windows.Forms.MenuItem
        Me.pinSearchMenu = New System.Windows.Forms.MenuItem
        Me.mnuToggleAskButtons = New System.Windows.Forms.MenuItem
        Me.GridMenuItem = New System.Windows.Forms.MenuItem
        Me.snapMenu = New System.Windows.Forms.MenuItem
        Me.showPointsMenu = New System.Windows.Forms.MenuItem
        Me.showNamesMenu = New System.Windows.Forms.MenuItem
        Me.showDistancesMenu = New System.Windows.Forms.MenuItem
        Me.showAreasMenu = New System.Windows.Forms.MenuItem
        Me.seriesCheck = New System.Windows.Forms.MenuItem
        Me.table52Check = New System.Windows.Forms.MenuItem
        Me.menuItem9 = New System.Windows.Forms.MenuItem
        Me.askMenuItem = New System.Windows.Forms.MenuItem
        Me.askDistanceMenu = New System.Windows.Forms.MenuItem
        Me.coordinateViewMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem13 = New System.Windows.Forms.MenuItem
        Me.mnPen = New System.Windows.Forms.MenuItem
        Me.intersectionMenuItem = New System.Windows.Forms.MenuItem
        Me.perpendicularMenuItem = New System.Windows.Forms.MenuItem
        Me.rightAngleOffsetMenuItem = New System.Windows.Forms.MenuItem
        Me.azimuthDistanceMenuItem = New System.Windows.Forms.MenuItem
        Me.triangleDistancesMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem15 = New System.Windows.Forms.MenuItem
        Me.oneDotLimitMenuItem = New System.Windows.Forms.MenuItem
        Me.twoPointMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem17 = New System.Windows.Forms.MenuItem
        Me.onlineIntervalMenuItem = New System.Windows.Forms.MenuItem
        Me.onlineWalkMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem21 = New System.Windows.Forms.MenuItem
        Me.renameMenuItem = New System.Windows.Forms.MenuItem
        Me.moveModeMenuItem = New System.Windows.Forms.MenuItem
        Me.deleteModeMenuItem = New System.Windows.Forms.MenuItem
        Me.editModeMenuItem = New System.Windows.Forms.MenuItem
        Me.menuItem14 = New System.Windows.Forms.MenuItem
        Me.menuItem22 = New System.Windows.Forms.MenuItem
        Me.menuItem26 = New System.Windows.Forms.MenuItem
        Me.menuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.menuItem7 = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.ClosedTraverseMenuItem = New System.Windows.Forms.MenuItem
        Me.OpenTraverseJobMenuItem = New System.Windows.Forms.MenuItem
        Me.SideShotMenuItem = New System.Windows.Forms.MenuItem
        Me.DetailMenuItem = New System.Windows.Forms.MenuItem
        Me.KnownCoordinatesMenuItem = New System.Windows.Forms.MenuItem
        Me.WalkFormMenuItem = New System.Windows.Forms.MenuItem
        Me.mainMenuItem = New System.Windows.Forms.MenuItem
        Me.dataMenuItem = New System.Windows.Forms.MenuItem
        Me.computeMenuItem = New System.Windows.Forms.MenuItem
        Me.infoMenuItem = New System.Windows.Forms.MenuItem
        Me.scale500Menu = New System.Windows.Forms.MenuItem
        Me.scale1000Menu = New System.Windows.Forms.MenuItem
        Me.scale2000Menu = New System.Windows.Forms.MenuItem
        Me.scale4000Menu = New System.Windows.Forms.MenuItem
        Me.label1 = New System.Windows.Forms.Label
        Me.PanelPenColor = New System.Windows.Forms.Panel
        Me.label2 = New System.Windows.Forms.Label
        Me.lblScale = New System.Windows.Forms.Label
        Me.lblpochange = New System.Windows.Forms.Label
        Me.button1 = New System.Windows.Forms.Button
        Me.btnnu = New System.Windows.Forms.Button
        Me.btnde = New System.Windows.Forms.Button
        Me.pinSearchTextBox = New System.Windows.Forms.TextBox
        Me.searchButton = New System.Windows.Forms.Button
        Me.btnfind1 = New System.Windows.Forms.Button
        Me.btnfind2 = New System.Windows.Forms.Button
        Me.pinList = New System.Windows.Forms.ListBox
        Me.allPinsList = New System.Windows.Forms.ListBox
        Me.PictureBox42 = New System.Windows.Forms.PictureBox
        Me.PictureBox41 = New System.Windows.Forms.PictureBox
        Me.PictureBox43 = New System.Windows.Forms.PictureBox
        Me.PictureBox44 = New System.Windows.Forms.PictureBox
        Me.PictureBox36 = New System.Windows.Forms.PictureBox
        Me.PictureBox39 = New System.Windows.Forms.PictureBox
        Me.btnCancelCommand = New System.Windows.Forms.Button
        Me.btnRestartParcel = New System.Windows.Forms.Button
        Me.ButtonFinish = New System.Windows.Forms.Button
        Me.HintLabel = New System.Windows.Forms.Label
        Me.ZoomLabel = New System.Windows.Forms.Label
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.r1 = New System.Windows.Forms.Label
        Me.r2 = New System.Windows.Forms.Label
        Me.picAskStep1 = New System.Windows.Forms.PictureBox
        Me.picAskStep2 = New System.Windows.Forms.PictureBox
        Me.picAskStep3 = New System.Windows.Forms.PictureBox
        Me.picStepMarker = New System.Windows.Forms.PictureBox
        Me.LoadProgressBar = New System.Windows.Forms.ProgressBar
        Me.pnlTotal = New System.Windows.Forms.Panel
        Me.lblTotal = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.PanelABD = New System.Windows.Forms.Panel
        Me.workPanel = New System.Windows.Forms.Panel
        Me.CanvasPicture = New System.Windows.Forms.PictureBox
        Me.toolbarPanel1 = New System.Windows.Forms.Panel
        Me.toolbarPanel2 = New System.Windows.Forms.Panel
        Me.toolbarPanel3 = New System.Windows.Forms.Panel
        Me.toolbarPanel4 = New System.Windows.Forms.Panel
        Me.toolbarPanel5 = New System.Windows.Forms.Panel
        Me.toolbarPanel6 = New System.Windows.Forms.Panel
        Me.toolbarPanel7 = New System.Windows.Forms.Panel
        Me.toolbarPanel8 = New System.Windows.Forms.Panel
        Me.btnup = New System.Windows.Forms.PictureBox
        Me.btndown = New System.Windows.Forms.PictureBox
        Me.btnleft = New System.Windows.Forms.PictureBox
        Me.btnright = New System.Windows.Forms.PictureBox
        Me.btnin = New System.Windows.Forms.PictureBox
        Me.btnout = New System.Windows.Forms.PictureBox
        Me.btnbox = New System.Windows.Forms.PictureBox
        Me.btnbackview = New System.Windows.Forms.PictureBox
        Me.backview3 = New System.Windows.Forms.PictureBox
        Me.askangle = New System.Windows.Forms.PictureBox
        Me.askdist = New System.Windows.Forms.PictureBox
        Me.btnlabel = New System.Windows.Forms.PictureBox
        Me.btncacculator = New System.Windows.Forms.PictureBox
        Me.btnmove = New System.Windows.Forms.PictureBox
        Me.panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.pnlInput = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.lblField1 = New System.Windows.Forms.Label
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.lblScaleField1 = New System.Windows.Forms.Label
        Me.btadd = New System.Windows.Forms.Button
        Me.lblField2 = New System.Windows.Forms.Label
        Me.txtField2 = New System.Windows.Forms.TextBox
        Me.lblScaleField2 = New System.Windows.Forms.Label
        Me.lblField3 = New System.Windows.Forms.Label
        Me.SecondInputTextBox = New System.Windows.Forms.TextBox
        Me.ButtonBack = New System.Windows.Forms.Button
        Me.ActionButton = New System.Windows.Forms.Button
        Me.AddPointButton = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dis_text = New System.Windows.Forms.TextBox
        Me.txtAngDist = New System.Windows.Forms.TextBox
        Me.txtDistAz = New System.Windows.Forms.TextBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.PTName = New System.Windows.Forms.TextBox
        Me.lbl_X = New System.Windows.Forms.Label
        Me.lbl_Y = New System.Windows.Forms.Label
        Me.lblAutoNumber = New System.Windows.Forms.Label
        Me.NG = New System.Windows.Forms.Label
        Me.BTAng = New System.Windows.Forms.Label
        Me.LabelInfoB = New System.Windows.Forms.Label
        Me.btnsetangle = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.LabelPassword = New System.Windows.Forms.Label
        Me.TextBoxPassword = New System.Windows.Forms.TextBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.LabelPasswordHint = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.findStationPanel = New System.Windows.Forms.Panel
        Me.findStationLabel = New System.Windows.Forms.Label
        Me.findDist1TextBox = New System.Windows.Forms.TextBox
        Me.lblScaleFind1 = New System.Windows.Forms.Label
        Me.findDist2TextBox = New System.Windows.Forms.TextBox
        Me.lblScaleFind2 = New System.Windows.Forms.Label
        Me.findAngleTextBox = New System.Windows.Forms.TextBox
        Me.findLeftButton = New System.Windows.Forms.Button
        Me.findRightButton = New System.Windows.Forms.Button
        Me.btnfindstation = New System.Windows.Forms.Button
        Me.btnfindok = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.MenuItem47 = New System.Windows.Forms.CheckBox
        Me.MenuItem48 = New System.Windows.Forms.CheckBox
        Me.MenuItem49 = New System.Windows.Forms.CheckBox
        Me.MenuItem50 = New System.Windows.Forms.CheckBox
        Me.MenuItem51 = New System.Windows.Forms.CheckBox
        Me.MenuItem52 = New System.Windows.Forms.CheckBox
        Me.MenuItem53 = New System.Windows.Forms.CheckBox
        Me.MenuItem61 = New System.Windows.Forms.Button
        Me.MenuItem62 = New System.Windows.Forms.Button
        Me.MenuItem63 = New System.Windows.Forms.Button
        Me.Panel_alpha = New System.Windows.Forms.Panel
        Me.TextBox_alpha = New System.Windows.Forms.TextBox
        Me.MenuItem60 = New System.Windows.Forms.Button
        Me.rotateuse = New System.Windows.Forms.CheckBox
        Me.chk22 = New System.Windows.Forms.CheckBox
        Me.chk27 = New System.Windows.Forms.CheckBox
        Me.chk28 = New System.Windows.Forms.CheckBox
        Me.chk35 = New System.Windows.Forms.CheckBox
        Me.optionLabel1 = New System.Windows.Forms.Label
        Me.optionLabel2 = New System.Windows.Forms.Label
        Me.optionLabel3 = New System.Windows.Forms.Label
        Me.UnitComboBox = New System.Windows.Forms.ComboBox
        Me.scaleOneTextBox = New System.Windows.Forms.TextBox
        Me.scaleTwoTextBox = New System.Windows.Forms.TextBox
        Me.scaleThreeTextBox = New System.Windows.Forms.TextBox
        Me.scaleFourTextBox = New System.Windows.Forms.TextBox
        Me.btnToggleAllButtons = New System.Windows.Forms.Button
        Me.settings = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Button7 = New System.Windows.Forms.Button
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.hide_panel_button = New System.Windows.Forms.Button
        Me.SidePanel = New System.Windows.Forms.Panel
        Me.btnScreenCoordinates = New System.Windows.Forms.Button
        Me.ask_button = New System.Windows.Forms.Button
        Me.btnIntersection = New System.Windows.Forms.Button
        Me.btnPerpendicular = New System.Windows.Forms.Button
        Me.btnRightAngleOffset = New System.Windows.Forms.Button
        Me.btnAngleDistance = New System.Windows.Forms.Button
        Me.btnAzDist = New System.Windows.Forms.Button
        Me.btnTriangle = New System.Windows.Forms.Button
        Me.two_point_button = New System.Windows.Forms.Button
        Me.compute_button = New System.Windows.Forms.Button
        Me.online_interval_button = New System.Windows.Forms.Button
        Me.online_walk_button = New System.Windows.Forms.Button
        Me.delete_button = New System.Windows.Forms.Button
        Me.undo_delete_button = New System.Windows.Forms.Button
        Me.move_button = New System.Windows.Forms.Button
        Me.restartButton = New System.Windows.Forms.Button
        Me.btnfindstart = New System.Windows.Forms.Button
        Me.ZoomBT = New System.Windows.Forms.Button
        Me.ZoomInBT = New System.Windows.Forms.Button
        Me.ZoomOutBT = New System.Windows.Forms.Button
        Me.ResetButton = New System.Windows.Forms.Button
        Me.show_panel_button = New System.Windows.Forms.Button
        Me.escButton = New System.Windows.Forms.Button
        Me.idle_button = New System.Windows.Forms.Button
        Me.comboB = New System.Windows.Forms.ComboBox
        Me.combo17 = New System.Windows.Forms.ComboBox
        Me.info16 = New System.Windows.Forms.Label
        Me.label16 = New System.Windows.Forms.Label
        Me.tlabel16 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.filePanel = New System.Windows.Forms.Panel
        Me.fileTitleLabel = New System.Windows.Forms.Label
        Me.fileListBox = New System.Windows.Forms.ListBox
        Me.fileNameLabel = New System.Windows.Forms.Label
        Me.fileNameTextBox = New System.Windows.Forms.TextBox
        Me.oldFileNameTextBox = New System.Windows.Forms.TextBox
        Me.fileMessageLabel = New System.Windows.Forms.Label
        Me.openButton = New System.Windows.Forms.Button
        Me.createButton = New System.Windows.Forms.Button
        Me.renameButton = New System.Windows.Forms.Button
        Me.deleteButton = New System.Windows.Forms.Button
        Me.cancelButton = New System.Windows.Forms.Button
        Me.SoftInputPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTotal.SuspendLayout()
        Me.pnlInput.SuspendLayout()
        Me.findStationPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel_alpha.SuspendLayout()
        Me.SidePanel.SuspendLayout()
        Me.filePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.fileMenu)
        Me.MainMenu1.MenuItems.Add(Me.EditMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.ViewMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.ToolsMenuItem)
        Me.MainMenu1.MenuItems.Add(Me.calculateMenu)
        Me.MainMenu1.MenuItems.Add(Me.PrintMenuItem)
        '
        'fileMenu
        '
        Me.fileMenu.MenuItems.Add(Me.newFileMenuItem)
        Me.fileMenu.MenuItems.Add(Me.openMenu)
        Me.fileMenu.MenuItems.Add(Me.SaveMenuItem)
        Me.fileMenu.MenuItems.Add(Me.menuItem11)
        Me.fileMenu.MenuItems.Add(Me.ExportMenuItem)
        Me.fileMenu.MenuItems.Add(Me.DeleteMenuItem)
        Me.fileMenu.MenuItems.Add(Me.menuItem3)
        Me.fileMenu.MenuItems.Add(Me.menuItem25)
        Me.fileMenu.MenuItems.Add(Me.menuItem24)
        Me.fileMenu.Text = "ไฟล์"
        '
        'EditMenuItem
        '
        Me.EditMenuItem.MenuItems.Add(Me.menuTotal)
        Me.EditMenuItem.MenuItems.Add(Me.mnBuatPlangSeparate)
        Me.EditMenuItem.MenuItems.Add(Me.mnBuatPlangRamim)
        Me.EditMenuItem.MenuItems.Add(Me.menuItem27)
        Me.EditMenuItem.MenuItems.Add(Me.menuItem28)
        Me.EditMenuItem.MenuItems.Add(Me.renamePlotMenu)
        Me.EditMenuItem.Text = "แปลง"
        '
        'ViewMenuItem
        '
        Me.ViewMenuItem.MenuItems.Add(Me.zoomInMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.zoomOutMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.zoomToggleMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.resetMeasurementMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.panRightMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.panDownMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.pinSearchMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.mnuToggleAskButtons)
        Me.ViewMenuItem.MenuItems.Add(Me.GridMenuItem)
        Me.ViewMenuItem.MenuItems.Add(Me.snapMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.showPointsMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.showNamesMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.showDistancesMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.showAreasMenu)
        Me.ViewMenuItem.MenuItems.Add(Me.seriesCheck)
        Me.ViewMenuItem.MenuItems.Add(Me.table52Check)
        Me.ViewMenuItem.Text = "มุมมอง"
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem9)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem13)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem15)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem17)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem21)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem14)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem22)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem26)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem29)
        Me.ToolsMenuItem.MenuItems.Add(Me.MenuItem30)
        Me.ToolsMenuItem.MenuItems.Add(Me.MenuItem31)
        Me.ToolsMenuItem.MenuItems.Add(Me.MenuItem32)
        Me.ToolsMenuItem.MenuItems.Add(Me.MenuItem33)
        Me.ToolsMenuItem.MenuItems.Add(Me.menuItem7)
        Me.ToolsMenuItem.MenuItems.Add(Me.HelpMenuItem)
        Me.ToolsMenuItem.Text = "คำสั่ง"
        '
        'calculateMenu
        '
        Me.calculateMenu.MenuItems.Add(Me.ClosedTraverseMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.OpenTraverseJobMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.SideShotMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.DetailMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.KnownCoordinatesMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.WalkFormMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.backMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.mainMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.dataMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.computeMenuItem)
        Me.calculateMenu.MenuItems.Add(Me.infoMenuItem)
        Me.calculateMenu.Text = "คำนวณ"
        '
        'PrintMenuItem
        '
        Me.PrintMenuItem.MenuItems.Add(Me.scale500Menu)
        Me.PrintMenuItem.MenuItems.Add(Me.scale1000Menu)
        Me.PrintMenuItem.MenuItems.Add(Me.scale2000Menu)
        Me.PrintMenuItem.MenuItems.Add(Me.scale4000Menu)
        Me.PrintMenuItem.Text = "JPEG"
        '
        'newFileMenuItem
        '
        Me.newFileMenuItem.Text = "งานใหม่"
        '
        'openMenu
        '
        Me.openMenu.Text = "เปิดไฟล์"
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Text = "บันทึก"
        '
        'menuItem11
        '
        Me.menuItem11.Text = "บันทึกเป็น"
        '
        'ExportMenuItem
        '
        Me.ExportMenuItem.Text = "ส่งออกพิกัดหมุด (ชื่อ,N,E)"
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Text = "ลบไฟล์"
        '
        'menuItem3
        '
        Me.menuItem3.Text = "งานเมตร"
        '
        'menuItem25
        '
        Me.menuItem25.Text = "เปลี่ยนเป็นงานเส้น"
        '
        'menuItem24
        '
        Me.menuItem24.Text = "ออกจากโปรแกรม"
        '
        'menuTotal
        '
        Me.menuTotal.Text = "ขึ้นรูปแปลงรวม"
        '
        'mnBuatPlangSeparate
        '
        Me.mnBuatPlangSeparate.Text = "ขึ้นรูปแปลงแยก"
        '
        'mnBuatPlangRamim
        '
        Me.mnBuatPlangRamim.Text = "ขึ้นรูปแปลงคง"
        '
        'menuItem27
        '
        Me.menuItem27.Text = "แก้ไขหมายเลขแปลงแยก"
        '
        'menuItem28
        '
        Me.menuItem28.Text = "ลบแปลง"
        '
        'renamePlotMenu
        '
        Me.renamePlotMenu.Text = "แก้ไขเลขที่ดิน หน้าสำรวจ"
        '
        'zoomInMenuItem
        '
        Me.zoomInMenuItem.Text = "ขยาย"
        '
        'zoomOutMenuItem
        '
        Me.zoomOutMenuItem.Text = "ย่อ"
        '
        'zoomToggleMenuItem
        '
        Me.zoomToggleMenuItem.Text = "ขยายแบบกรอบ"
        '
        'backMenuItem
        '
        Me.backMenuItem.Text = "กลับไปป้อนข้อมูลวงรอบ"
        '
        'resetMeasurementMenuItem
        '
        Me.resetMeasurementMenuItem.Text = "แสดงทั้งหมด"
        '
        'panRightMenu
        '
        Me.panRightMenu.Text = "เลื่อนไปทางขวา"
        '
        'panDownMenu
        '
        Me.panDownMenu.Text = "เลื่อนลง"
        '
        'pinSearchMenu
        '
        Me.pinSearchMenu.Text = "ปิดการค้นหาหมุด"
        '
        'mnuToggleAskButtons
        '
        Me.mnuToggleAskButtons.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
        '
        'GridMenuItem
        '
        Me.GridMenuItem.Text = "ตาราง"
        '
        'snapMenu
        '
        Me.snapMenu.Text = "จับหมุด"
        '
        'showPointsMenu
        '
        Me.showPointsMenu.Text = "แสดงหมุด"
        '
        'showNamesMenu
        '
        Me.showNamesMenu.Text = "แสดงชื่อหมุด"
        '
        'showDistancesMenu
        '
        Me.showDistancesMenu.Text = "แสดงระยะ"
        '
        'showAreasMenu
        '
        Me.showAreasMenu.Text = "แสดงเนื้อที่"
        '
        'seriesCheck
        '
        Me.seriesCheck.Text = "ข้อมูลชุด"
        '
        'table52Check
        '
        Me.table52Check.Text = "ข้อมูลคอลัมน์ 52"
        '
        'menuItem9
        '
        Me.menuItem9.MenuItems.Add(Me.askMenuItem)
        Me.menuItem9.MenuItems.Add(Me.askDistanceMenu)
        Me.menuItem9.MenuItems.Add(Me.coordinateViewMenuItem)
        Me.menuItem9.Text = "ถาม"
        '
        'askMenuItem
        '
        Me.askMenuItem.Text = "ถามมุมกับระยะ"
        '
        'askDistanceMenu
        '
        Me.askDistanceMenu.Text = "ถามระยะ ภาคของทิศ"
        '
        'coordinateViewMenuItem
        '
        Me.coordinateViewMenuItem.Text = "ดูพิกัดหน้าจอ"
        '
        'menuItem13
        '
        Me.menuItem13.MenuItems.Add(Me.mnPen)
        Me.menuItem13.MenuItems.Add(Me.intersectionMenuItem)
        Me.menuItem13.MenuItems.Add(Me.perpendicularMenuItem)
        Me.menuItem13.MenuItems.Add(Me.rightAngleOffsetMenuItem)
        Me.menuItem13.MenuItems.Add(Me.azimuthDistanceMenuItem)
        Me.menuItem13.MenuItems.Add(Me.triangleDistancesMenuItem)
        Me.menuItem13.Text = "สร้างหมุด"
        '
        'mnPen
        '
        Me.mnPen.Text = "วางหมุด"
        '
        'intersectionMenuItem
        '
        Me.intersectionMenuItem.Text = "หาจุดตัดกัน"
        '
        'perpendicularMenuItem
        '
        Me.perpendicularMenuItem.Text = "หาจุดตั้งฉาก"
        '
        'rightAngleOffsetMenuItem
        '
        Me.rightAngleOffsetMenuItem.Text = "หาจุดสกัดฉาก"
        '
        'azimuthDistanceMenuItem
        '
        Me.azimuthDistanceMenuItem.Text = "ภาคทิศกับระยะ"
        '
        'triangleDistancesMenuItem
        '
        Me.triangleDistancesMenuItem.Text = "ด้านสามเหลี่ยม"
        '
        'menuItem15
        '
        Me.menuItem15.MenuItems.Add(Me.oneDotLimitMenuItem)
        Me.menuItem15.MenuItems.Add(Me.twoPointMenuItem)
        Me.menuItem15.Text = "แบ่งแปลง"
        '
        'oneDotLimitMenuItem
        '
        Me.oneDotLimitMenuItem.Text = "จำกัดเนื้อที่1จุด"
        '
        'twoPointMenuItem
        '
        Me.twoPointMenuItem.Text = "จำกัดเนื้อที่ 2 จุด"
        '
        'menuItem17
        '
        Me.menuItem17.MenuItems.Add(Me.onlineIntervalMenuItem)
        Me.menuItem17.MenuItems.Add(Me.onlineWalkMenuItem)
        Me.menuItem17.Text = "Online"
        '
        'onlineIntervalMenuItem
        '
        Me.onlineIntervalMenuItem.Text = "Online ระยะช่วง"
        '
        'onlineWalkMenuItem
        '
        Me.onlineWalkMenuItem.Text = "Online ระยะเดิน"
        '
        'menuItem21
        '
        Me.menuItem21.MenuItems.Add(Me.renameMenuItem)
        Me.menuItem21.MenuItems.Add(Me.moveModeMenuItem)
        Me.menuItem21.MenuItems.Add(Me.deleteModeMenuItem)
        Me.menuItem21.MenuItems.Add(Me.editModeMenuItem)
        Me.menuItem21.Text = "แก้ไขหมุด"
        '
        'renameMenuItem
        '
        Me.renameMenuItem.Text = "เปลี่ยนชื่อหมุด"
        '
        'moveModeMenuItem
        '
        Me.moveModeMenuItem.Text = "ย้ายชื่อหมุด"
        '
        'deleteModeMenuItem
        '
        Me.deleteModeMenuItem.Text = "ลบหมุดหลักเขต"
        '
        'editModeMenuItem
        '
        Me.editModeMenuItem.Text = "แก้ไขมุมระยะโยงยึด"
        '
        'menuItem14
        '
        Me.menuItem14.Text = "-"
        '
        'menuItem22
        '
        Me.menuItem22.Text = "-"
        '
        'menuItem26
        '
        Me.menuItem26.Text = "-"
        '
        'menuItem29
        '
        Me.menuItem29.Text = "-"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "-"
        '
        'MenuItem31
        '
        Me.MenuItem31.Text = "-"
        '
        'MenuItem32
        '
        Me.MenuItem32.Text = "-"
        '
        'MenuItem33
        '
        Me.MenuItem33.Text = "-"
        '
        'menuItem7
        '
        Me.menuItem7.Text = "ผู้ดูแลระบบ"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Text = "วิธีใช้"
        '
        'ClosedTraverseMenuItem
        '
        Me.ClosedTraverseMenuItem.Text = "วงรอบปิด"
        '
        'OpenTraverseJobMenuItem
        '
        Me.OpenTraverseJobMenuItem.Text = "วงรอบเปิด"
        '
        'SideShotMenuItem
        '
        Me.SideShotMenuItem.Text = "หมุดโด่"
        '
        'DetailMenuItem
        '
        Me.DetailMenuItem.Text = "โยงยึดหลักเขต"
        '
        'KnownCoordinatesMenuItem
        '
        Me.KnownCoordinatesMenuItem.Text = "พิกัดฉากสมบูรณ์"
        '
        'WalkFormMenuItem
        '
        Me.WalkFormMenuItem.Text = "Online ระยะเดิน"
        '
        'mainMenuItem
        '
        Me.mainMenuItem.Text = "เมนูหลัก"
        '
        'dataMenuItem
        '
        Me.dataMenuItem.Text = "ข้อมูล"
        '
        'computeMenuItem
        '
        Me.computeMenuItem.Text = "คำนวณ"
        '
        'infoMenuItem
        '
        Me.infoMenuItem.Text = "ข้อมูลโปรแกรม"
        '
        'scale500Menu
        '
        Me.scale500Menu.Text = "1:500"
        '
        'scale1000Menu
        '
        Me.scale1000Menu.Text = "1:1000"
        '
        'scale2000Menu
        '
        Me.scale2000Menu.Text = "1:2000"
        '
        'scale4000Menu
        '
        Me.scale4000Menu.Text = "1:4000"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(0, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(232, 18)
        Me.label1.Text = ""
        '
        'PanelPenColor
        '
        Me.PanelPenColor.Location = New System.Drawing.Point(232, 0)
        Me.PanelPenColor.Name = "PanelPenColor"
        Me.PanelPenColor.Size = New System.Drawing.Size(8, 16)
        Me.PanelPenColor.TabIndex = 20
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(0, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(200, 18)
        Me.label2.Text = ""
        '
        'lblScale
        '
        Me.lblScale.ForeColor = System.Drawing.Color.Blue
        Me.lblScale.Location = New System.Drawing.Point(200, 16)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(40, 18)
        Me.lblScale.Text = "x 1"
        '
        'lblpochange
        '
        Me.lblpochange.Location = New System.Drawing.Point(160, 16)
        Me.lblpochange.Name = "lblpochange"
        Me.lblpochange.Size = New System.Drawing.Size(40, 18)
        Me.lblpochange.Text = ""
        Me.lblpochange.Visible = False
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(196, 0)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(36, 16)
        Me.button1.TabIndex = 21
        Me.button1.Text = "เมตร"
        Me.button1.Visible = False
        '
        'btnnu
        '
        Me.btnnu.Location = New System.Drawing.Point(160, 0)
        Me.btnnu.Name = "btnnu"
        Me.btnnu.Size = New System.Drawing.Size(18, 16)
        Me.btnnu.TabIndex = 22
        Me.btnnu.Text = "+"
        Me.btnnu.Visible = False
        '
        'btnde
        '
        Me.btnde.Location = New System.Drawing.Point(178, 0)
        Me.btnde.Name = "btnde"
        Me.btnde.Size = New System.Drawing.Size(18, 16)
        Me.btnde.TabIndex = 23
        Me.btnde.Text = "-"
        Me.btnde.Visible = False
        '
        'pinSearchTextBox
        '
        Me.pinSearchTextBox.Location = New System.Drawing.Point(0, 32)
        Me.pinSearchTextBox.Name = "pinSearchTextBox"
        Me.pinSearchTextBox.Size = New System.Drawing.Size(90, 21)
        Me.pinSearchTextBox.TabIndex = 121
        '
        'searchButton
        '
        Me.searchButton.Location = New System.Drawing.Point(90, 32)
        Me.searchButton.Name = "searchButton"
        Me.searchButton.Size = New System.Drawing.Size(40, 21)
        Me.searchButton.TabIndex = 24
        Me.searchButton.Text = "ค้นหา"
        '
        'btnfind1
        '
        Me.btnfind1.Location = New System.Drawing.Point(130, 32)
        Me.btnfind1.Name = "btnfind1"
        Me.btnfind1.Size = New System.Drawing.Size(20, 21)
        Me.btnfind1.TabIndex = 25
        Me.btnfind1.Text = "<"
        '
        'btnfind2
        '
        Me.btnfind2.Location = New System.Drawing.Point(150, 32)
        Me.btnfind2.Name = "btnfind2"
        Me.btnfind2.Size = New System.Drawing.Size(20, 21)
        Me.btnfind2.TabIndex = 26
        Me.btnfind2.Text = ">"
        '
        'pinList
        '
        Me.pinList.Location = New System.Drawing.Point(0, 53)
        Me.pinList.Name = "pinList"
        Me.pinList.Size = New System.Drawing.Size(130, 80)
        Me.pinList.TabIndex = 27
        Me.pinList.Visible = False
        '
        'allPinsList
        '
        Me.allPinsList.Location = New System.Drawing.Point(0, 53)
        Me.allPinsList.Name = "itemList"
        Me.allPinsList.Size = New System.Drawing.Size(130, 80)
        Me.allPinsList.TabIndex = 28
        Me.allPinsList.Visible = False
        '
        'PictureBox42
        '
        Me.PictureBox42.Location = New System.Drawing.Point(222, 34)
        Me.PictureBox42.Name = "PictureBox42"
        Me.PictureBox42.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox41
        '
        Me.PictureBox41.Location = New System.Drawing.Point(222, 52)
        Me.PictureBox41.Name = "PictureBox41"
        Me.PictureBox41.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox43
        '
        Me.PictureBox43.Location = New System.Drawing.Point(222, 70)
        Me.PictureBox43.Name = "PictureBox43"
        Me.PictureBox43.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox44
        '
        Me.PictureBox44.Location = New System.Drawing.Point(222, 88)
        Me.PictureBox44.Name = "PictureBox44"
        Me.PictureBox44.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox36
        '
        Me.PictureBox36.Location = New System.Drawing.Point(222, 106)
        Me.PictureBox36.Name = "PictureBox36"
        Me.PictureBox36.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox39
        '
        Me.PictureBox39.Location = New System.Drawing.Point(222, 124)
        Me.PictureBox39.Name = "PictureBox39"
        Me.PictureBox39.Size = New System.Drawing.Size(16, 16)
        '
        'btnCancelCommand
        '
        Me.btnCancelCommand.Location = New System.Drawing.Point(180, 55)
        Me.btnCancelCommand.Name = "btnCal"
        Me.btnCancelCommand.Size = New System.Drawing.Size(60, 20)
        Me.btnCancelCommand.TabIndex = 29
        Me.btnCancelCommand.Text = "ยกเลิก"
        Me.btnCancelCommand.Visible = False
        '
        'btnRestartParcel
        '
        Me.btnRestartParcel.Location = New System.Drawing.Point(120, 55)
        Me.btnRestartParcel.Name = "btnYesPlang"
        Me.btnRestartParcel.Size = New System.Drawing.Size(60, 20)
        Me.btnRestartParcel.TabIndex = 30
        Me.btnRestartParcel.Text = "แปลงใหม่"
        Me.btnRestartParcel.Visible = False
        '
        'ButtonFinish
        '
        Me.ButtonFinish.Location = New System.Drawing.Point(60, 55)
        Me.ButtonFinish.Name = "ButtonFinish"
        Me.ButtonFinish.Size = New System.Drawing.Size(60, 20)
        Me.ButtonFinish.TabIndex = 31
        Me.ButtonFinish.Text = "เสร็จ"
        Me.ButtonFinish.Visible = False
        '
        'HintLabel
        '
        Me.HintLabel.Location = New System.Drawing.Point(0, 250)
        Me.HintLabel.Name = "HintLabel"
        Me.HintLabel.Size = New System.Drawing.Size(240, 18)
        Me.HintLabel.Text = ""
        Me.HintLabel.Visible = False
        '
        'ZoomLabel
        '
        Me.ZoomLabel.Location = New System.Drawing.Point(0, 250)
        Me.ZoomLabel.Name = "ZoomLabel"
        Me.ZoomLabel.Size = New System.Drawing.Size(240, 18)
        Me.ZoomLabel.Text = ""
        Me.ZoomLabel.Visible = False
        '
        'InfoLabel
        '
        Me.InfoLabel.Location = New System.Drawing.Point(0, 234)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(240, 18)
        Me.InfoLabel.Text = ""
        Me.InfoLabel.Visible = False
        '
        'r1
        '
        Me.r1.BackColor = System.Drawing.Color.LightGray
        Me.r1.Location = New System.Drawing.Point(60, 78)
        Me.r1.Name = "r1"
        Me.r1.Size = New System.Drawing.Size(56, 18)
        Me.r1.Text = "จุดที่ 1"
        Me.r1.Visible = False
        '
        'r2
        '
        Me.r2.BackColor = System.Drawing.Color.LightGray
        Me.r2.Location = New System.Drawing.Point(124, 78)
        Me.r2.Name = "r2"
        Me.r2.Size = New System.Drawing.Size(56, 18)
        Me.r2.Text = "จุดที่ 2"
        Me.r2.Visible = False
        '
        'picAskStep1
        '
        Me.picAskStep1.Location = New System.Drawing.Point(0, 78)
        Me.picAskStep1.Name = "picAskStep1"
        Me.picAskStep1.Size = New System.Drawing.Size(16, 16)
        Me.picAskStep1.Visible = False
        '
        'picAskStep2
        '
        Me.picAskStep2.Location = New System.Drawing.Point(16, 78)
        Me.picAskStep2.Name = "picAskStep2"
        Me.picAskStep2.Size = New System.Drawing.Size(16, 16)
        Me.picAskStep2.Visible = False
        '
        'picAskStep3
        '
        Me.picAskStep3.Location = New System.Drawing.Point(32, 78)
        Me.picAskStep3.Name = "picAskStep3"
        Me.picAskStep3.Size = New System.Drawing.Size(16, 16)
        Me.picAskStep3.Visible = False
        '
        'picStepMarker
        '
        Me.picStepMarker.Location = New System.Drawing.Point(48, 78)
        Me.picStepMarker.Name = "picStepMarker"
        Me.picStepMarker.Size = New System.Drawing.Size(16, 16)
        Me.picStepMarker.Visible = False
        '
        'LoadProgressBar
        '
        Me.LoadProgressBar.Location = New System.Drawing.Point(0, 250)
        Me.LoadProgressBar.Name = "LoadProgressBar"
        Me.LoadProgressBar.Size = New System.Drawing.Size(240, 16)
        Me.LoadProgressBar.Visible = False
        '
        'pnlTotal
        '
        Me.pnlTotal.Controls.Add(Me.lblTotal)
        Me.pnlTotal.Location = New System.Drawing.Point(0, 214)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.Size = New System.Drawing.Size(240, 20)
        Me.pnlTotal.TabIndex = 32
        Me.pnlTotal.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(2, 2)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(236, 18)
        Me.lblTotal.Text = ""
        Me.lblTotal.Visible = False
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(0, 234)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(80, 18)
        Me.label3.Text = ""
        Me.label3.Visible = False
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(80, 234)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(80, 18)
        Me.label4.Text = ""
        Me.label4.Visible = False
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(160, 234)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(80, 18)
        Me.label5.Text = ""
        Me.label5.Visible = False
        '
        'PanelABD
        '
        Me.PanelABD.Location = New System.Drawing.Point(0, 200)
        Me.PanelABD.Name = "PanelABD"
        Me.PanelABD.Size = New System.Drawing.Size(240, 14)
        Me.PanelABD.TabIndex = 33
        Me.PanelABD.Visible = False
        '
        'workPanel
        '
        Me.workPanel.Location = New System.Drawing.Point(0, 0)
        Me.workPanel.Name = "workPanel"
        Me.workPanel.Size = New System.Drawing.Size(0, 0)
        Me.workPanel.TabIndex = 34
        Me.workPanel.Visible = False
        '
        'CanvasPicture
        '
        Me.CanvasPicture.Location = New System.Drawing.Point(0, 32)
        Me.CanvasPicture.Name = "CanvasPicture"
        Me.CanvasPicture.Size = New System.Drawing.Size(239, 235)
        Me.CanvasPicture.Visible = False
        '
        'also
        '
        Me.toolbarPanel1.Location = New System.Drawing.Point(0, 268)
        Me.toolbarPanel1.Name = "also"
        Me.toolbarPanel1.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel1.TabIndex = 35
        '
        'toolbarPanel2
        '
        Me.toolbarPanel2.Location = New System.Drawing.Point(30, 268)
        Me.toolbarPanel2.Name = "also2"
        Me.toolbarPanel2.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel2.TabIndex = 36
        '
        'toolbarPanel3
        '
        Me.toolbarPanel3.Location = New System.Drawing.Point(60, 268)
        Me.toolbarPanel3.Name = "also3"
        Me.toolbarPanel3.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel3.TabIndex = 37
        '
        'toolbarPanel4
        '
        Me.toolbarPanel4.Location = New System.Drawing.Point(90, 268)
        Me.toolbarPanel4.Name = "also4"
        Me.toolbarPanel4.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel4.TabIndex = 38
        '
        'toolbarPanel5
        '
        Me.toolbarPanel5.Location = New System.Drawing.Point(120, 268)
        Me.toolbarPanel5.Name = "also5"
        Me.toolbarPanel5.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel5.TabIndex = 39
        '
        'toolbarPanel6
        '
        Me.toolbarPanel6.Location = New System.Drawing.Point(150, 268)
        Me.toolbarPanel6.Name = "also6"
        Me.toolbarPanel6.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel6.TabIndex = 40
        '
        'toolbarPanel7
        '
        Me.toolbarPanel7.Location = New System.Drawing.Point(180, 268)
        Me.toolbarPanel7.Name = "also7"
        Me.toolbarPanel7.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel7.TabIndex = 41
        '
        'toolbarPanel8
        '
        Me.toolbarPanel8.Location = New System.Drawing.Point(210, 268)
        Me.toolbarPanel8.Name = "also8"
        Me.toolbarPanel8.Size = New System.Drawing.Size(30, 26)
        Me.toolbarPanel8.TabIndex = 42
        '
        'btnup
        '
        Me.btnup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnup.Location = New System.Drawing.Point(0, 268)
        Me.btnup.Name = "btnup"
        Me.btnup.Size = New System.Drawing.Size(17, 26)
        '
        'btndown
        '
        Me.btndown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btndown.Location = New System.Drawing.Point(17, 268)
        Me.btndown.Name = "btndown"
        Me.btndown.Size = New System.Drawing.Size(17, 26)
        '
        'btnleft
        '
        Me.btnleft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnleft.Location = New System.Drawing.Point(34, 268)
        Me.btnleft.Name = "btnleft"
        Me.btnleft.Size = New System.Drawing.Size(17, 26)
        '
        'btnright
        '
        Me.btnright.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnright.Location = New System.Drawing.Point(51, 268)
        Me.btnright.Name = "btnright"
        Me.btnright.Size = New System.Drawing.Size(17, 26)
        '
        'btnin
        '
        Me.btnin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnin.Location = New System.Drawing.Point(68, 268)
        Me.btnin.Name = "btnin"
        Me.btnin.Size = New System.Drawing.Size(17, 26)
        '
        'btnout
        '
        Me.btnout.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnout.Location = New System.Drawing.Point(85, 268)
        Me.btnout.Name = "btnout"
        Me.btnout.Size = New System.Drawing.Size(17, 26)
        '
        'btnbox
        '
        Me.btnbox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnbox.Location = New System.Drawing.Point(102, 268)
        Me.btnbox.Name = "btnbox"
        Me.btnbox.Size = New System.Drawing.Size(17, 26)
        '
        'btnbackview
        '
        Me.btnbackview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnbackview.Location = New System.Drawing.Point(119, 268)
        Me.btnbackview.Name = "btnbackview"
        Me.btnbackview.Size = New System.Drawing.Size(17, 26)
        '
        'backview3
        '
        Me.backview3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.backview3.Location = New System.Drawing.Point(136, 268)
        Me.backview3.Name = "backview3"
        Me.backview3.Size = New System.Drawing.Size(17, 26)
        '
        'askangle
        '
        Me.askangle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.askangle.Location = New System.Drawing.Point(153, 268)
        Me.askangle.Name = "askangle"
        Me.askangle.Size = New System.Drawing.Size(17, 26)
        '
        'askdist
        '
        Me.askdist.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.askdist.Location = New System.Drawing.Point(170, 268)
        Me.askdist.Name = "askdist"
        Me.askdist.Size = New System.Drawing.Size(17, 26)
        '
        'btnlabel
        '
        Me.btnlabel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnlabel.Location = New System.Drawing.Point(187, 268)
        Me.btnlabel.Name = "btnlabel"
        Me.btnlabel.Size = New System.Drawing.Size(17, 26)
        '
        'btncacculator
        '
        Me.btncacculator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btncacculator.Location = New System.Drawing.Point(204, 268)
        Me.btncacculator.Name = "btncacculator"
        Me.btncacculator.Size = New System.Drawing.Size(17, 26)
        '
        'btnmove
        '
        Me.btnmove.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnmove.Location = New System.Drawing.Point(221, 268)
        Me.btnmove.Name = "btnmove"
        Me.btnmove.Size = New System.Drawing.Size(17, 26)
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.Color.Orange
        Me.panel1.Location = New System.Drawing.Point(170, 268)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(17, 26)
        Me.panel1.TabIndex = 43
        Me.panel1.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Orange
        Me.Panel3.Location = New System.Drawing.Point(153, 268)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(17, 26)
        Me.Panel3.TabIndex = 44
        Me.Panel3.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Orange
        Me.Panel4.Location = New System.Drawing.Point(187, 268)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(17, 26)
        Me.Panel4.TabIndex = 45
        Me.Panel4.Visible = False
        '
        'pnlInput
        '
        Me.pnlInput.Controls.Add(Me.Button9)
        Me.pnlInput.Controls.Add(Me.TextBox3)
        Me.pnlInput.Controls.Add(Me.LabelPasswordHint)
        Me.pnlInput.Controls.Add(Me.Button10)
        Me.pnlInput.Controls.Add(Me.TextBoxPassword)
        Me.pnlInput.Controls.Add(Me.LabelPassword)
        Me.pnlInput.Controls.Add(Me.Label20)
        Me.pnlInput.Controls.Add(Me.Label21)
        Me.pnlInput.Controls.Add(Me.btnsetangle)
        Me.pnlInput.Controls.Add(Me.LabelInfoB)
        Me.pnlInput.Controls.Add(Me.BTAng)
        Me.pnlInput.Controls.Add(Me.NG)
        Me.pnlInput.Controls.Add(Me.lblAutoNumber)
        Me.pnlInput.Controls.Add(Me.lbl_Y)
        Me.pnlInput.Controls.Add(Me.lbl_X)
        Me.pnlInput.Controls.Add(Me.PTName)
        Me.pnlInput.Controls.Add(Me.txtY)
        Me.pnlInput.Controls.Add(Me.txtDistAz)
        Me.pnlInput.Controls.Add(Me.txtAngDist)
        Me.pnlInput.Controls.Add(Me.dis_text)
        Me.pnlInput.Controls.Add(Me.btnCancel)
        Me.pnlInput.Controls.Add(Me.btnNext)
        Me.pnlInput.Controls.Add(Me.AddPointButton)
        Me.pnlInput.Controls.Add(Me.ActionButton)
        Me.pnlInput.Controls.Add(Me.ButtonBack)
        Me.pnlInput.Controls.Add(Me.SecondInputTextBox)
        Me.pnlInput.Controls.Add(Me.lblField3)
        Me.pnlInput.Controls.Add(Me.lblScaleField2)
        Me.pnlInput.Controls.Add(Me.txtField2)
        Me.pnlInput.Controls.Add(Me.lblField2)
        Me.pnlInput.Controls.Add(Me.btadd)
        Me.pnlInput.Controls.Add(Me.lblScaleField1)
        Me.pnlInput.Controls.Add(Me.InputTextBox)
        Me.pnlInput.Controls.Add(Me.lblField1)
        Me.pnlInput.Controls.Add(Me.PictureBox8)
        Me.pnlInput.Controls.Add(Me.PictureBox7)
        Me.pnlInput.Controls.Add(Me.PictureBox6)
        Me.pnlInput.Controls.Add(Me.PictureBox5)
        Me.pnlInput.Controls.Add(Me.Label6)
        Me.pnlInput.Controls.Add(Me.TitleLabel)
        Me.pnlInput.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlInput.Location = New System.Drawing.Point(0, 76)
        Me.pnlInput.Name = "pnlInput"
        Me.pnlInput.Size = New System.Drawing.Size(240, 192)
        Me.pnlInput.TabIndex = 1
        Me.pnlInput.Visible = False
        '
        'TitleLabel
        '
        Me.TitleLabel.Location = New System.Drawing.Point(2, 2)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(160, 18)
        Me.TitleLabel.Text = "กรุณาป้อนข้อมูล"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(2, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 18)
        Me.Label6.Text = ""
        Me.Label6.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(166, 2)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(184, 2)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(202, 2)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox8
        '
        Me.PictureBox8.Location = New System.Drawing.Point(220, 2)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(16, 16)
        '
        'lblField1
        '
        Me.lblField1.Location = New System.Drawing.Point(2, 22)
        Me.lblField1.Name = "lblField1"
        Me.lblField1.Size = New System.Drawing.Size(70, 18)
        Me.lblField1.Text = ""
        '
        'InputTextBox
        '
        Me.InputTextBox.Location = New System.Drawing.Point(74, 20)
        Me.InputTextBox.Name = "InputTextBox"
        Me.InputTextBox.Size = New System.Drawing.Size(100, 21)
        Me.InputTextBox.TabIndex = 2
        '
        'lblScaleField1
        '
        Me.lblScaleField1.Location = New System.Drawing.Point(176, 22)
        Me.lblScaleField1.Name = "lblScaleField1"
        Me.lblScaleField1.Size = New System.Drawing.Size(30, 18)
        Me.lblScaleField1.Text = "/40"
        Me.lblScaleField1.Visible = False
        '
        'btadd
        '
        Me.btadd.Location = New System.Drawing.Point(208, 20)
        Me.btadd.Name = "btadd"
        Me.btadd.Size = New System.Drawing.Size(30, 21)
        Me.btadd.TabIndex = 3
        Me.btadd.Text = "เพิ่ม"
        '
        'lblField2
        '
        Me.lblField2.Location = New System.Drawing.Point(2, 44)
        Me.lblField2.Name = "lblField2"
        Me.lblField2.Size = New System.Drawing.Size(70, 18)
        Me.lblField2.Text = ""
        '
        'txtField2
        '
        Me.txtField2.Location = New System.Drawing.Point(74, 42)
        Me.txtField2.Name = "txtField2"
        Me.txtField2.Size = New System.Drawing.Size(100, 21)
        Me.txtField2.TabIndex = 4
        '
        'lblScaleField2
        '
        Me.lblScaleField2.Location = New System.Drawing.Point(176, 44)
        Me.lblScaleField2.Name = "lblScaleField2"
        Me.lblScaleField2.Size = New System.Drawing.Size(30, 18)
        Me.lblScaleField2.Text = "/40"
        Me.lblScaleField2.Visible = False
        '
        'lblField3
        '
        Me.lblField3.Location = New System.Drawing.Point(2, 66)
        Me.lblField3.Name = "lblField3"
        Me.lblField3.Size = New System.Drawing.Size(70, 18)
        Me.lblField3.Text = ""
        Me.lblField3.Visible = False
        '
        'SecondInputTextBox
        '
        Me.SecondInputTextBox.Location = New System.Drawing.Point(74, 64)
        Me.SecondInputTextBox.Name = "SecondInputTextBox"
        Me.SecondInputTextBox.Size = New System.Drawing.Size(100, 21)
        Me.SecondInputTextBox.TabIndex = 5
        Me.SecondInputTextBox.Visible = False
        '
        'ButtonBack
        '
        Me.ButtonBack.Location = New System.Drawing.Point(176, 64)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(60, 22)
        Me.ButtonBack.TabIndex = 6
        Me.ButtonBack.Text = "ย้อนกลับ"
        '
        'ActionButton
        '
        Me.ActionButton.Location = New System.Drawing.Point(2, 88)
        Me.ActionButton.Name = "ActionButton"
        Me.ActionButton.Size = New System.Drawing.Size(56, 22)
        Me.ActionButton.TabIndex = 7
        Me.ActionButton.Text = "ตกลง"
        '
        'AddPointButton
        '
        Me.AddPointButton.Location = New System.Drawing.Point(60, 88)
        Me.AddPointButton.Name = "AddPointButton"
        Me.AddPointButton.Size = New System.Drawing.Size(56, 22)
        Me.AddPointButton.TabIndex = 8
        Me.AddPointButton.Text = "เพิ่มหมุด"
        Me.AddPointButton.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(118, 88)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(56, 22)
        Me.btnNext.TabIndex = 9
        Me.btnNext.Text = "ต่อไป"
        Me.btnNext.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(176, 88)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 22)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "ยกเลิก"
        '
        'dis_text
        '
        Me.dis_text.Location = New System.Drawing.Point(74, 42)
        Me.dis_text.Name = "dis_text"
        Me.dis_text.Size = New System.Drawing.Size(100, 21)
        Me.dis_text.TabIndex = 11
        Me.dis_text.Visible = False
        '
        'txtAngDist
        '
        Me.txtAngDist.Location = New System.Drawing.Point(74, 42)
        Me.txtAngDist.Name = "txtAngDist"
        Me.txtAngDist.Size = New System.Drawing.Size(100, 21)
        Me.txtAngDist.TabIndex = 12
        Me.txtAngDist.Visible = False
        '
        'txtDistAz
        '
        Me.txtDistAz.Location = New System.Drawing.Point(74, 42)
        Me.txtDistAz.Name = "txtDistAz"
        Me.txtDistAz.Size = New System.Drawing.Size(100, 21)
        Me.txtDistAz.TabIndex = 13
        Me.txtDistAz.Visible = False
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(74, 42)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(100, 21)
        Me.txtY.TabIndex = 14
        Me.txtY.Visible = False
        '
        'PTName
        '
        Me.PTName.Location = New System.Drawing.Point(74, 20)
        Me.PTName.Name = "PTName"
        Me.PTName.Size = New System.Drawing.Size(100, 21)
        Me.PTName.TabIndex = 15
        Me.PTName.Visible = False
        '
        'lbl_X
        '
        Me.lbl_X.Location = New System.Drawing.Point(2, 22)
        Me.lbl_X.Name = "lbl_X"
        Me.lbl_X.Size = New System.Drawing.Size(60, 18)
        Me.lbl_X.Text = ""
        Me.lbl_X.Visible = False
        '
        'lbl_Y
        '
        Me.lbl_Y.Location = New System.Drawing.Point(2, 44)
        Me.lbl_Y.Name = "lbl_Y"
        Me.lbl_Y.Size = New System.Drawing.Size(60, 18)
        Me.lbl_Y.Text = ""
        Me.lbl_Y.Visible = False
        '
        'lblAutoNumber
        '
        Me.lblAutoNumber.Location = New System.Drawing.Point(176, 66)
        Me.lblAutoNumber.Name = "lblAutoNumber"
        Me.lblAutoNumber.Size = New System.Drawing.Size(60, 18)
        Me.lblAutoNumber.Text = ""
        Me.lblAutoNumber.Visible = False
        '
        'NG
        '
        Me.NG.Location = New System.Drawing.Point(176, 22)
        Me.NG.Name = "NG"
        Me.NG.Size = New System.Drawing.Size(60, 18)
        Me.NG.Text = ""
        Me.NG.Visible = False
        '
        'BTAng
        '
        Me.BTAng.Location = New System.Drawing.Point(176, 44)
        Me.BTAng.Name = "BTAng"
        Me.BTAng.Size = New System.Drawing.Size(60, 18)
        Me.BTAng.Text = ""
        Me.BTAng.Visible = False
        '
        'LabelInfoB
        '
        Me.LabelInfoB.Location = New System.Drawing.Point(2, 112)
        Me.LabelInfoB.Name = "LabelInfoB"
        Me.LabelInfoB.Size = New System.Drawing.Size(60, 18)
        Me.LabelInfoB.Text = ""
        Me.LabelInfoB.Visible = False
        '
        'btnsetangle
        '
        Me.btnsetangle.Location = New System.Drawing.Point(118, 112)
        Me.btnsetangle.Name = "btnsetangle"
        Me.btnsetangle.Size = New System.Drawing.Size(56, 22)
        Me.btnsetangle.TabIndex = 16
        Me.btnsetangle.Text = "ตั้งมุม"
        Me.btnsetangle.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(2, 114)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(236, 18)
        Me.Label21.Text = ""
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(2, 130)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(236, 18)
        Me.Label20.Text = ""
        Me.Label20.Visible = False
        '
        'LabelPassword
        '
        Me.LabelPassword.Location = New System.Drawing.Point(2, 150)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(70, 18)
        Me.LabelPassword.Text = "รหัสผ่าน"
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Location = New System.Drawing.Point(74, 148)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxPassword.TabIndex = 0
        Me.TextBoxPassword.Visible = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(176, 148)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(60, 22)
        Me.Button10.TabIndex = 17
        Me.Button10.Text = "ลงทะเบียน"
        Me.Button10.Visible = False
        '
        'LabelPasswordHint
        '
        Me.LabelPasswordHint.Location = New System.Drawing.Point(2, 172)
        Me.LabelPasswordHint.Name = "LabelPasswordHint"
        Me.LabelPasswordHint.Size = New System.Drawing.Size(70, 18)
        Me.LabelPasswordHint.Text = ""
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(74, 170)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 21)
        Me.TextBox3.TabIndex = 18
        '
        'Button9
        '
        Me.Button9.Enabled = False
        Me.Button9.Location = New System.Drawing.Point(176, 170)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(60, 22)
        Me.Button9.TabIndex = 19
        Me.Button9.Text = "ตกลง"
        '
        'findStationPanel
        '
        Me.findStationPanel.Controls.Add(Me.btnfindok)
        Me.findStationPanel.Controls.Add(Me.btnfindstation)
        Me.findStationPanel.Controls.Add(Me.findRightButton)
        Me.findStationPanel.Controls.Add(Me.findLeftButton)
        Me.findStationPanel.Controls.Add(Me.findAngleTextBox)
        Me.findStationPanel.Controls.Add(Me.lblScaleFind2)
        Me.findStationPanel.Controls.Add(Me.findDist2TextBox)
        Me.findStationPanel.Controls.Add(Me.lblScaleFind1)
        Me.findStationPanel.Controls.Add(Me.findDist1TextBox)
        Me.findStationPanel.Controls.Add(Me.findStationLabel)
        Me.findStationPanel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.findStationPanel.Location = New System.Drawing.Point(0, 120)
        Me.findStationPanel.Name = "visidetailly"
        Me.findStationPanel.Size = New System.Drawing.Size(240, 148)
        Me.findStationPanel.TabIndex = 46
        Me.findStationPanel.Visible = False
        '
        'findStationLabel
        '
        Me.findStationLabel.Location = New System.Drawing.Point(2, 2)
        Me.findStationLabel.Name = "askydetail"
        Me.findStationLabel.Size = New System.Drawing.Size(236, 18)
        Me.findStationLabel.Text = "หาพิกัดจุดตั้งกล้อง"
        '
        'findDist1TextBox
        '
        Me.findDist1TextBox.Location = New System.Drawing.Point(74, 20)
        Me.findDist1TextBox.Name = "wideinst"
        Me.findDist1TextBox.Size = New System.Drawing.Size(100, 21)
        Me.findDist1TextBox.TabIndex = 47
        '
        'lblScaleFind1
        '
        Me.lblScaleFind1.Location = New System.Drawing.Point(176, 22)
        Me.lblScaleFind1.Name = "lblScaleFind1"
        Me.lblScaleFind1.Size = New System.Drawing.Size(30, 18)
        Me.lblScaleFind1.Text = "/40"
        '
        'findDist2TextBox
        '
        Me.findDist2TextBox.Location = New System.Drawing.Point(74, 42)
        Me.findDist2TextBox.Name = "idthry"
        Me.findDist2TextBox.Size = New System.Drawing.Size(100, 21)
        Me.findDist2TextBox.TabIndex = 48
        '
        'lblScaleFind2
        '
        Me.lblScaleFind2.Location = New System.Drawing.Point(176, 44)
        Me.lblScaleFind2.Name = "lblScaleFind2"
        Me.lblScaleFind2.Size = New System.Drawing.Size(30, 18)
        Me.lblScaleFind2.Text = "/40"
        '
        'findAngleTextBox
        '
        Me.findAngleTextBox.Location = New System.Drawing.Point(74, 64)
        Me.findAngleTextBox.Name = "height1"
        Me.findAngleTextBox.Size = New System.Drawing.Size(100, 21)
        Me.findAngleTextBox.TabIndex = 49
        '
        'findLeftButton
        '
        Me.findLeftButton.Location = New System.Drawing.Point(2, 90)
        Me.findLeftButton.Name = "KAllSave"
        Me.findLeftButton.Size = New System.Drawing.Size(56, 22)
        Me.findLeftButton.TabIndex = 50
        Me.findLeftButton.Text = "ซ้าย"
        '
        'findRightButton
        '
        Me.findRightButton.Location = New System.Drawing.Point(60, 90)
        Me.findRightButton.Name = "EXS"
        Me.findRightButton.Size = New System.Drawing.Size(56, 22)
        Me.findRightButton.TabIndex = 51
        Me.findRightButton.Text = "ขวา"
        '
        'btnfindstation
        '
        Me.btnfindstation.Location = New System.Drawing.Point(118, 90)
        Me.btnfindstation.Name = "btnfindstation"
        Me.btnfindstation.Size = New System.Drawing.Size(56, 22)
        Me.btnfindstation.TabIndex = 52
        Me.btnfindstation.Text = "คำนวณ"
        '
        'btnfindok
        '
        Me.btnfindok.Location = New System.Drawing.Point(176, 90)
        Me.btnfindok.Name = "btnfindok"
        Me.btnfindok.Size = New System.Drawing.Size(60, 22)
        Me.btnfindok.TabIndex = 53
        Me.btnfindok.Text = "ตกลง"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.hide_panel_button)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Controls.Add(Me.Button7)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.settings)
        Me.Panel2.Controls.Add(Me.btnToggleAllButtons)
        Me.Panel2.Controls.Add(Me.scaleFourTextBox)
        Me.Panel2.Controls.Add(Me.scaleThreeTextBox)
        Me.Panel2.Controls.Add(Me.scaleTwoTextBox)
        Me.Panel2.Controls.Add(Me.scaleOneTextBox)
        Me.Panel2.Controls.Add(Me.UnitComboBox)
        Me.Panel2.Controls.Add(Me.optionLabel3)
        Me.Panel2.Controls.Add(Me.optionLabel2)
        Me.Panel2.Controls.Add(Me.optionLabel1)
        Me.Panel2.Controls.Add(Me.chk35)
        Me.Panel2.Controls.Add(Me.chk28)
        Me.Panel2.Controls.Add(Me.chk27)
        Me.Panel2.Controls.Add(Me.chk22)
        Me.Panel2.Controls.Add(Me.rotateuse)
        Me.Panel2.Controls.Add(Me.Panel_alpha)
        Me.Panel2.Controls.Add(Me.MenuItem63)
        Me.Panel2.Controls.Add(Me.MenuItem62)
        Me.Panel2.Controls.Add(Me.MenuItem61)
        Me.Panel2.Controls.Add(Me.MenuItem53)
        Me.Panel2.Controls.Add(Me.MenuItem52)
        Me.Panel2.Controls.Add(Me.MenuItem51)
        Me.Panel2.Controls.Add(Me.MenuItem50)
        Me.Panel2.Controls.Add(Me.MenuItem49)
        Me.Panel2.Controls.Add(Me.MenuItem48)
        Me.Panel2.Controls.Add(Me.MenuItem47)
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Location = New System.Drawing.Point(0, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 236)
        Me.Panel2.TabIndex = 54
        Me.Panel2.Visible = False
        '
        'MenuItem47
        '
        Me.MenuItem47.Checked = True
        Me.MenuItem47.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem47.Location = New System.Drawing.Point(2, 2)
        Me.MenuItem47.Name = "MenuItem47"
        Me.MenuItem47.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem47.TabIndex = 55
        Me.MenuItem47.Text = "เส้นวงรอบ"
        '
        'MenuItem48
        '
        Me.MenuItem48.Checked = True
        Me.MenuItem48.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem48.Location = New System.Drawing.Point(2, 22)
        Me.MenuItem48.Name = "MenuItem48"
        Me.MenuItem48.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem48.TabIndex = 56
        Me.MenuItem48.Text = "ชื่อหมุดวงรอบ"
        '
        'MenuItem49
        '
        Me.MenuItem49.Checked = True
        Me.MenuItem49.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem49.Location = New System.Drawing.Point(2, 42)
        Me.MenuItem49.Name = "MenuItem49"
        Me.MenuItem49.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem49.TabIndex = 57
        Me.MenuItem49.Text = "เส้นโยงยึด"
        '
        'MenuItem50
        '
        Me.MenuItem50.Checked = True
        Me.MenuItem50.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem50.Location = New System.Drawing.Point(2, 62)
        Me.MenuItem50.Name = "MenuItem50"
        Me.MenuItem50.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem50.TabIndex = 58
        Me.MenuItem50.Text = "วงกลมหลักเขต"
        '
        'MenuItem51
        '
        Me.MenuItem51.Location = New System.Drawing.Point(2, 82)
        Me.MenuItem51.Name = "MenuItem51"
        Me.MenuItem51.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem51.TabIndex = 59
        Me.MenuItem51.Text = "หมุดโด่"
        '
        'MenuItem52
        '
        Me.MenuItem52.Checked = True
        Me.MenuItem52.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem52.Location = New System.Drawing.Point(2, 102)
        Me.MenuItem52.Name = "MenuItem52"
        Me.MenuItem52.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem52.TabIndex = 60
        Me.MenuItem52.Text = "ชื่อหลักเขต"
        '
        'MenuItem53
        '
        Me.MenuItem53.Checked = True
        Me.MenuItem53.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem53.Location = New System.Drawing.Point(2, 122)
        Me.MenuItem53.Name = "MenuItem53"
        Me.MenuItem53.Size = New System.Drawing.Size(116, 20)
        Me.MenuItem53.TabIndex = 61
        Me.MenuItem53.Text = "แปลงที่ดิน"
        '
        'MenuItem61
        '
        Me.MenuItem61.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuItem61.Location = New System.Drawing.Point(122, 2)
        Me.MenuItem61.Name = "MenuItem61"
        Me.MenuItem61.Size = New System.Drawing.Size(116, 22)
        Me.MenuItem61.TabIndex = 62
        Me.MenuItem61.Text = "แปลงรวม"
        '
        'MenuItem62
        '
        Me.MenuItem62.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuItem62.Location = New System.Drawing.Point(122, 26)
        Me.MenuItem62.Name = "MenuItem62"
        Me.MenuItem62.Size = New System.Drawing.Size(116, 22)
        Me.MenuItem62.TabIndex = 63
        Me.MenuItem62.Text = "แปลงแยก"
        '
        'MenuItem63
        '
        Me.MenuItem63.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuItem63.Location = New System.Drawing.Point(122, 50)
        Me.MenuItem63.Name = "MenuItem63"
        Me.MenuItem63.Size = New System.Drawing.Size(116, 22)
        Me.MenuItem63.TabIndex = 64
        Me.MenuItem63.Text = "แปลงคง"
        '
        'Panel_alpha
        '
        Me.Panel_alpha.Controls.Add(Me.MenuItem60)
        Me.Panel_alpha.Controls.Add(Me.TextBox_alpha)
        Me.Panel_alpha.Location = New System.Drawing.Point(122, 74)
        Me.Panel_alpha.Name = "Panel_alpha"
        Me.Panel_alpha.Size = New System.Drawing.Size(116, 26)
        Me.Panel_alpha.TabIndex = 65
        Me.Panel_alpha.Visible = False
        '
        'TextBox_alpha
        '
        Me.TextBox_alpha.Location = New System.Drawing.Point(0, 2)
        Me.TextBox_alpha.Name = "TextBox_alpha"
        Me.TextBox_alpha.Size = New System.Drawing.Size(60, 21)
        Me.TextBox_alpha.TabIndex = 66
        '
        'MenuItem60
        '
        Me.MenuItem60.Location = New System.Drawing.Point(62, 2)
        Me.MenuItem60.Name = "MenuItem60"
        Me.MenuItem60.Size = New System.Drawing.Size(52, 22)
        Me.MenuItem60.TabIndex = 67
        Me.MenuItem60.Text = "ตกลง"
        '
        'rotateuse
        '
        Me.rotateuse.Location = New System.Drawing.Point(122, 102)
        Me.rotateuse.Name = "rotateuse"
        Me.rotateuse.Size = New System.Drawing.Size(116, 20)
        Me.rotateuse.TabIndex = 68
        Me.rotateuse.Text = "หมุนภาพ"
        '
        'chk22
        '
        Me.chk22.Location = New System.Drawing.Point(122, 122)
        Me.chk22.Name = "chk22"
        Me.chk22.Size = New System.Drawing.Size(116, 20)
        Me.chk22.TabIndex = 69
        Me.chk22.Text = "ป้อนมุมระยะ"
        '
        'chk27
        '
        Me.chk27.Location = New System.Drawing.Point(122, 142)
        Me.chk27.Name = "chk27"
        Me.chk27.Size = New System.Drawing.Size(116, 20)
        Me.chk27.TabIndex = 70
        Me.chk27.Text = "ป้ายชื่อแปลง"
        '
        'chk28
        '
        Me.chk28.Location = New System.Drawing.Point(122, 142)
        Me.chk28.Name = "chk28"
        Me.chk28.Size = New System.Drawing.Size(116, 20)
        Me.chk28.TabIndex = 71
        Me.chk28.Text = "ป้ายชื่อแปลง"
        Me.chk28.Visible = False
        '
        'chk35
        '
        Me.chk35.Location = New System.Drawing.Point(122, 162)
        Me.chk35.Name = "chk35"
        Me.chk35.Size = New System.Drawing.Size(116, 20)
        Me.chk35.TabIndex = 72
        Me.chk35.Text = "แผงคำสั่ง"
        '
        'optionLabel1
        '
        Me.optionLabel1.Location = New System.Drawing.Point(2, 144)
        Me.optionLabel1.Name = "optionLabel1"
        Me.optionLabel1.Size = New System.Drawing.Size(116, 18)
        Me.optionLabel1.Text = ""
        '
        'optionLabel2
        '
        Me.optionLabel2.Location = New System.Drawing.Point(2, 160)
        Me.optionLabel2.Name = "optionLabel2"
        Me.optionLabel2.Size = New System.Drawing.Size(116, 18)
        Me.optionLabel2.Text = ""
        '
        'optionLabel3
        '
        Me.optionLabel3.Location = New System.Drawing.Point(2, 176)
        Me.optionLabel3.Name = "optionLabel3"
        Me.optionLabel3.Size = New System.Drawing.Size(116, 18)
        Me.optionLabel3.Text = ""
        '
        'UnitComboBox
        '
        Me.UnitComboBox.Location = New System.Drawing.Point(2, 194)
        Me.UnitComboBox.Name = "UnitComboBox"
        Me.UnitComboBox.Size = New System.Drawing.Size(116, 22)
        Me.UnitComboBox.TabIndex = 73
        '
        'scaleOneTextBox
        '
        Me.scaleOneTextBox.Location = New System.Drawing.Point(122, 184)
        Me.scaleOneTextBox.Name = "scaleOneButton"
        Me.scaleOneTextBox.Size = New System.Drawing.Size(29, 21)
        Me.scaleOneTextBox.TabIndex = 74
        '
        'scaleTwoTextBox
        '
        Me.scaleTwoTextBox.Location = New System.Drawing.Point(151, 184)
        Me.scaleTwoTextBox.Name = "scaleTwoButton"
        Me.scaleTwoTextBox.Size = New System.Drawing.Size(29, 21)
        Me.scaleTwoTextBox.TabIndex = 75
        '
        'scaleThreeTextBox
        '
        Me.scaleThreeTextBox.Location = New System.Drawing.Point(180, 184)
        Me.scaleThreeTextBox.Name = "scaleThreeButton"
        Me.scaleThreeTextBox.Size = New System.Drawing.Size(29, 21)
        Me.scaleThreeTextBox.TabIndex = 76
        '
        'scaleFourTextBox
        '
        Me.scaleFourTextBox.Location = New System.Drawing.Point(209, 184)
        Me.scaleFourTextBox.Name = "scaleFourButton"
        Me.scaleFourTextBox.Size = New System.Drawing.Size(29, 21)
        Me.scaleFourTextBox.TabIndex = 77
        '
        'btnToggleAllButtons
        '
        Me.btnToggleAllButtons.Location = New System.Drawing.Point(2, 214)
        Me.btnToggleAllButtons.Name = "btngro"
        Me.btnToggleAllButtons.Size = New System.Drawing.Size(76, 20)
        Me.btnToggleAllButtons.TabIndex = 78
        Me.btnToggleAllButtons.Text = "ปิดทุกปุ่ม"
        '
        'settings
        '
        Me.settings.Location = New System.Drawing.Point(80, 214)
        Me.settings.Name = "settings"
        Me.settings.Size = New System.Drawing.Size(50, 20)
        Me.settings.TabIndex = 79
        Me.settings.Text = "ตั้งค่า"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(132, 210)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(24, 24)
        Me.Button6.TabIndex = 80
        Me.Button6.Text = ""
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Orange
        Me.Panel6.Location = New System.Drawing.Point(132, 210)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(24, 24)
        Me.Panel6.TabIndex = 81
        Me.Panel6.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(158, 210)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(24, 24)
        Me.Button7.TabIndex = 82
        Me.Button7.Text = ""
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Orange
        Me.Panel7.Location = New System.Drawing.Point(158, 210)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(24, 24)
        Me.Panel7.TabIndex = 83
        Me.Panel7.Visible = False
        '
        'hide_panel_button
        '
        Me.hide_panel_button.Location = New System.Drawing.Point(188, 210)
        Me.hide_panel_button.Name = "hide_panel_button"
        Me.hide_panel_button.Size = New System.Drawing.Size(50, 24)
        Me.hide_panel_button.TabIndex = 84
        Me.hide_panel_button.Text = "ปิด"
        '
        'SidePanel
        '
        Me.SidePanel.Controls.Add(Me.idle_button)
        Me.SidePanel.Controls.Add(Me.escButton)
        Me.SidePanel.Controls.Add(Me.show_panel_button)
        Me.SidePanel.Controls.Add(Me.ResetButton)
        Me.SidePanel.Controls.Add(Me.ZoomOutBT)
        Me.SidePanel.Controls.Add(Me.ZoomInBT)
        Me.SidePanel.Controls.Add(Me.ZoomBT)
        Me.SidePanel.Controls.Add(Me.btnfindstart)
        Me.SidePanel.Controls.Add(Me.restartButton)
        Me.SidePanel.Controls.Add(Me.move_button)
        Me.SidePanel.Controls.Add(Me.undo_delete_button)
        Me.SidePanel.Controls.Add(Me.delete_button)
        Me.SidePanel.Controls.Add(Me.online_walk_button)
        Me.SidePanel.Controls.Add(Me.online_interval_button)
        Me.SidePanel.Controls.Add(Me.compute_button)
        Me.SidePanel.Controls.Add(Me.two_point_button)
        Me.SidePanel.Controls.Add(Me.btnTriangle)
        Me.SidePanel.Controls.Add(Me.btnAzDist)
        Me.SidePanel.Controls.Add(Me.btnAngleDistance)
        Me.SidePanel.Controls.Add(Me.btnRightAngleOffset)
        Me.SidePanel.Controls.Add(Me.btnPerpendicular)
        Me.SidePanel.Controls.Add(Me.btnIntersection)
        Me.SidePanel.Controls.Add(Me.ask_button)
        Me.SidePanel.Controls.Add(Me.btnScreenCoordinates)
        Me.SidePanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SidePanel.Location = New System.Drawing.Point(0, 32)
        Me.SidePanel.Name = "SidePanel"
        Me.SidePanel.Size = New System.Drawing.Size(240, 236)
        Me.SidePanel.TabIndex = 85
        Me.SidePanel.Visible = False
        '
        'btnScreenCoordinates
        '
        Me.btnScreenCoordinates.Location = New System.Drawing.Point(2, 2)
        Me.btnScreenCoordinates.Name = "btnFreeMode"
        Me.btnScreenCoordinates.Size = New System.Drawing.Size(116, 18)
        Me.btnScreenCoordinates.TabIndex = 86
        Me.btnScreenCoordinates.Text = "ดูพิกัดหน้าจอ"
        '
        'ask_button
        '
        Me.ask_button.Location = New System.Drawing.Point(120, 2)
        Me.ask_button.Name = "ask_button"
        Me.ask_button.Size = New System.Drawing.Size(116, 18)
        Me.ask_button.TabIndex = 87
        Me.ask_button.Text = "ถามมุมกับระยะ"
        '
        'btnIntersection
        '
        Me.btnIntersection.Location = New System.Drawing.Point(2, 21)
        Me.btnIntersection.Name = "btn2p"
        Me.btnIntersection.Size = New System.Drawing.Size(116, 18)
        Me.btnIntersection.TabIndex = 88
        Me.btnIntersection.Text = "หาจุดตัดกัน"
        '
        'btnPerpendicular
        '
        Me.btnPerpendicular.Location = New System.Drawing.Point(120, 21)
        Me.btnPerpendicular.Name = "BotReCMben"
        Me.btnPerpendicular.Size = New System.Drawing.Size(116, 18)
        Me.btnPerpendicular.TabIndex = 89
        Me.btnPerpendicular.Text = "หาจุดตั้งฉาก"
        '
        'btnRightAngleOffset
        '
        Me.btnRightAngleOffset.Location = New System.Drawing.Point(2, 40)
        Me.btnRightAngleOffset.Name = "btnRecMben"
        Me.btnRightAngleOffset.Size = New System.Drawing.Size(116, 18)
        Me.btnRightAngleOffset.TabIndex = 90
        Me.btnRightAngleOffset.Text = "หาจุดสกัดฉาก"
        '
        'btnAngleDistance
        '
        Me.btnAngleDistance.Location = New System.Drawing.Point(120, 40)
        Me.btnAngleDistance.Name = "btnAngDlg"
        Me.btnAngleDistance.Size = New System.Drawing.Size(116, 18)
        Me.btnAngleDistance.TabIndex = 91
        Me.btnAngleDistance.Text = "มุมราบกับระยะ"
        '
        'btnAzDist
        '
        Me.btnAzDist.Location = New System.Drawing.Point(2, 59)
        Me.btnAzDist.Name = "btnAzDist"
        Me.btnAzDist.Size = New System.Drawing.Size(116, 18)
        Me.btnAzDist.TabIndex = 92
        Me.btnAzDist.Text = "ภาคทิศกับระยะ"
        '
        'btnTriangle
        '
        Me.btnTriangle.Location = New System.Drawing.Point(120, 59)
        Me.btnTriangle.Name = "btnTriangle"
        Me.btnTriangle.Size = New System.Drawing.Size(116, 18)
        Me.btnTriangle.TabIndex = 93
        Me.btnTriangle.Text = "ด้านสามเหลี่ยม"
        '
        'two_point_button
        '
        Me.two_point_button.Location = New System.Drawing.Point(2, 78)
        Me.two_point_button.Name = "two_point_button"
        Me.two_point_button.Size = New System.Drawing.Size(116, 18)
        Me.two_point_button.TabIndex = 94
        Me.two_point_button.Text = "จำกัดเนื้อที่ 2 จุด"
        '
        'compute_button
        '
        Me.compute_button.Location = New System.Drawing.Point(120, 78)
        Me.compute_button.Name = "compute_button"
        Me.compute_button.Size = New System.Drawing.Size(116, 18)
        Me.compute_button.TabIndex = 95
        Me.compute_button.Text = "คำนวณเนื้อที่"
        '
        'online_interval_button
        '
        Me.online_interval_button.Location = New System.Drawing.Point(2, 97)
        Me.online_interval_button.Name = "online_interval_button"
        Me.online_interval_button.Size = New System.Drawing.Size(116, 18)
        Me.online_interval_button.TabIndex = 96
        Me.online_interval_button.Text = "Online ระยะช่วง"
        '
        'online_walk_button
        '
        Me.online_walk_button.Location = New System.Drawing.Point(120, 97)
        Me.online_walk_button.Name = "online_walk_button"
        Me.online_walk_button.Size = New System.Drawing.Size(116, 18)
        Me.online_walk_button.TabIndex = 97
        Me.online_walk_button.Text = "Online ระยะเดิน"
        '
        'delete_button
        '
        Me.delete_button.Location = New System.Drawing.Point(2, 116)
        Me.delete_button.Name = "delete_button"
        Me.delete_button.Size = New System.Drawing.Size(116, 18)
        Me.delete_button.TabIndex = 98
        Me.delete_button.Text = "ลบหมุดหลักเขต"
        '
        'undo_delete_button
        '
        Me.undo_delete_button.Location = New System.Drawing.Point(120, 116)
        Me.undo_delete_button.Name = "undo_delete_button"
        Me.undo_delete_button.Size = New System.Drawing.Size(116, 18)
        Me.undo_delete_button.TabIndex = 99
        Me.undo_delete_button.Text = "ยกเลิกการลบหมุด"
        '
        'move_button
        '
        Me.move_button.Location = New System.Drawing.Point(2, 135)
        Me.move_button.Name = "move_button"
        Me.move_button.Size = New System.Drawing.Size(116, 18)
        Me.move_button.TabIndex = 100
        Me.move_button.Text = "ย้ายชื่อหมุด"
        '
        'restartButton
        '
        Me.restartButton.Location = New System.Drawing.Point(120, 135)
        Me.restartButton.Name = "modeButton"
        Me.restartButton.Size = New System.Drawing.Size(116, 18)
        Me.restartButton.TabIndex = 101
        Me.restartButton.Text = "แก้ไขมุมระยะโยงยึด"
        '
        'btnfindstart
        '
        Me.btnfindstart.Location = New System.Drawing.Point(2, 154)
        Me.btnfindstart.Name = "btnfindstart"
        Me.btnfindstart.Size = New System.Drawing.Size(116, 18)
        Me.btnfindstart.TabIndex = 102
        Me.btnfindstart.Text = "หาพิกัดจุดตั้งกล้อง"
        '
        'ZoomBT
        '
        Me.ZoomBT.Location = New System.Drawing.Point(120, 154)
        Me.ZoomBT.Name = "ZoomBT"
        Me.ZoomBT.Size = New System.Drawing.Size(116, 18)
        Me.ZoomBT.TabIndex = 103
        Me.ZoomBT.Text = "ขยายแบบกรอบ"
        '
        'ZoomInBT
        '
        Me.ZoomInBT.Location = New System.Drawing.Point(2, 173)
        Me.ZoomInBT.Name = "ZoomInBT"
        Me.ZoomInBT.Size = New System.Drawing.Size(116, 18)
        Me.ZoomInBT.TabIndex = 104
        Me.ZoomInBT.Text = "ขยาย"
        '
        'ZoomOutBT
        '
        Me.ZoomOutBT.Location = New System.Drawing.Point(120, 173)
        Me.ZoomOutBT.Name = "ZoomOutBT"
        Me.ZoomOutBT.Size = New System.Drawing.Size(116, 18)
        Me.ZoomOutBT.TabIndex = 105
        Me.ZoomOutBT.Text = "ย่อ"
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(2, 192)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(116, 18)
        Me.ResetButton.TabIndex = 106
        Me.ResetButton.Text = "แสดงทั้งหมด"
        '
        'show_panel_button
        '
        Me.show_panel_button.Location = New System.Drawing.Point(120, 192)
        Me.show_panel_button.Name = "show_panel_button"
        Me.show_panel_button.Size = New System.Drawing.Size(116, 18)
        Me.show_panel_button.TabIndex = 107
        Me.show_panel_button.Text = "ตัวเลือกการแสดงผล"
        '
        'escButton
        '
        Me.escButton.Location = New System.Drawing.Point(2, 211)
        Me.escButton.Name = "escButton"
        Me.escButton.Size = New System.Drawing.Size(116, 18)
        Me.escButton.TabIndex = 108
        Me.escButton.Text = "กลับหน้าข้อมูล"
        '
        'idle_button
        '
        Me.idle_button.Location = New System.Drawing.Point(120, 211)
        Me.idle_button.Name = "idle_button"
        Me.idle_button.Size = New System.Drawing.Size(116, 18)
        Me.idle_button.TabIndex = 109
        Me.idle_button.Text = ""
        '
        'comboB
        '
        Me.comboB.Location = New System.Drawing.Point(0, 120)
        Me.comboB.Name = "comboB"
        Me.comboB.Size = New System.Drawing.Size(60, 18)
        Me.comboB.TabIndex = 110
        Me.comboB.Visible = False
        '
        'combo17
        '
        Me.combo17.Location = New System.Drawing.Point(60, 120)
        Me.combo17.Name = "combo17"
        Me.combo17.Size = New System.Drawing.Size(60, 18)
        Me.combo17.TabIndex = 111
        Me.combo17.Visible = False
        '
        'info16
        '
        Me.info16.Location = New System.Drawing.Point(120, 120)
        Me.info16.Name = "info16"
        Me.info16.Size = New System.Drawing.Size(60, 18)
        Me.info16.Text = ""
        Me.info16.Visible = False
        '
        'label16
        '
        Me.label16.Location = New System.Drawing.Point(180, 120)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(60, 18)
        Me.label16.Text = ""
        Me.label16.Visible = False
        '
        'tlabel16
        '
        Me.tlabel16.Location = New System.Drawing.Point(0, 140)
        Me.tlabel16.Name = "tlabel16"
        Me.tlabel16.Size = New System.Drawing.Size(60, 18)
        Me.tlabel16.Text = ""
        Me.tlabel16.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(60, 140)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 18)
        Me.Label8.Text = ""
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 140)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 18)
        Me.Label9.Text = ""
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(180, 140)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 18)
        Me.Label10.Text = ""
        Me.Label10.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 18)
        Me.Label11.Text = ""
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(60, 160)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 18)
        Me.Label12.Text = ""
        Me.Label12.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(120, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 18)
        Me.Label13.Text = ""
        Me.Label13.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(180, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 18)
        Me.Label14.Text = ""
        Me.Label14.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(0, 180)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 18)
        Me.Label18.Text = ""
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(60, 180)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(60, 18)
        Me.Label19.Text = ""
        Me.Label19.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(120, 180)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(60, 18)
        Me.Label22.Text = ""
        Me.Label22.Visible = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(180, 180)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 18)
        Me.Label23.Text = ""
        Me.Label23.Visible = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(0, 200)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 18)
        Me.Label24.Text = ""
        Me.Label24.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(60, 200)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(60, 18)
        Me.PictureBox1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(120, 200)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(60, 18)
        Me.PictureBox2.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(180, 200)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(60, 18)
        Me.PictureBox3.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(0, 220)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(60, 18)
        Me.PictureBox4.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(60, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 18)
        Me.Label7.Text = ""
        Me.Label7.Visible = False
        '
        'filePanel
        '
        Me.filePanel.Controls.Add(Me.cancelButton)
        Me.filePanel.Controls.Add(Me.deleteButton)
        Me.filePanel.Controls.Add(Me.renameButton)
        Me.filePanel.Controls.Add(Me.createButton)
        Me.filePanel.Controls.Add(Me.openButton)
        Me.filePanel.Controls.Add(Me.fileMessageLabel)
        Me.filePanel.Controls.Add(Me.oldFileNameTextBox)
        Me.filePanel.Controls.Add(Me.fileNameTextBox)
        Me.filePanel.Controls.Add(Me.fileNameLabel)
        Me.filePanel.Controls.Add(Me.fileListBox)
        Me.filePanel.Controls.Add(Me.fileTitleLabel)
        Me.filePanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.filePanel.Location = New System.Drawing.Point(0, 32)
        Me.filePanel.Name = "filePanel"
        Me.filePanel.Size = New System.Drawing.Size(240, 236)
        Me.filePanel.TabIndex = 112
        Me.filePanel.Visible = False
        '
        'fileTitleLabel
        '
        Me.fileTitleLabel.Location = New System.Drawing.Point(2, 2)
        Me.fileTitleLabel.Name = "fileTitleLabel"
        Me.fileTitleLabel.Size = New System.Drawing.Size(236, 18)
        Me.fileTitleLabel.Text = "สร้างไฟล์ใหม่"
        '
        'fileListBox
        '
        Me.fileListBox.Location = New System.Drawing.Point(2, 20)
        Me.fileListBox.Name = "fileListBox"
        Me.fileListBox.Size = New System.Drawing.Size(236, 120)
        Me.fileListBox.TabIndex = 113
        '
        'fileNameLabel
        '
        Me.fileNameLabel.Location = New System.Drawing.Point(2, 144)
        Me.fileNameLabel.Name = "fileNameLabel"
        Me.fileNameLabel.Size = New System.Drawing.Size(60, 18)
        Me.fileNameLabel.Text = "ชื่อไฟล์"
        '
        'fileNameTextBox
        '
        Me.fileNameTextBox.Location = New System.Drawing.Point(64, 142)
        Me.fileNameTextBox.Name = "fileNameTextBox"
        Me.fileNameTextBox.Size = New System.Drawing.Size(174, 21)
        Me.fileNameTextBox.TabIndex = 114
        '
        'oldFileNameTextBox
        '
        Me.oldFileNameTextBox.Location = New System.Drawing.Point(64, 142)
        Me.oldFileNameTextBox.Name = "oldFileNameTextBox"
        Me.oldFileNameTextBox.Size = New System.Drawing.Size(174, 21)
        Me.oldFileNameTextBox.TabIndex = 115
        Me.oldFileNameTextBox.Visible = False
        '
        'fileMessageLabel
        '
        Me.fileMessageLabel.Location = New System.Drawing.Point(2, 166)
        Me.fileMessageLabel.Name = "fileMessageLabel"
        Me.fileMessageLabel.Size = New System.Drawing.Size(236, 18)
        Me.fileMessageLabel.Text = ""
        Me.fileMessageLabel.Visible = False
        '
        'openButton
        '
        Me.openButton.Location = New System.Drawing.Point(2, 186)
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(46, 22)
        Me.openButton.TabIndex = 116
        Me.openButton.Text = "เปิด"
        '
        'createButton
        '
        Me.createButton.Location = New System.Drawing.Point(49, 186)
        Me.createButton.Name = "createButton"
        Me.createButton.Size = New System.Drawing.Size(46, 22)
        Me.createButton.TabIndex = 117
        Me.createButton.Text = "สร้าง"
        Me.createButton.Visible = False
        '
        'renameButton
        '
        Me.renameButton.Location = New System.Drawing.Point(96, 186)
        Me.renameButton.Name = "renameButton"
        Me.renameButton.Size = New System.Drawing.Size(46, 22)
        Me.renameButton.TabIndex = 118
        Me.renameButton.Text = "เปลี่ยนชื่อ"
        '
        'deleteButton
        '
        Me.deleteButton.Location = New System.Drawing.Point(143, 186)
        Me.deleteButton.Name = "deleteButton"
        Me.deleteButton.Size = New System.Drawing.Size(46, 22)
        Me.deleteButton.TabIndex = 119
        Me.deleteButton.Text = "ลบ"
        '
        'cancelButton
        '
        Me.cancelButton.Location = New System.Drawing.Point(190, 186)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(46, 22)
        Me.cancelButton.TabIndex = 120
        Me.cancelButton.Text = "ยกเลิก"
        Me.cancelButton.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.filePanel)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tlabel16)
        Me.Controls.Add(Me.label16)
        Me.Controls.Add(Me.info16)
        Me.Controls.Add(Me.combo17)
        Me.Controls.Add(Me.comboB)
        Me.Controls.Add(Me.SidePanel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.findStationPanel)
        Me.Controls.Add(Me.pnlInput)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.btnmove)
        Me.Controls.Add(Me.btncacculator)
        Me.Controls.Add(Me.btnlabel)
        Me.Controls.Add(Me.askdist)
        Me.Controls.Add(Me.askangle)
        Me.Controls.Add(Me.backview3)
        Me.Controls.Add(Me.btnbackview)
        Me.Controls.Add(Me.btnbox)
        Me.Controls.Add(Me.btnout)
        Me.Controls.Add(Me.btnin)
        Me.Controls.Add(Me.btnright)
        Me.Controls.Add(Me.btnleft)
        Me.Controls.Add(Me.btndown)
        Me.Controls.Add(Me.btnup)
        Me.Controls.Add(Me.toolbarPanel8)
        Me.Controls.Add(Me.toolbarPanel7)
        Me.Controls.Add(Me.toolbarPanel6)
        Me.Controls.Add(Me.toolbarPanel5)
        Me.Controls.Add(Me.toolbarPanel4)
        Me.Controls.Add(Me.toolbarPanel3)
        Me.Controls.Add(Me.toolbarPanel2)
        Me.Controls.Add(Me.toolbarPanel1)
        Me.Controls.Add(Me.CanvasPicture)
        Me.Controls.Add(Me.workPanel)
        Me.Controls.Add(Me.PanelABD)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.pnlTotal)
        Me.Controls.Add(Me.LoadProgressBar)
        Me.Controls.Add(Me.picStepMarker)
        Me.Controls.Add(Me.picAskStep3)
        Me.Controls.Add(Me.picAskStep2)
        Me.Controls.Add(Me.picAskStep1)
        Me.Controls.Add(Me.r2)
        Me.Controls.Add(Me.r1)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.ZoomLabel)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.ButtonFinish)
        Me.Controls.Add(Me.btnRestartParcel)
        Me.Controls.Add(Me.btnCancelCommand)
        Me.Controls.Add(Me.PictureBox39)
        Me.Controls.Add(Me.PictureBox36)
        Me.Controls.Add(Me.PictureBox44)
        Me.Controls.Add(Me.PictureBox43)
        Me.Controls.Add(Me.PictureBox41)
        Me.Controls.Add(Me.PictureBox42)
        Me.Controls.Add(Me.allPinsList)
        Me.Controls.Add(Me.pinList)
        Me.Controls.Add(Me.btnfind2)
        Me.Controls.Add(Me.btnfind1)
        Me.Controls.Add(Me.searchButton)
        Me.Controls.Add(Me.pinSearchTextBox)
        Me.Controls.Add(Me.btnde)
        Me.Controls.Add(Me.btnnu)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.lblpochange)
        Me.Controls.Add(Me.lblScale)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.PanelPenColor)
        Me.Controls.Add(Me.label1)
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Text = ""
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlInput.ResumeLayout(False)
        Me.findStationPanel.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel_alpha.ResumeLayout(False)
        Me.SidePanel.ResumeLayout(False)
        Me.filePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents ThumbnailBox As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents CropBox As System.Windows.Forms.PictureBox
    Friend WithEvents DetailBox As System.Windows.Forms.PictureBox
    Friend WithEvents BackgroundBox As System.Windows.Forms.PictureBox
    Friend WithEvents BorderBox As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderBox As System.Windows.Forms.PictureBox
    Friend WithEvents FooterBox As System.Windows.Forms.PictureBox
    Friend WithEvents MarkerBox As System.Windows.Forms.PictureBox
    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents fileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents openMenu As System.Windows.Forms.MenuItem
    Friend WithEvents exitMenu As System.Windows.Forms.MenuItem
    Friend WithEvents undoMenu As System.Windows.Forms.MenuItem
    Friend WithEvents redoMenu As System.Windows.Forms.MenuItem
    Friend WithEvents scaleTwoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents scaleOneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents scaleThreeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents scaleFourTextBox As System.Windows.Forms.TextBox
    Friend WithEvents scaleMenu As System.Windows.Forms.MenuItem
    Friend WithEvents scale500Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale1000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale2000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale4000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents inputLabel As System.Windows.Forms.Label
    Friend WithEvents outputLabel As System.Windows.Forms.Label
    Friend WithEvents pinLabel As System.Windows.Forms.Label
    Friend WithEvents countLabel As System.Windows.Forms.Label
    Friend WithEvents allPinsList As System.Windows.Forms.ListBox
    Friend WithEvents pinSearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents searchButton As System.Windows.Forms.Button
    Friend WithEvents pinList As System.Windows.Forms.ListBox
    Friend WithEvents pinSearchMenu As System.Windows.Forms.MenuItem
    ' Controls of the pen down/up chain: total parcel, find station, perpendicular pick.
    Friend WithEvents pnlTotal As System.Windows.Forms.Panel
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents findStationPanel As System.Windows.Forms.Panel
    Friend WithEvents findDist1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents lblScaleFind1 As System.Windows.Forms.Label
    Friend WithEvents lblScaleFind2 As System.Windows.Forms.Label
    Friend WithEvents r1 As System.Windows.Forms.Label
    Friend WithEvents r2 As System.Windows.Forms.Label
    ' Controls of the input panel, the command starts and the options.
    Friend WithEvents pnlInput As System.Windows.Forms.Panel
    Friend WithEvents PanelPenColor As System.Windows.Forms.Panel
    Friend WithEvents PanelABD As System.Windows.Forms.Panel
    Friend WithEvents Panel_alpha As System.Windows.Forms.Panel
    Friend WithEvents txtField2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox
    Friend WithEvents PTName As System.Windows.Forms.TextBox
    Friend WithEvents dis_text As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_alpha As System.Windows.Forms.TextBox
    Friend WithEvents txtDistAz As System.Windows.Forms.TextBox
    Friend WithEvents txtAngDist As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents lblField1 As System.Windows.Forms.Label
    Friend WithEvents lblField2 As System.Windows.Forms.Label
    Friend WithEvents lblField3 As System.Windows.Forms.Label
    Friend WithEvents lblScaleField1 As System.Windows.Forms.Label
    Friend WithEvents lblScaleField2 As System.Windows.Forms.Label
    Friend WithEvents lblScale As System.Windows.Forms.Label
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents LabelPasswordHint As System.Windows.Forms.Label
    Friend WithEvents LabelInfoB As System.Windows.Forms.Label
    Friend WithEvents BTAng As System.Windows.Forms.Label
    Friend WithEvents NG As System.Windows.Forms.Label
    Friend WithEvents lblAutoNumber As System.Windows.Forms.Label
    Friend WithEvents lbl_X As System.Windows.Forms.Label
    Friend WithEvents lbl_Y As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCancelCommand As System.Windows.Forms.Button
    Friend WithEvents btnRestartParcel As System.Windows.Forms.Button
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ButtonFinish As System.Windows.Forms.Button
    Friend WithEvents btadd As System.Windows.Forms.Button
    Friend WithEvents ZoomBT As System.Windows.Forms.Button
    Friend WithEvents ZoomInBT As System.Windows.Forms.Button
    Friend WithEvents ZoomOutBT As System.Windows.Forms.Button
    Friend WithEvents btnScreenCoordinates As System.Windows.Forms.Button
    Friend WithEvents btnIntersection As System.Windows.Forms.Button
    Friend WithEvents btnPerpendicular As System.Windows.Forms.Button
    Friend WithEvents btnRightAngleOffset As System.Windows.Forms.Button
    Friend WithEvents btnAngleDistance As System.Windows.Forms.Button
    Friend WithEvents btnAzDist As System.Windows.Forms.Button
    Friend WithEvents btnTriangle As System.Windows.Forms.Button
    Friend WithEvents ask_button As System.Windows.Forms.Button
    Friend WithEvents compute_button As System.Windows.Forms.Button
    Friend WithEvents two_point_button As System.Windows.Forms.Button
    Friend WithEvents online_interval_button As System.Windows.Forms.Button
    Friend WithEvents online_walk_button As System.Windows.Forms.Button
    Friend WithEvents show_panel_button As System.Windows.Forms.Button
    Friend WithEvents idle_button As System.Windows.Forms.Button
    Friend WithEvents hide_panel_button As System.Windows.Forms.Button
    Friend WithEvents delete_button As System.Windows.Forms.Button
    Friend WithEvents undo_delete_button As System.Windows.Forms.Button
    Friend WithEvents move_button As System.Windows.Forms.Button
    Friend WithEvents MenuItem60 As System.Windows.Forms.Button
    Friend WithEvents MenuItem61 As System.Windows.Forms.Button
    Friend WithEvents MenuItem62 As System.Windows.Forms.Button
    Friend WithEvents MenuItem63 As System.Windows.Forms.Button
    Friend WithEvents MenuItem47 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem48 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem49 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem50 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem51 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem52 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem53 As System.Windows.Forms.CheckBox
    Friend WithEvents calculateMenu As System.Windows.Forms.MenuItem
    Friend WithEvents snapMenu As System.Windows.Forms.MenuItem
    Friend WithEvents showPointsMenu As System.Windows.Forms.MenuItem
    Friend WithEvents showNamesMenu As System.Windows.Forms.MenuItem
    Friend WithEvents showDistancesMenu As System.Windows.Forms.MenuItem
    Friend WithEvents showAreasMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnBuatPlangSeparate As System.Windows.Forms.MenuItem
    Friend WithEvents mnBuatPlangRamim As System.Windows.Forms.MenuItem
    Friend WithEvents mnPen As System.Windows.Forms.MenuItem
    ' Controls the paint, the JPEG export, the pin search and the unit box use.
    Friend WithEvents picAskStep1 As System.Windows.Forms.PictureBox
    Friend WithEvents picAskStep2 As System.Windows.Forms.PictureBox
    Friend WithEvents picAskStep3 As System.Windows.Forms.PictureBox
    Friend WithEvents picStepMarker As System.Windows.Forms.PictureBox
    Friend WithEvents UnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ' Controls of the files, the toolbar, the licence screen and the file panel.
    Friend WithEvents askangle As System.Windows.Forms.PictureBox
    Friend WithEvents askdist As System.Windows.Forms.PictureBox
    Friend WithEvents btnlabel As System.Windows.Forms.PictureBox
    Friend WithEvents btnbackview As System.Windows.Forms.PictureBox
    Friend WithEvents btnbox As System.Windows.Forms.PictureBox
    Friend WithEvents btndown As System.Windows.Forms.PictureBox
    Friend WithEvents btnin As System.Windows.Forms.PictureBox
    Friend WithEvents btnleft As System.Windows.Forms.PictureBox
    Friend WithEvents btnmove As System.Windows.Forms.PictureBox
    Friend WithEvents btnout As System.Windows.Forms.PictureBox
    Friend WithEvents btnright As System.Windows.Forms.PictureBox
    Friend WithEvents btnup As System.Windows.Forms.PictureBox
    Friend WithEvents backview3 As System.Windows.Forms.PictureBox
    Friend WithEvents btncacculator As System.Windows.Forms.PictureBox
    Friend WithEvents btnfindstart As System.Windows.Forms.Button
    Friend WithEvents btnfindstation As System.Windows.Forms.Button
    Friend WithEvents findLeftButton As System.Windows.Forms.Button
    Friend WithEvents findRightButton As System.Windows.Forms.Button
    Friend WithEvents btnToggleAllButtons As System.Windows.Forms.Button
    Friend WithEvents settings As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents chk22 As System.Windows.Forms.CheckBox
    Friend WithEvents chk27 As System.Windows.Forms.CheckBox
    Friend WithEvents chk28 As System.Windows.Forms.CheckBox
    Friend WithEvents chk35 As System.Windows.Forms.CheckBox
    Friend WithEvents rotateuse As System.Windows.Forms.CheckBox
    Friend WithEvents findDist2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents findAngleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents mnuToggleAskButtons As System.Windows.Forms.MenuItem
    Friend WithEvents askDistanceMenu As System.Windows.Forms.MenuItem
    Friend WithEvents panRightMenu As System.Windows.Forms.MenuItem
    Friend WithEvents panDownMenu As System.Windows.Forms.MenuItem
    Friend WithEvents renamePlotMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mainMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents dataMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents computeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents infoMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents newFileMenuItem As System.Windows.Forms.MenuItem
    ' Form7's file panel
    Friend WithEvents filePanel As System.Windows.Forms.Panel
    Friend WithEvents fileMessageLabel As System.Windows.Forms.Label
    Friend WithEvents fileListBox As System.Windows.Forms.ListBox
    Friend WithEvents fileTitleLabel As System.Windows.Forms.Label
    Friend WithEvents fileNameLabel As System.Windows.Forms.Label
    Friend WithEvents fileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents oldFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents openButton As System.Windows.Forms.Button
    Friend WithEvents createButton As System.Windows.Forms.Button
    Friend WithEvents renameButton As System.Windows.Forms.Button
    Friend Shadows WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents deleteButton As System.Windows.Forms.Button
    ' toolbar, find-station and option widgets
    Friend WithEvents toolbarPanel1 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel2 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel3 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel4 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel5 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel6 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel7 As System.Windows.Forms.Panel
    Friend WithEvents toolbarPanel8 As System.Windows.Forms.Panel
    Friend WithEvents findStationLabel As System.Windows.Forms.Label
    Friend WithEvents btnfind1 As System.Windows.Forms.Button
    Friend WithEvents btnfind2 As System.Windows.Forms.Button
    Friend WithEvents btnfindok As System.Windows.Forms.Button
    Friend WithEvents btnsetangle As System.Windows.Forms.Button
    Friend WithEvents optionLabel1 As System.Windows.Forms.Label
    Friend WithEvents optionLabel2 As System.Windows.Forms.Label
    Friend WithEvents optionLabel3 As System.Windows.Forms.Label
    Friend WithEvents lblpochange As System.Windows.Forms.Label
    Friend WithEvents btnnu As System.Windows.Forms.Button
    Friend WithEvents btnde As System.Windows.Forms.Button
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents workPanel As System.Windows.Forms.Panel
    Friend WithEvents ClosedTraverseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenTraverseJobMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SideShotMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents DetailMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents KnownCoordinatesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents WalkFormMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents seriesCheck As System.Windows.Forms.MenuItem
    Friend WithEvents table52Check As System.Windows.Forms.MenuItem
    ' licence screen (Form3)
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents comboB As System.Windows.Forms.ComboBox
    Friend WithEvents combo17 As System.Windows.Forms.ComboBox
    Friend WithEvents info16 As System.Windows.Forms.Label
    Friend WithEvents label16 As System.Windows.Forms.Label
    Friend WithEvents tlabel16 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox36 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox39 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox41 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox42 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox43 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox44 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
End Class
