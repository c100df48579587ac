' Stands in for the HID hardware behind the Windows HID API: the devices that are attached and the
' input reports they send. There is no USB here, so a device is attached only where the environment
' variable EASYTRANSCRIPTION_HID_REPORTS names one as "VVVV:PPPP:path": vendor id and product id in
' hex, then a text file of input reports, one a line in hex, each a report-id byte then the report
' bytes (e.g. 000100), optionally followed by the milliseconds it comes after the report before it
' (e.g. "000000 200"). Without the variable, or when its file is missing, nothing is attached.
' Opening the device gives a handle on a named pipe. The first open for reading sends the file's
' reports into it; a read past them waits for ever, as on a pedal that nobody presses.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32.SafeHandles

Namespace WinHid

    Friend Class HidDevice
        Public Const Setting As String = "EASYTRANSCRIPTION_HID_REPORTS"
        ' The interface class of all HIDs, as HidD_GetHidGuid gives it on Windows.
        Public Shared ReadOnly HidGuid As New Guid("4d1e55b2-f16f-11cf-88cb-001111000030")

        Public DevicePath As String
        Public VendorID As UInt16
        Public ProductID As UInt16
        Public ReportFile As String

        Private Shared ReadOnly sSentFiles As New List(Of String)
        Private Shared ReadOnly OpenHandles As New ConditionalWeakTable(Of SafeFileHandle, HidDevice)

        Public Shared Function Attached() As List(Of HidDevice)
            Dim devices As New List(Of HidDevice)
            Dim sParts() As String = (Environment.GetEnvironmentVariable(Setting) & "").Split(New Char() {":"c}, 3)
            If sParts.Length = 3 AndAlso File.Exists(sParts(2)) Then
                Dim device As New HidDevice
                device.VendorID = Convert.ToUInt16(sParts(0), 16)
                device.ProductID = Convert.ToUInt16(sParts(1), 16)
                device.ReportFile = sParts(2)
                device.DevicePath = "\\?\hid#vid_" & sParts(0).ToLower & "&pid_" & sParts(1).ToLower & "#" & sParts(2)
                devices.Add(device)
            End If
            Return devices
        End Function

        Public Shared Function FromHandle(ByVal handle As SafeFileHandle) As HidDevice
            Dim device As HidDevice = Nothing
            If handle IsNot Nothing AndAlso Not handle.IsClosed Then OpenHandles.TryGetValue(handle, device)
            Return device
        End Function

        ''' <summary>
        ''' The file's lines, each a report in hex and, optionally, the milliseconds it comes after
        ''' the report before it.
        ''' </summary>
        Public Function Reports() As List(Of String())
            Return File.ReadAllLines(ReportFile).Select(Function(sLine) sLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(sParts) sParts.Length > 0).ToList
        End Function

        ''' <summary>
        ''' A handle on a new pipe (unlinked at once). The device sends the file's reports once,
        ''' into the first handle opened for reading.
        ''' </summary>
        Public Function Open(ByVal bRead As Boolean) As SafeFileHandle
            Dim sPipe As String = Path.Combine(Path.GetTempPath(), "winhid-" & Guid.NewGuid().ToString("N"))
            Mono.Unix.Native.Syscall.mkfifo(sPipe, Mono.Unix.Native.FilePermissions.S_IRUSR Or Mono.Unix.Native.FilePermissions.S_IWUSR)
            ' Opened for reading and writing, so opening does not wait for a writer and a read
            ' never sees an end of file.
            Dim pipe As New FileStream(sPipe, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
            File.Delete(sPipe)
            ' The handle belongs to the caller, who closes it.
            GC.SuppressFinalize(pipe)
            If bRead AndAlso Not sSentFiles.Contains(ReportFile) Then
                sSentFiles.Add(ReportFile)
                Dim reportLines As List(Of String()) = Reports()
                Threading.Tasks.Task.Run(Sub() Send(pipe, reportLines))
            End If
            OpenHandles.Add(pipe.SafeFileHandle, Me)
            Return pipe.SafeFileHandle
        End Function

        Private Shared Sub Send(ByVal pipe As FileStream, ByVal reportLines As List(Of String()))
            Try
                For Each sParts As String() In reportLines
                    If sParts.Length > 1 Then Threading.Thread.Sleep(CInt(sParts(1)))
                    Dim report() As Byte = Enumerable.Range(0, sParts(0).Length \ 2).Select(Function(i) Convert.ToByte(sParts(0).Substring(i * 2, 2), 16)).ToArray
                    pipe.Write(report, 0, report.Length)
                    pipe.Flush()
                Next
            Catch ex As ObjectDisposedException
                ' The handle was closed: the reports still to come are lost, as on a closed device.
            End Try
        End Sub
    End Class

End Namespace
