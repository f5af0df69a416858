' Stand-in for coredll.dll's KernelIoControl, the Windows CE device HAL call (coredll.dll does not exist here).
' It answers IOCTL_HAL_GET_DEVICEID with a DEVICE_ID buffer (size, preset-id offset/size, platform-id offset/size,
' then the ids), derived from this machine. A buffer that is too small is replaced by one of the size the id needs.
Friend Module KernelIoControlStandIn
    Friend Function KernelIoControl(ByVal ioControlCode As Integer, ByVal inBuffer As IntPtr, ByVal inBufferSize As Integer, ByRef outBuffer() As Byte, ByVal outBufferSize As Integer, ByRef bytesReturned As Integer) As Boolean
        If ioControlCode <> SurveyCalculator.IoctlHalGetDeviceId Then Return False
        Dim machineId As String = Environment.MachineName
        If File.Exists("/etc/machine-id") Then machineId = File.ReadAllText("/etc/machine-id").Trim()
        Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim presetId() As Byte = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName))
        Dim platformId() As Byte = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(machineId))
        Dim size As Integer = 20 + 8 + platformId.Length
        If outBufferSize < size Then outBuffer = New Byte(size - 1) {}
        BitConverter.GetBytes(size).CopyTo(outBuffer, 0)
        BitConverter.GetBytes(20).CopyTo(outBuffer, 4)
        BitConverter.GetBytes(8).CopyTo(outBuffer, 8)
        BitConverter.GetBytes(28).CopyTo(outBuffer, 12)
        BitConverter.GetBytes(platformId.Length).CopyTo(outBuffer, 16)
        Array.Copy(presetId, 0, outBuffer, 20, 8)
        platformId.CopyTo(outBuffer, 28)
        bytesReturned = size
        Return True
    End Function
End Module
