Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Text
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Color
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Destination path for ExportPoints, which opens it without checking it; ExportMenuItem_Click
	''' sets it from the save dialog just before the call, so any other caller of the public
	''' ExportPoints must set it first.
	''' </summary>
	Public ExportFileName As String

''' <summary>
''' Press-and-hold pattern shared by the handler pairs below: MouseDown hides the button and shows
''' its panel in its place, and MouseUp restores both, so the panel is visible only while the stylus
''' stays down.
''' </summary>
Private Sub OnAskAngleMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askangle.MouseDown
askangle.Visible = False
Panel4.Visible = True

End Sub

Private Sub OnAskAngleMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askangle.MouseUp
askangle.Visible = True
Panel4.Visible = False
End Sub

Private Sub btnlabel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnlabel.MouseDown
btnlabel.Visible = False
Panel3.Visible = True
End Sub

Private Sub btnlabel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnlabel.MouseUp
btnlabel.Visible = True
Panel3.Visible = False

End Sub

Private Sub OnAskDistanceMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askdist.MouseDown
askdist.Visible = False
Panel1.Visible = True
End Sub

Private Sub OnAskDistanceMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askdist.MouseUp
askdist.Visible = True
Panel1.Visible = False
End Sub

''' <summary>
''' Button6/Panel6 and Button7/Panel7 use the same press-and-hold pattern, but
''' OnToggleAskButtonsClick does not show or hide these two buttons.
''' </summary>
Private Sub OnButton6MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseDown
Button6.Visible = False
Panel6.Visible = True

End Sub

Private Sub OnButton6MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseUp
Button6.Visible = True
Panel6.Visible = False

End Sub

