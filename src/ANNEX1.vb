Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Text
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Color
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

	Public fpoint As String

Private Sub OnAskAngleMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askangle.MouseDown
askangle.Visible = False
Panel4.Visible = True

End Sub

Private Sub OnAskAngleMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles askangle.MouseUp
askangle.Visible = True
Panel4.Visible = False
End Sub

Private Sub OnMovePointMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnlabel.MouseDown
btnlabel.Visible = False
Panel3.Visible = True
End Sub

Private Sub OnMovePointMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnlabel.MouseUp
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

Private Sub OnButton6MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseDown
Button6.Visible = False
Panel6.Visible = True

End Sub

Private Sub OnButton6MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseUp
Button6.Visible = True
Panel6.Visible = False

End Sub

Private Sub ResetView()
Beep()
SurveyCalculator.cpic = False
SurveyCalculator.ދ = 1
SurveyCalculator.ZoomDone = False
SurveyCalculator.ࡘ = 0
SurveyCalculator.lastestsave = SurveyCalculator.lastestsave + 1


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
Dim numl As DialogResult

Dim filename As String
filename = ""
If SurveyCalculator.ptype <> "text" Then
    dlgOpen.Filter = "coord files (*.coord)|*.coord|All files (*.*)|*.*"
Else
    dlgOpen.Filter = "text files (*.txt)|*.txt"
