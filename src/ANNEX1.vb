Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Text
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Color
Partial Public Class Ӗ
    Inherits System.Windows.Forms.Form

	Public fpoint As String
    Public screenDpi As Integer

Private Sub OnAskDistanceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAskDistance.Click
Beep()
SurveyCalculator.mde = "askdistaz"
If SurveyCalculator.modeText = Chr(197) Then
TextBox1.ForeColor = Blue
Else
TextBox1.ForeColor = OrangeRed
End If
TextBox1.Text = "x 1"
TextBox1.Visible = True
DisableEditControls()
SurveyCalculator.nmode = 1
SurveyCalculator.dmode = 1
Panel2.Visible = True
txtaction.Text = "ถามระยะ ภาคของทิศ"
txtsecondact.Text = "เลือกหมุดแรก"
SurveyCalculator.rsearchX = -9999.999999
SurveyCalculator.rsearchY = -9999.999999
End Sub

Private Sub OnMovePointClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
Beep()
SurveyCalculator.mde = "move"
DisableEditControls()
txtaction.Text = "เลือกชื่อหมุดที่ต้องการย้าย "
txtsecondact.Text = ""
SurveyCalculator.txtchkmove = 1
SurveyCalculator.checkmove = False
SurveyCalculator.chkfoundpoint = False
SurveyCalculator.dmode = 1
Panel2.Visible = True
End Sub

Private Sub OnAskAngleMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
btnAskAngle.Visible = False
Panel4.Visible = True

End Sub

Private Sub OnAskAngleMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAskAngle.MouseUp
btnAskAngle.Visible = True
Panel4.Visible = False
End Sub

Private Sub OnMovePointMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
btnMovePoint.Visible = False
Panel3.Visible = True
End Sub

Private Sub OnMovePointMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
btnMovePoint.Visible = True
Panel3.Visible = False

End Sub

Private Sub OnAskDistanceMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAskDistance.MouseDown
btnAskDistance.Visible = False
Panel1.Visible = True
End Sub

Private Sub OnAskDistanceMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAskDistance.MouseUp
btnAskDistance.Visible = True
Panel1.Visible = False
End Sub

Private Sub OnButton6MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Button6.Visible = False
Panel6.Visible = True

End Sub

Private Sub OnButton6MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Button6.Visible = True
Panel6.Visible = False

End Sub

Private Sub OnResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
Beep()
SurveyCalculator.checkmove = False
SurveyCalculator.ntest = 1
SurveyCalculator.chkfoundpoint = False
SurveyCalculator.nmode = 0
SurveyCalculator.ex1 = SurveyCalculator.ex1 + 1


Me.Refresh()

End Sub

Private Sub OnButton7MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Button7.Visible = False
Panel7.Visible = True
End Sub

Private Sub OnButton7MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
Button7.Visible = True
Panel7.Visible = False
End Sub

Private Sub OnDeleteFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim dlgOpen As New System.Windows.Forms.OpenFileDialog()
Dim numl As DialogResult

