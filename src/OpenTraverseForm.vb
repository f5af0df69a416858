' Declares the fields of a Windows Forms screen for the .NET Compact Framework: header text boxes,
' labels, buttons, menu items, a timer, a progress bar, a scroll bar and an on-screen input panel.
' It also holds arrays for rows of panels, text boxes and labels, and public integer counters that
' other code can read and set. The constructor calls InitializeComponent to build the controls,
' and Dispose releases the component container before handing off to the base form.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OpenTraverseForm
    Inherits System.Windows.Forms.Form
    Private _components As System.ComponentModel.IContainer

    Private _mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents NameLine As System.Windows.Forms.TextBox
    Friend WithEvents DataHAv As System.Windows.Forms.TextBox
    Friend WithEvents DataName2 As System.Windows.Forms.TextBox
    Friend WithEvents DataName1 As System.Windows.Forms.TextBox
    Friend WithEvents DataK As System.Windows.Forms.TextBox
    Friend WithEvents DataAzimuthOut As System.Windows.Forms.TextBox
    Friend WithEvents DataEOut As System.Windows.Forms.TextBox
    Friend WithEvents DataNOut As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StaOutText As System.Windows.Forms.Label
    Friend WithEvents BackText As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DataName3 As System.Windows.Forms.TextBox
    Friend WithEvents DataNIn As System.Windows.Forms.TextBox
    Friend WithEvents DataEIn As System.Windows.Forms.TextBox
    Friend WithEvents DataAzimuthIn As System.Windows.Forms.TextBox
    Friend WithEvents DataName4 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ForeText As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' A VB array bound is its highest index, so RowPanels(15) has 16 slots, 0 to 15, each Nothing
    ''' until a panel is assigned.
    ''' </summary>
    Dim RowPanels(15) As System.Windows.Forms.Panel
    ''' <summary>
    ''' These three text box arrays and RowLabels each have 61 slots, 0 to 60, so one index can
    ''' address matching entries in all four.
    ''' </summary>
    Dim StationTextBoxes(60) As System.Windows.Forms.TextBox
    Dim AngleTextBoxes(60) As System.Windows.Forms.TextBox
    Dim DistanceTextBoxes(60) As System.Windows.Forms.TextBox
    Dim RowLabels(60) As System.Windows.Forms.Label
    Friend WithEvents lblst As System.Windows.Forms.Label
    Friend WithEvents lblangle As System.Windows.Forms.Label
    Friend WithEvents lbldist As System.Windows.Forms.Label
    Friend WithEvents btncompute As System.Windows.Forms.Button
    Friend WithEvents btndel As System.Windows.Forms.Button
    Friend WithEvents btninsert As System.Windows.Forms.Button
    ''' <summary>
    ''' As fields, these four integers start at 0 until code assigns them.
    ''' </summary>
    Public CurrentIndex, FirstBlankStationRow, FirstBlankAngleRow, FirstBlankDistanceRow As Integer
    ''' <summary>
    ''' Typed As Object, these fields accept any value and start as Nothing.
    ''' </summary>
    Dim _duplicateNameError, _headerInputError As Object
    Dim _timestampTicks As Long
    Dim _rowInputError As Object
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents OpenTraverseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CalculatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btn1 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose(True) with an existing container disposes it; on the finalizer path disposing is
        ' False, so managed components are left untouched.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call runs on both paths, so the form itself is always released.
        MyBase.Dispose(disposing)
    End Sub
End Class