End If
numl = dlgOpen.ShowDialog()
Select Case (numl)
Case DialogResult.Cancel
MessageBox.Show("กรุณาเลือกไฟล์ที่ต้องการลบ", "คำเตือน", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
Case DialogResult.OK
filename = dlgOpen.FileName
Dim confirm As DialogResult = MessageBox.Show("ลบไฟล์" & filename, "ยืนยันการลบไฟล์", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

If confirm = DialogResult.Yes Then
File.Delete(filename)
label1.Text = "ลบไฟล์  "
label2.Text = filename
End If
End Select
dlgOpen.Dispose()
End Sub

Private Sub OnToggleAskButtonsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToggleAskButtons.Click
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

Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportMenuItem.Click
Dim fdia As New SaveFileDialog()
Dim res As System.Windows.Forms.DialogResult
fdia.Filter = "txt files (*.txt)|*.txt"
fdia.FileName = SurveyCalculator.thaititle
res = fdia.ShowDialog()
Select Case (res)
Case DialogResult.Cancel
MessageBox.Show("ยังไม่ได้บันทึก", "คำเตือน", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)


Case DialogResult.OK
fpoint = fdia.FileName
SavePoints()

End Select
fdia.Dispose()
End Sub

Public Sub SavePoints()
Dim chki, chky As Integer
Dim fo As StreamWriter
LoadProgressBar.Visible = True
LoadProgressBar.Value = 0
fo = New StreamWriter(fpoint, False, Encoding.Default)

If RoundingModule.TieSetupCount > 0 Then
For chky = 1 To RoundingModule.TieSetupCount
If RoundingModule.TiesPerSetup(chky) > 0 Then
For chki = 1 To RoundingModule.TiesPerSetup(chky)
fo.WriteLine(RoundingModule.MarkerNames(chki - 1, chky) & "," & Format(RoundingModule.MarkerNorth(chki - 1, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki - 1, chky), SurveyCalculator.DisplayText))
Next
End If
Next
End If

LoadProgressBar.Value = 25
chky = 59
If SurveyCalculator.PlacedPointCount > 1 Then
For chki = 1 To SurveyCalculator.PlacedPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 58
If SurveyCalculator.PerpPointCount > 1 Then
For chki = 1 To SurveyCalculator.PerpPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 50
chky = 57
If SurveyCalculator.AngDistPointCount > 1 Then
For chki = 1 To SurveyCalculator.AngDistPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 56
If SurveyCalculator.AzDistPointCount > 1 Then
For chki = 1 To SurveyCalculator.AzDistPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 55
If SurveyCalculator.DistDistPointCount > 1 Then
chky = 55
For chki = 1 To SurveyCalculator.DistDistPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 54
If SurveyCalculator.SplitOnePointCount > 1 Then
For chki = 1 To SurveyCalculator.SplitOnePointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 53
If SurveyCalculator.SplitTwoPointCount > 1 Then
For chki = 1 To SurveyCalculator.SplitTwoPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 75
chky = 52
If SurveyCalculator.IntervalPointCount > 1 Then
For chki = 1 To SurveyCalculator.IntervalPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 51
If SurveyCalculator.WalkPointCount > 1 Then
For chki = 1 To SurveyCalculator.WalkPointCount - 1
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 50
If SurveyCalculator.KnownPointCount > 0 Then
For chki = 1 To SurveyCalculator.KnownPointCount
If RoundingModule.MarkerNorth(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.MarkerNames(chki, chky) & "," & Format(RoundingModule.MarkerNorth(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MarkerEast(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

LoadProgressBar.Value = 100
LoadProgressBar.Visible = False
label1.Text = "บันทึกไฟล์ "
label2.Text = fpoint
fo.Close()
End Sub

Private Sub OnScaleOneLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleOneButton.Leave

If scaleOneButton.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleOneButton.Text = Format(scaleOneButton.Text * 40, "0.000")
Else
scaleOneButton.Text = Format(scaleOneButton.Text / 40, "0.0000")
End If
Else
scaleOneButton.Focus()
End If

End Sub

Private Sub OnScaleTwoLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleTwoButton.Leave

If scaleTwoButton.Text <> "" Then
If SurveyCalculator.ptype <> "ซม." Then
scaleTwoButton.Text = Format(scaleTwoButton.Text / 40, "0.0000")
Else
scaleTwoButton.Text = Format(scaleTwoButton.Text * 40, "0.000")
End If
Else
scaleTwoButton.Focus()
End If

End Sub


Private Sub OnScaleThreeLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleThreeButton.Leave

If scaleThreeButton.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleThreeButton.Text = Format(scaleThreeButton.Text * 40, "0.000")
Else
scaleThreeButton.Text = Format(scaleThreeButton.Text / 40, "0.0000")
End If
Else
scaleThreeButton.Focus()
End If

End Sub

Private Sub OnScaleFourLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleFourButton.Leave

If scaleFourButton.Text <> "" Then
If SurveyCalculator.ptype = "ซม." Then
scaleFourButton.Text = Format(scaleFourButton.Text * 40, "0.000")
Else
scaleFourButton.Text = Format(scaleFourButton.Text / 40, "0.0000")
End If
Else
scaleFourButton.Focus()
End If

End Sub


Private Sub OnScale500Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale500Menu.Click
Dim LoadMap As Double
If SurveyCalculator.ptype = "ซม." Then
LoadMap = 0.03937007874015748 * ClickTolerance * 2
Else
LoadMap = 0.03937007874015748 * ClickTolerance * 40 * 2
End If
SaveImage(LoadMap, "1:500")
End Sub

Private Sub OnScale1000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale1000Menu.Click
Dim LoadMap As Double
If SurveyCalculator.ptype = "ซม." Then
LoadMap = 0.03937007874015748 * ClickTolerance
Else
LoadMap = 0.03937007874015748 * ClickTolerance * 40
End If
SaveImage(LoadMap, "1:1000")
End Sub

Private Sub OnScale2000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale2000Menu.Click
Dim LoadMap As Double
If SurveyCalculator.ptype = "ซม." Then
LoadMap = 0.03937007874015748 * ClickTolerance / 2
Else
LoadMap = 0.03937007874015748 * ClickTolerance * 40 / 2
End If
SaveImage(LoadMap, "1:2000")
End Sub

Private Sub OnScale4000Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scale4000Menu.Click
Dim LoadMap As Double
If SurveyCalculator.ptype = "ซม." Then
LoadMap = 0.00984251968503937 * ClickTolerance
Else
LoadMap = 0.03937007874015748 * ClickTolerance / 4 * 40
End If
SaveImage(LoadMap, "1:4000")
End Sub

End Class
