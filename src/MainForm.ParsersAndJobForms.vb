Partial Public Class MainForm

    Inherits System.Windows.Forms.Form


    ' Zerlegt den Text in drei durch Kommas getrennte Teile
    Public Sub SplitTriple(ByVal input As String, ByRef first As String, ByRef second As String, ByRef third As String)
        ' Each search loop below ends at a comma or at the end of the text; a text with fewer than
        ' two commas throws at the Substring, as the file reader expects of a line it cannot read.
        Dim commaPos As Long
        Dim rest As String
        Dim pos As Long = 1
        Dim ch As String
        ch = ""
        first = ""
        second = ""
        third = ""
        ' Ermitteln der Position des ersten Kommas
        While ch <> "," And pos <= Len(input)
            ch = Mid(input, pos, 1)
            If ch = "," Then
                commaPos = pos
            Else
                pos = pos + 1
            End If
        End While
        ' Mid counts from 1 and Substring from 0, so commaPos - 1 is the length of the text before
        ' the comma.
        first = input.Substring(0, commaPos - 1)
        ' For "1,2,3", commaPos is 2, so rest is "2,3".
        rest = Mid(input, commaPos + 1, Len(input) - commaPos)
        pos = 1
        ch = ""
        ' Ermitteln der Position des zweiten Kommas
        While ch <> "," And pos <= Len(rest)
            ch = Mid(rest, pos, 1)
            If ch = "," Then
                commaPos = pos
            Else
                pos = pos + 1
            End If
        End While
        second = rest.Substring(0, commaPos - 1)
        third = Mid(rest, commaPos + 1, Len(rest) - commaPos)
        If first = "" And second = "" And third = "" Then Exit Sub
    End Sub

    ' Zerlegt den Text in zwei durch ein Komma getrennte Teile
    Public Sub SplitPair(ByVal input As String, ByRef first As String, ByRef second As String)
        ' The search loop ends at a comma or at the end of the text; a text with no comma throws
        ' at the Substring, as the file reader expects of a line it cannot read.
        Dim commaPos As Long
        Dim pos As Long = 1
        Dim ch As String
        ch = ""
        first = ""
        second = ""
        ' Ermitteln der Position des Kommas
        While ch <> "," And pos <= Len(input)
            ch = Mid(input, pos, 1)
            If ch = "," Then
                commaPos = pos
            Else
                pos = pos + 1
            End If
        End While
        first = input.Substring(0, commaPos - 1)
        second = Mid(input, commaPos + 1, Len(input) - commaPos)
    End Sub

    Private Sub menuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem11.Click
        SaveFileAs()
    End Sub

    ' Each job form marks its result on one of these items and shows the map again when it closes;
    ' the item opens the form and hides the map.
    Private Sub ClosedTraverseMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosedTraverseMenuItem.Click
        My.Forms.closet.Visible = True
        Me.Visible = False
        SurveyCalculator.KeepView = 0
    End Sub

    Private Sub OpenTraverseJobMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTraverseJobMenuItem.Click
        My.Forms.OpenTraverseForm.Visible = True
        Me.Visible = False
        SurveyCalculator.KeepView = 0
    End Sub

    Private Sub SideShotMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideShotMenuItem.Click
        My.Forms.doa.Visible = True
        Me.Visible = False
        SurveyCalculator.KeepView = 0
    End Sub

    Private Sub DetailMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailMenuItem.Click
        My.Forms.detail.Visible = True
        Me.Visible = False
        SurveyCalculator.KeepView = 0
    End Sub

    Private Sub KnownCoordinatesMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnownCoordinatesMenuItem.Click
        My.Forms.ค่าพิกัดฉาก.Visible = True
        Me.Visible = False
        SurveyCalculator.KeepView = 0
    End Sub

    Private Sub WalkFormMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WalkFormMenuItem.Click
        My.Forms.WalkForm.Visible = True
        Me.Visible = False
    End Sub

    Private Sub btncacculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncacculator.Click
        My.Forms.Calculator.Visible = True
    End Sub
End Class
