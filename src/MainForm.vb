' Part of the main window form: the constructor runs the designer setup, the Activated handler
' repaints the form each time it regains activation, and the fields hold the form's controls plus
' the document and image settings. Control fields are declared WithEvents, so handler methods with
' Handles clauses bind to them whenever a control is assigned. The settings fields are plain
' values with defaults that other code can read or change.
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New builds the underlying Form first, so InitializeComponent works on a fully
    ''' constructed window before any setup of this form's own runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' A job form hides itself and shows the map again: the map redraws what it has just computed.
    ''' </summary>
    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Refresh invalidates the form and its child controls and repaints them immediately,
        ' rather than waiting for a later paint message. Because Activated fires on every return
        ' to this form, the repaint happens each time focus comes back, not only on the first
        ' showing.
        Me.Refresh()
    End Sub

    Dim initializing As Boolean

    ''' <summary>
    ''' Each WithEvents field is Nothing until a control is assigned, and assigning one connects
    ''' every Handles clause written for it; reassigning unhooks the old control's handlers.
    ''' </summary>
    Friend WithEvents ToolIconPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CanvasPicture As System.Windows.Forms.PictureBox
    Friend WithEvents OpenMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents SaveMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents UndoMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents RedoMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ColorPickPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ThicknessPicture As System.Windows.Forms.PictureBox
    Friend WithEvents EraserPicture As System.Windows.Forms.PictureBox
    Friend WithEvents PencilPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LinePicture As System.Windows.Forms.PictureBox
    Friend WithEvents RectanglePicture As System.Windows.Forms.PictureBox
    Friend WithEvents EllipsePicture As System.Windows.Forms.PictureBox
    Friend WithEvents ExitMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents CoordinatesLabel As System.Windows.Forms.Label
    Friend WithEvents AboutMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents FillPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ResetButton2 As System.Windows.Forms.Button
    Friend WithEvents ToolNameLabel As System.Windows.Forms.Label
    Friend WithEvents HighlightPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ShadowPicture As System.Windows.Forms.PictureBox
    Friend WithEvents GridPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ZoomPicture As System.Windows.Forms.PictureBox
    Friend WithEvents PalettePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TextPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SprayPicture As System.Windows.Forms.PictureBox
    Friend WithEvents MagnifierPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SnapToGridCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GridMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileButton As System.Windows.Forms.Button
    Friend WithEvents NewMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolPanel As System.Windows.Forms.Panel
    Friend WithEvents PositionLabel As System.Windows.Forms.Label
    Friend WithEvents ZoomLabel As System.Windows.Forms.Label
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents ColorLabel As System.Windows.Forms.Label
    Friend WithEvents ThicknessLabel As System.Windows.Forms.Label
    Friend WithEvents ColorButton As System.Windows.Forms.Button
    Friend WithEvents BackgroundButton As System.Windows.Forms.Button
    Friend WithEvents ForegroundButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CaptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExportMenuItem As System.Windows.Forms.MenuItem

#End Region

#Region "Attributes Changeable"
    ''' <summary>
    ''' DocumentTitle starts as Nothing, while CurrentFileName starts with a string value, so code
    ''' reading the title must allow for Nothing.
    ''' </summary>
    Public DocumentTitle As String
    Public CurrentFileName As String = ""
    ''' <summary>
    ''' ScaleFactor is a class-level Dim, so it is private to this form, unlike the public image
    ''' settings below.
    ''' </summary>
    Dim ScaleFactor As Double = 2
    ''' <summary>
    ''' At 150 per inch, the 1650 by 1200 pixel default works out to 11 by 8 inches.
    ''' </summary>
    Public ImageWidth As Integer = 1650
    Public ImageHeight As Integer = 1200
    Public ImageDpi As Integer = 150

#End Region

#Region "Change File Name"
    Dim TitleText As String
    ''' <summary>
    ''' TitleTimer starts as Nothing and must be constructed before any of its members are used.
    ''' </summary>
    Dim TitleTimer As Timer
#End Region
End Class
