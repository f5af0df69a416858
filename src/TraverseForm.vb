<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TraverseForm
    Inherits System.Windows.Forms.Form
    Private _components As System.ComponentModel.IContainer

    Private _mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents nameLine As System.Windows.Forms.TextBox
    Friend WithEvents _dataHAv As System.Windows.Forms.TextBox
    Friend WithEvents dataName2Box As System.Windows.Forms.TextBox
    Friend WithEvents dataName1Box As System.Windows.Forms.TextBox
    Friend WithEvents DataK As System.Windows.Forms.TextBox
    Friend WithEvents azimuthOutBox As System.Windows.Forms.TextBox
    Friend WithEvents dataEOutBox As System.Windows.Forms.TextBox
    Friend WithEvents dataNOutBox As System.Windows.Forms.TextBox
    Friend WithEvents _label1 As System.Windows.Forms.Label
    Friend WithEvents staOutLabel As System.Windows.Forms.Label
    Friend WithEvents backTextLabel As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dataName3Box As System.Windows.Forms.TextBox
    Friend WithEvents dataNInBox As System.Windows.Forms.TextBox
    Friend WithEvents dataEInBox As System.Windows.Forms.TextBox
    Friend WithEvents azimuthInBox As System.Windows.Forms.TextBox
    Friend WithEvents dataName4Box As System.Windows.Forms.TextBox
    Friend WithEvents label21 As System.Windows.Forms.Label
    Friend WithEvents label20 As System.Windows.Forms.Label
    Friend WithEvents label19 As System.Windows.Forms.Label
    Friend WithEvents _foreTextLabel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' VB bounds are upper indexes, so this holds 16 panels (0 to 15), while the per-row arrays
    ''' below each hold 61 entries (0 to 60).
    ''' </summary>
    Dim RowPanels(15) As System.Windows.Forms.Panel
    Dim TB11(60) As System.Windows.Forms.TextBox
    Dim AngleTextBoxes(60) As System.Windows.Forms.TextBox
    Dim DistanceTextBoxes(60) As System.Windows.Forms.TextBox
    Dim RowLabels(60) As System.Windows.Forms.Label
    Friend WithEvents lblsta As System.Windows.Forms.Label
    Friend WithEvents lblangle As System.Windows.Forms.Label
    Friend WithEvents lbldist As System.Windows.Forms.Label
    Friend WithEvents _computeButton As System.Windows.Forms.Button
    Friend WithEvents btndel As System.Windows.Forms.Button
    Friend WithEvents btninsert As System.Windows.Forms.Button
    ''' <summary>
    ''' All four start at 0 and, being Public, can be changed from outside the form.
    ''' </summary>
    Public CurrentIndex, SelectedIndex, BLK3, PointCount As Integer
    Dim _savedStateA, _savedStateB As Object
    Dim _timestampTicks As Long
    Dim _savedStateC As Object
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents _inputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents _refreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents _extraButton As System.Windows.Forms.Button

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every WithEvents control field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' With disposing False (finalizer path), other managed objects must not be touched, so the
        ' container is released only on an explicit Dispose and only if it was created.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Runs in every case, so the base form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
