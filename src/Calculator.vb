' The calculator menu "เครื่องคิดเลข" the job forms open:
' its buttons open the triangle solver and the triangle area form; its close returns to the form that opened it.
Partial Public Class Calculator

    Private Sub SincosButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SincosButton.Click
        My.Forms.sincos.Visible = True
    End Sub

    Private Sub TriangleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TriangleButton.Click
        My.Forms.TriangleForm.Visible = True
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Visible = False
        For Each f As Form In Application.OpenForms
            If f.Visible Then Exit Sub
        Next
        My.Forms.MainForm.Visible = True
    End Sub
End Class