''' <summary>
''' Beeps, clears the pending pan and zoom state, sets ZoomFactor back to 1 and KeepView to 0, and
''' moves ViewHistoryIndex on by one; Refresh then repaints the form at once, after the shared state
''' has been reset.
''' </summary>
Private Sub ResetView()
Beep()
SurveyCalculator.PanPending = False
SurveyCalculator.ZoomFactor = 1
SurveyCalculator.ZoomDone = False
SurveyCalculator.KeepView = 0
SurveyCalculator.ViewHistoryIndex = SurveyCalculator.ViewHistoryIndex + 1


Me.Refresh()

End Sub

Private Sub OnButton7MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseDown
Button7.Visible = False
Panel7.Visible = True
End Sub

Private Sub OnButton7MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseUp
Button7.Visible = True
Panel7.Visible = False
End Sub

Private Sub OnDeleteFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
Dim dlgOpen As New System.Windows.Forms.OpenFileDialog()
Dim openResult As DialogResult

Dim filename As String
filename = ""
' Any ptype other than "text" offers .coord files with an all-files fallback; "text" restricts the
' dialog to .txt files.
If SurveyCalculator.ptype <> "text" Then
    dlgOpen.Filter = "coord files (*.coord)|*.coord|All files (*.*)|*.*"
Else
    dlgOpen.Filter = "text files (*.txt)|*.txt"
End If
openResult = dlgOpen.ShowDialog()
Select Case (openResult)
Case DialogResult.Cancel
' Cancel only shows a warning; nothing is deleted and the status labels keep their text.
MessageBox.Show("กรุณาเลือกไฟล์ที่ต้องการลบ", "คำเตือน", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
Case DialogResult.OK
filename = dlgOpen.FileName
' Button2 (No) is the default button, so an accidental Enter does not delete the file.
Dim confirm As DialogResult = MessageBox.Show("ลบไฟล์" & filename, "ยืนยันการลบไฟล์", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

' The file is deleted, and the status labels changed, only on an explicit Yes.
If confirm = DialogResult.Yes Then
File.Delete(filename)
label1.Text = "ลบไฟล์  "
label2.Text = filename
End If
End Select
dlgOpen.Dispose()
End Sub

Private Sub OnToggleAskButtonsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToggleAskButtons.Click
' askdist.Visible is the only state read, and the three ask buttons are always set together, so it
' stands for all of them. The three panels are hidden in both branches, so a toggle never leaves
' one showing.
If askdist.Visible Then
askdist.Visible = False
askangle.Visible = False
btnlabel.Visible = False
mnuToggleAskButtons.Text = "เปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
Panel3.Visible = False
Panel1.Visible = False
Panel4.Visible = False
Else
askdist.Visible = True
askangle.Visible = True
btnlabel.Visible = True
mnuToggleAskButtons.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
Panel3.Visible = False
Panel1.Visible = False
Panel4.Visible = False
End If
End Sub

Private Sub ExportMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportMenuItem.Click
Dim saveDialog As New SaveFileDialog()
Dim saveResult As System.Windows.Forms.DialogResult
saveDialog.Filter = "txt files (*.txt)|*.txt"
' thaititle is proposed as the default file name.
saveDialog.FileName = SurveyCalculator.thaititle
saveResult = saveDialog.ShowDialog()
Select Case (saveResult)
' On Cancel, ExportFileName keeps its previous value and no file is written.
Case DialogResult.Cancel
MessageBox.Show("ยังไม่ได้บันทึก", "คำเตือน", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)


Case DialogResult.OK
ExportFileName = saveDialog.FileName
ExportPoints()

End Select
saveDialog.Dispose()
End Sub

''' <summary>
''' Writes one "name,north,east" line per point. North and east are formatted with the
''' SurveyCalculator.DisplayText format string, tie setups come first, then columns 59 down to 50.
''' Encoding.Default is used and the append flag is False, so an existing file is overwritten. The
''' progress bar steps through 0, 25, 50, 75 and 100 and is hidden at the end.
''' </summary>
Public Sub ExportPoints()
Dim rowIndex, columnIndex As Integer
Dim writer As StreamWriter
LoadProgressBar.Visible = True
LoadProgressBar.Value = 0
writer = New StreamWriter(ExportFileName, False, Encoding.Default)

' Tie-setup points are indexed by setup in the column (1 to TieSetupCount) and stored from row 0,
' hence rowIndex - 1. Unlike the column sections below, these rows are written without the
' -9999.99999 check.
If RoundingModule.TieSetupCount > 0 Then
For columnIndex = 1 To RoundingModule.TieSetupCount
If RoundingModule.TiesPerSetup(columnIndex) > 0 Then
For rowIndex = 1 To RoundingModule.TiesPerSetup(columnIndex)
writer.WriteLine(RoundingModule.MarkerNames(rowIndex - 1, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex - 1, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex - 1, columnIndex), SurveyCalculator.DisplayText))
Next
End If
Next
End If

LoadProgressBar.Value = 25
' Each column from 59 to 50 is paired with its own counter. Only rows 1 to count - 1 are read, and
' rows holding -9999.99999 are skipped. For example, PlacedPointCount = 4 writes rows 1, 2 and 3,
' while a count of 1 writes nothing.
columnIndex = 59
If SurveyCalculator.PlacedPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.PlacedPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule as column 59, counted by PerpPointCount.
columnIndex = 58
If SurveyCalculator.PerpPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.PerpPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 50
' Same row rule, counted by AngDistPointCount.
columnIndex = 57
If SurveyCalculator.AngDistPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.AngDistPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule, counted by AzDistPointCount.
columnIndex = 56
If SurveyCalculator.AzDistPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.AzDistPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule, counted by DistDistPointCount.
columnIndex = 55
If SurveyCalculator.DistDistPointCount > 1 Then
columnIndex = 55
For rowIndex = 1 To SurveyCalculator.DistDistPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule, counted by SplitOnePointCount.
columnIndex = 54
If SurveyCalculator.SplitOnePointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.SplitOnePointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule, counted by SplitTwoPointCount.
columnIndex = 53
If SurveyCalculator.SplitTwoPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.SplitTwoPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 75
' Same row rule, counted by IntervalPointCount.
columnIndex = 52
If SurveyCalculator.IntervalPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.IntervalPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Same row rule, counted by WalkPointCount.
columnIndex = 51
If SurveyCalculator.WalkPointCount > 1 Then
For rowIndex = 1 To SurveyCalculator.WalkPointCount - 1
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

' Column 50 differs: its loop runs 1 to KnownPointCount inclusive and starts at a count of 1.
' KnownPointCount = 3 writes rows 1, 2 and 3.
columnIndex = 50
If SurveyCalculator.KnownPointCount > 0 Then
For rowIndex = 1 To SurveyCalculator.KnownPointCount
If RoundingModule.MarkerNorth(rowIndex, columnIndex) <> -9999.99999 Then
writer.WriteLine(RoundingModule.MarkerNames(rowIndex, columnIndex) & "," & Format(RoundingModule.MarkerNorth(rowIndex, columnIndex), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(rowIndex, columnIndex), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 100
LoadProgressBar.Visible = False
label1.Text = "บันทึกไฟล์ "
label2.Text = ExportFileName
' Buffered lines are flushed to the file only here, after the status labels have been updated.
writer.Close()
End Sub

''' <summary>
''' With Option Strict Off, the text is converted to a number implicitly. Text that is not numeric
''' raises an InvalidCastException. For ptype "ซม.", "2.5" becomes "100.000"; otherwise "100"
''' becomes "2.5000". The conversion is applied on every Leave to whatever the box then holds. An
''' empty box takes focus back instead.
''' </summary>
Private Sub OnScaleOneLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleOneTextBox.Leave

If scaleOneTextBox.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleOneTextBox.Text = Format(scaleOneTextBox.Text * 40, "0.000")
Else
scaleOneTextBox.Text = Format(scaleOneTextBox.Text / 40, "0.0000")
End If
Else
scaleOneTextBox.Focus()
End If

End Sub

Private Sub OnScaleTwoLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleTwoTextBox.Leave

If scaleTwoTextBox.Text <> "" Then
' The test here is written as <> with the branches swapped, which gives the same
' multiply-or-divide mapping as the other three boxes.
If SurveyCalculator.ptype <> "ซม." Then
scaleTwoTextBox.Text = Format(scaleTwoTextBox.Text / 40, "0.0000")
Else
scaleTwoTextBox.Text = Format(scaleTwoTextBox.Text * 40, "0.000")
End If
Else
scaleTwoTextBox.Focus()
End If

End Sub


Private Sub OnScaleThreeLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleThreeTextBox.Leave

If scaleThreeTextBox.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleThreeTextBox.Text = Format(scaleThreeTextBox.Text * 40, "0.000")
Else
scaleThreeTextBox.Text = Format(scaleThreeTextBox.Text / 40, "0.0000")
End If
Else
scaleThreeTextBox.Focus()
End If

End Sub

Private Sub OnScaleFourLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleFourTextBox.Leave

If scaleFourTextBox.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleFourTextBox.Text = Format(scaleFourTextBox.Text * 40, "0.000")
Else
scaleFourTextBox.Text = Format(scaleFourTextBox.Text / 40, "0.0000")
End If
Else
scaleFourTextBox.Focus()
End If

End Sub


''' <summary>
''' Each scale handler multiplies the shared constant 0.03937007874015748 by ImageDpi, then by 40
''' when ptype is not "ซม.". 1:500 doubles the 1:1000 value, 1:2000 halves it, and 1:4000 quarters
''' it. At ImageDpi = 254, the "ซม." values are 20, 10, 5 and 2.5 pixels per unit, and the other
''' ptype gives 800, 400, 200 and 100. SaveImage receives the value and the scale label.
''' </summary>
Private Sub OnScale500Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale500Menu.Click
Dim pixelsPerUnit As Double
If SurveyCalculator.ptype = "ซม." Then
pixelsPerUnit = 0.03937007874015748 * ImageDpi * 2
Else
pixelsPerUnit = 0.03937007874015748 * ImageDpi * 40 * 2
End If
SaveImage(pixelsPerUnit, "1:500")
End Sub

Private Sub OnScale1000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale1000Menu.Click
Dim pixelsPerUnit As Double
If SurveyCalculator.ptype = "ซม." Then
pixelsPerUnit = 0.03937007874015748 * ImageDpi
Else
pixelsPerUnit = 0.03937007874015748 * ImageDpi * 40
End If
SaveImage(pixelsPerUnit, "1:1000")
End Sub

Private Sub OnScale2000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale2000Menu.Click
Dim pixelsPerUnit As Double
If SurveyCalculator.ptype = "ซม." Then
pixelsPerUnit = 0.03937007874015748 * ImageDpi / 2
Else
pixelsPerUnit = 0.03937007874015748 * ImageDpi * 40 / 2
End If
SaveImage(pixelsPerUnit, "1:2000")
End Sub

Private Sub OnScale4000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale4000Menu.Click
Dim pixelsPerUnit As Double
If SurveyCalculator.ptype = "ซม." Then
' 0.00984251968503937 is the shared constant divided by 4, so this branch gives the same quarter
' ratio as the one below (0.03937007874015748 × 254 / 4 = 2.5).
pixelsPerUnit = 0.00984251968503937 * ImageDpi
Else
pixelsPerUnit = 0.03937007874015748 * ImageDpi / 4 * 40
End If
SaveImage(pixelsPerUnit, "1:4000")
End Sub

End Class
