Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the device identifier as two hex strings joined by a hyphen: first the bytes found
    ''' at the preset-ID offset, then those at the device-ID offset, both read from the buffer
    ''' KernelIoControl fills. For example, preset bytes 0A 1B and device bytes FF 01 give
    ''' "0A1B-FF01".
    ''' </summary>
    Public Function GetDeviceId() As String

        Dim outBuffer() As Byte = New Byte(19) {}
        Dim win32err As Integer = Nothing
        Dim dwOutBytes As Integer = Nothing
        Dim outBufferLength As Integer = Nothing
        Dim success As Boolean = Nothing

        success = False
        outBufferLength = outBuffer.Length
        ' The buffer length is written into the first four bytes before the call, and the same
        ' buffer is read back for the offset and size fields at bytes 4 to 19, which is why it
        ' starts at 20 bytes.
        BitConverter.GetBytes(outBufferLength).CopyTo(outBuffer, 0)
        dwOutBytes = 0

        ' The loop ends only by success or by an exception. An unsupported-call error and any
        ' unlisted error both throw. An insufficient-buffer error grows the buffer and tries
        ' again.
        While True
            success = KernelIoControl(SurveyCalculator.IoctlHalGetDeviceId, IntPtr.Zero, 0, outBuffer, outBufferLength, dwOutBytes)

            If Not success Then
                win32err = Marshal.GetLastWin32Error()
            End If

            If success = True Then
                Exit While
            ElseIf win32err = SurveyCalculator.ErrorNotSupported Then
                Throw New NotSupportedException("f-LYkKrfj9blXebis-0wVr5Q", New Win32Exception(win32err))
            ElseIf win32err = SurveyCalculator.ErrorInsufficientBuffer Then
                ' On this error the first four bytes are read back as the needed length. The new
                ' array's upper bound is that length, so it is one byte longer than the length
                ' passed on the next call, and the length is written into its header again.
                outBufferLength = BitConverter.ToInt32(outBuffer, 0)
                outBuffer = New Byte(outBufferLength) {}
                BitConverter.GetBytes(outBufferLength).CopyTo(outBuffer, 0)
            Else
                Throw New Win32Exception(win32err, "bCex8fgNOxuwmn_XU5V4tp04")
            End If
        End While

        ' The four Int32 fields at bytes 4, 8, 12 and 16 give the offset and size of each ID part.
        ' A size of 0 runs no loop for that part, so both sizes at 0 give just "-".
        Dim presetIDOffset As Integer = BitConverter.ToInt32(outBuffer, 4)
        Dim presetIDSize As Integer = BitConverter.ToInt32(outBuffer, 8)
        Dim devIDOffset As Integer = BitConverter.ToInt32(outBuffer, 12)
        Dim devIDSize As Integer = BitConverter.ToInt32(outBuffer, 16)
        Dim temp As New StringBuilder()

        For index As Integer = presetIDOffset To presetIDOffset + presetIDSize - 1
            temp.Append(String.Format("{0:X2}", outBuffer(index)))
        Next

        temp.Append("-")

        For index As Integer = devIDOffset To devIDOffset + devIDSize - 1
            temp.Append(String.Format("{0:X2}", outBuffer(index)))
        Next

        Return temp.ToString()
    End Function

    ''' <summary>
    ''' This item and the compute item do the same thing. Calculator's close shows this form again
    ''' only when no open form is still visible.
    ''' </summary>
    Private Sub MainMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mainMenuItem.Click
        My.Forms.Calculator.Visible = True
        Me.Visible = False
    End Sub

    Private Sub DataMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dataMenuItem.Click
        My.Forms.closet.Visible = True
        Me.Visible = False
    End Sub

    Private Sub ComputeMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles computeMenuItem.Click
        My.Forms.Calculator.Visible = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' HelpForm's close shows this form again before hiding itself.
    ''' </summary>
    Private Sub InfoMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles infoMenuItem.Click
        My.Forms.HelpForm.Visible = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Puts the shared file panel into create mode. Only the name box and the create and cancel
    ''' buttons are shown. The list and the open, rename and delete buttons are hidden, and the
    ''' old-name box is emptied.
    ''' </summary>
    Private Sub NewFileMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles newFileMenuItem.Click
        SurveyCalculator.ExistingFileMessage = "มีไฟล์อยู่แล้ว"
        filePanel.Visible = True
        fileMessageLabel.Visible = True
        fileListBox.Visible = False
        fileTitleLabel.Text = "สร้างไฟล์ใหม่"
        fileNameLabel.Text = "ชื่อไฟล์"
        fileMessageLabel.Text = ""
        fileNameTextBox.Visible = True
        oldFileNameTextBox.Visible = False
        oldFileNameTextBox.Text = ""
        openButton.Visible = False
        createButton.Visible = True
        renameButton.Visible = False
        cancelButton.Visible = True
        deleteButton.Visible = False
        fileNameTextBox.Focus()
    End Sub

    ' The new-file panel's buttons: create runs the input panel's new-job branch with the typed name.
    Private Sub CreateButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles createButton.Click
        filePanel.Visible = False
        InputTextBox.Text = fileNameTextBox.Text
        ' FileCommand is "" only while HandleActionClick runs, and it is set to "none" once the
        ' call returns, whatever the call left in it. If the call throws, it stays "".
        SurveyCalculator.FileCommand = ""
        HandleActionClick(sender, e)
        SurveyCalculator.FileCommand = "none"
    End Sub

    ''' <summary>
    ''' Only hides the panel, so the typed name stays in fileNameTextBox.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelButton.Click
        filePanel.Visible = False
    End Sub

End Class
