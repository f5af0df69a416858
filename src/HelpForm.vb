' The help "วิธีใช้" the map's help item opens and its program-information item:
' the program's jobs and how a command runs; its close shows the map again.
Partial Public Class HelpForm

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        My.Forms.MainForm.Visible = True
        Me.Visible = False
    End Sub
End Class