Dim filename As String
filename = ""
If SurveyCalculator.modeText <> "text" Then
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
dlgOpen.Dispose()
Dim confirm As DialogResult = MessageBox.Show("ลบไฟล์" & filename, "ยืนยันการลบไฟล์", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

If confirm = DialogResult.Yes Then
File.Delete(filename)
txtaction.Text = "ลบไฟล์  "
txtsecondact.Text = filename
End If
End Select
End Sub

Private Sub OnToggleAskButtonsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
If btnAskDistance.Visible Then
btnAskDistance.Visible = False
btnAskAngle.Visible = False
btnMovePoint.Visible = False
mnuToggleAskButtons.Text = "เปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
Panel3.Visible = False
Panel1.Visible = False
Panel4.Visible = False
Else
btnAskDistance.Visible = True
btnAskAngle.Visible = True
btnMovePoint.Visible = True
mnuToggleAskButtons.Text = "ปิดปุ่มถามมุม ระยะ ภาคทิศ ย้ายชื่อหมุด"
Panel3.Visible = False
Panel1.Visible = False
Panel4.Visible = False
End If
End Sub

Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
fdia.Dispose()

End Select
End Sub

Public Sub SavePoints()
Dim chki, chky As Integer
Dim fo As StreamWriter
ProgressBar2.Visible = True
ProgressBar2.Value = 0
fo = New StreamWriter(fpoint, False, Encoding.Default)

If RoundingModule.IntSlotL > 0 Then
For chky = 1 To RoundingModule.IntSlotL
If RoundingModule.IndexVector(chky) > 0 Then
For chki = 1 To RoundingModule.IndexVector(chky)
fo.WriteLine(RoundingModule.LabelGridB(chki - 1, chky) & "," & Format(RoundingModule.MatrixK(chki - 1, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki - 1, chky), SurveyCalculator.DisplayText))
Next
End If
Next
End If

ProgressBar2.Value = 25
chky = 59
If SurveyCalculator.pointCount59 > 1 Then
For chki = 1 To SurveyCalculator.pointCount59 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 58
If SurveyCalculator.pointCount58 > 1 Then
For chki = 1 To SurveyCalculator.pointCount58 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

ProgressBar2.Value = 50
chky = 57
If SurveyCalculator.pointCount57 > 1 Then
For chki = 1 To SurveyCalculator.pointCount57 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 56
If SurveyCalculator.pointCount56 > 1 Then
For chki = 1 To SurveyCalculator.pointCount56 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 55
If SurveyCalculator.pointCount55 > 1 Then
chky = 55
For chki = 1 To SurveyCalculator.pointCount55 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 54
If SurveyCalculator.pointCount54 > 1 Then
For chki = 1 To SurveyCalculator.pointCount54 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 53
If SurveyCalculator.pointCount53 > 1 Then
For chki = 1 To SurveyCalculator.pointCount53 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

ProgressBar2.Value = 75
chky = 52
If SurveyCalculator.pointCount52 > 1 Then
For chki = 1 To SurveyCalculator.pointCount52 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 51
If SurveyCalculator.pointCount51 > 1 Then
For chki = 1 To SurveyCalculator.pointCount51 - 1
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

chky = 50
If SurveyCalculator.pointCount50 > 0 Then
For chki = 1 To SurveyCalculator.pointCount50
If RoundingModule.MatrixK(chki, chky) <> -9999.99999 Then
fo.WriteLine(RoundingModule.LabelGridB(chki, chky) & "," & Format(RoundingModule.MatrixK(chki, chky), SurveyCalculator.DisplayText) & "," & Format(RoundingModule.MatrixJ(chki, chky), SurveyCalculator.DisplayText))
End If
Next
End If

ProgressBar2.Value = 100
ProgressBar2.Visible = False
txtaction.Text = "บันทึกไฟล์ "
txtsecondact.Text = fpoint
fo.Close()
End Sub

Private Sub OnScaleOneLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

If TextBox6.Text <> "" Then
If SurveyCalculator.modeText = "ซม." Then
TextBox6.Text = Format(TextBox6.Text * 40, "0.000")
Else
TextBox6.Text = Format(TextBox6.Text / 40, "0.0000")
End If
Else
TextBox6.Focus()
End If

End Sub

Private Sub OnScaleTwoLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

If txtbtwo.Text <> "" Then
If SurveyCalculator.modeText <> "ซม." Then
txtbtwo.Text = Format(txtbtwo.Text / 40, "0.0000")
Else
txtbtwo.Text = Format(txtbtwo.Text * 40, "0.000")
End If
Else
txtbtwo.Focus()
End If

End Sub


Private Sub OnScaleThreeLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

If TextBox10.Text <> "" Then
If SurveyCalculator.modeText = "ซม." Then
TextBox10.Text = Format(TextBox10.Text * 40, "0.000")
Else
TextBox10.Text = Format(TextBox10.Text / 40, "0.0000")
End If
Else
TextBox10.Focus()
End If

End Sub

Private Sub OnScaleFourLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

If TextBox13.Text <> "" Then
If SurveyCalculator.modeText = "ซม." Then
TextBox13.Text = Format(TextBox13.Text * 40, "0.000")
Else
TextBox13.Text = Format(TextBox13.Text / 40, "0.0000")
End If
Else
TextBox13.Focus()
End If

End Sub


Private Sub OnScale500Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim LoadMap As Double
If SurveyCalculator.modeText = "ซม." Then
LoadMap = 0.03937007874015748 * screenDpi * 2
Else
LoadMap = 0.03937007874015748 * screenDpi * 40 * 2
End If
SaveImage(LoadMap, "1:500")
End Sub

Private Sub OnScale1000Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim LoadMap As Double
If SurveyCalculator.modeText = "ซม." Then
LoadMap = 0.03937007874015748 * screenDpi
Else
LoadMap = 0.03937007874015748 * screenDpi * 40
End If
SaveImage(LoadMap, "1:1000")
End Sub

Private Sub OnScale2000Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim LoadMap As Double
If SurveyCalculator.modeText = "ซม." Then
LoadMap = 0.03937007874015748 * screenDpi / 2
Else
LoadMap = 0.03937007874015748 * screenDpi * 40 / 2
End If
SaveImage(LoadMap, "1:2000")
End Sub

Private Sub OnScale4000Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim LoadMap As Double
If SurveyCalculator.modeText = "ซม." Then
LoadMap = 0.00984251968503937 * screenDpi
Else
LoadMap = 0.03937007874015748 * screenDpi / 4 * 40
End If
SaveImage(LoadMap, "1:4000")
End Sub

End Class
