Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms in tests: runs an action and answers each message box it shows (they are modal under
''' Mono too), keeping the texts shown.
''' </summary>
Friend Module FormDriver
    ' An exception in an event handler would otherwise end the message loop and close every form (Mono's
    ' Application.Exit); it is written out and the test goes on to fail on what it checks.
    Sub New()
        AddHandler Application.ThreadException, Sub(sender, e) Console.WriteLine(e.Exception)
    End Sub

    ''' <summary>Answers each message box with answer; returns their texts ("caption|text" with captions).</summary>
    Public Function Answering(ByVal answer As DialogResult, ByVal action As Action, Optional ByVal captions As Boolean = False) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New List(Of Form)
        Dim textField As FieldInfo = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm").GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim timer As New Timer With {.Interval = 30}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                    If box.Visible AndAlso Not seen.Contains(box) Then
                        seen.Add(box)
                        texts.Add(If(captions, box.Text & "|", "") & CStr(textField.GetValue(box)))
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
        Return texts
    End Function

    ''' <summary>Shows a form and lets it finish what its timers build after Load (the job forms' row grids).</summary>
    Public Sub Showing(ByVal form As Form)
        form.Show()
        For i As Integer = 1 To 20
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Next
    End Sub

    Public Function Answering(ByVal action As Action) As List(Of String)
        Return Answering(DialogResult.OK, action)
    End Function

    ''' <summary>
    ''' Runs an action that shows open or save file dialogs (modal under Mono too) and answers each with the given
    ''' file, or cancels it when path is Nothing; message boxes shown meanwhile are answered with boxAnswer and their
    ''' texts returned.
    ''' </summary>
    Public Function ChoosingFile(ByVal path As String, ByVal action As Action, Optional ByVal boxAnswer As DialogResult = DialogResult.OK) As List(Of String)
        Dim dialogFormType = GetType(Form).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm")
        Dim ownerField = dialogFormType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim nameField = GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim openField = GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim cancelField = GetType(FileDialog).GetField("cancelButton", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.GetType() Is dialogFormType AndAlso f.Visible AndAlso answered.Add(f) Then
                        Dim dialog = ownerField.GetValue(f)
                        If TypeOf dialog Is FileDialog Then
                            If path Is Nothing Then
                                CType(cancelField.GetValue(dialog), Button).PerformClick()
                            Else
                                CType(nameField.GetValue(dialog), ComboBox).Text = path
                                CType(openField.GetValue(dialog), Button).PerformClick()
                            End If
                        End If
                    End If
                Next
            End Sub
        timer.Start()
        Try
            Return Answering(boxAnswer, action)
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Function
End Module
