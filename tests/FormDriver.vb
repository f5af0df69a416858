Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms in tests: runs an action and answers each message box it shows (they are modal under
''' Mono too), keeping the texts shown.
''' </summary>
Friend Module FormDriver
    Public Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim textField As FieldInfo = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm").GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim timer As New Timer With {.Interval = 30}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                    If box.Visible AndAlso Not texts.Contains(box.GetHashCode() & ":") Then
                        texts.Add(box.GetHashCode() & ":")
                        texts.Add(CStr(textField.GetValue(box)))
                        box.DialogResult = answer
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts.Where(Function(t) Not t.EndsWith(":")).ToList()
    End Function

    Public Function Answering(ByVal action As Action) As List(Of String)
        Return Answering(DialogResult.OK, action)
    End Function
End Module
