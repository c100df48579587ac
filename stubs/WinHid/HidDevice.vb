' Stands in for the HID hardware behind the Windows HID API: the devices that are attached and the
' input reports they send. There is no USB here, so a device is attached only where the environment
' variable EASYTRANSCRIPTION_HID_REPORTS names one as "VVVV:PPPP:path": vendor id and product id in
' hex, then a text file of input reports, one a line in hex, each a report-id byte then the report
' bytes (e.g. 000100), optionally followed by the milliseconds it comes after the report before it
' (e.g. "000000 200"). Without the variable, or when its file is missing, nothing is attached.
' Opening the device gives a handle on a named pipe. The reports keep their times from the first
' open for reading and go into the handle last opened for reading; one due while that handle is
' closed goes to the next. A read past them waits, as on a pedal that nobody presses, until the
' device is opened again, which ends it with the pedal's state (the last report sent) once more.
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

        ' By report file: the handle last opened for reading and the last report sent into it.
        Private Shared ReadOnly Readers As New Dictionary(Of String, SafeFileHandle)
        Private Shared ReadOnly States As New Dictionary(Of String, Byte())
        ' The device's end of each pipe whose handle is open.
        Private Shared ReadOnly Ends As New Dictionary(Of SafeFileHandle, FileStream)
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
        ''' A handle on a new pipe (unlinked at once). The first open for reading starts the
        ''' file's reports. A handle closed while its read is pending stays open until the read
        ''' ends, so opening the device again first ends the read on the handle before.
        ''' </summary>
        Public Function Open(ByVal bRead As Boolean) As SafeFileHandle
            Dim sPipe As String = Path.Combine(Path.GetTempPath(), "winhid-" & Guid.NewGuid().ToString("N"))
            Mono.Unix.Native.Syscall.mkfifo(sPipe, Mono.Unix.Native.FilePermissions.S_IRUSR Or Mono.Unix.Native.FilePermissions.S_IWUSR)
            ' The device's end is opened for reading and writing, so neither open waits for a writer.
            Dim device As New FileStream(sPipe, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
            Dim pipe As New FileStream(sPipe, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            File.Delete(sPipe)
            ' The handle belongs to the caller and closes the pipe's end when the caller closes it.
            GC.SuppressFinalize(pipe)
            Dim handle As New SafeFileHandle(pipe.SafeFileHandle.DangerousGetHandle(), True)
            SyncLock Ends
                Dim reader As SafeFileHandle = Nothing
                Dim state() As Byte = Nothing
                If Readers.TryGetValue(ReportFile, reader) AndAlso Not reader.IsClosed Then
                    ' The read gets the pedal's state again; before any report, the end of the pipe.
                    If States.TryGetValue(ReportFile, state) Then Ends(reader).Write(state, 0, state.Length) : Ends(reader).Flush() Else Ends(reader).Dispose()
                    ' The caller's completion routine for it runs before the caller reads anew.
                    If Threading.SpinWait.SpinUntil(Function() reader.IsClosed, 1000) Then Threading.Thread.Sleep(50)
                End If
                For Each closed As SafeFileHandle In Ends.Keys.Where(Function(h) h.IsClosed).ToList
                    Ends(closed).Dispose()
                    Ends.Remove(closed)
                Next
                Ends.Add(handle, device)
                If bRead AndAlso Not Readers.ContainsKey(ReportFile) Then
                    Dim sFile As String = ReportFile, reportLines As List(Of String()) = Reports()
                    Threading.Tasks.Task.Run(Sub() Send(sFile, reportLines))
                End If
                If bRead Then Readers(ReportFile) = handle
            End SyncLock
            OpenHandles.Add(handle, Me)
            Return handle
        End Function

        Private Shared Sub Send(ByVal sFile As String, ByVal reportLines As List(Of String()))
            Dim clock As Stopwatch = Stopwatch.StartNew
            Dim iDue As Long = 0
            For Each sParts As String() In reportLines
                If sParts.Length > 1 Then iDue += CInt(sParts(1))
                Dim report() As Byte = Enumerable.Range(0, sParts(0).Length \ 2).Select(Function(i) Convert.ToByte(sParts(0).Substring(i * 2, 2), 16)).ToArray
                Do Until clock.ElapsedMilliseconds >= iDue AndAlso Write(sFile, report)
                    Threading.Thread.Sleep(10)
                Loop
            Next
        End Sub

        ''' <summary>Sends the report into the handle last opened for reading, unless it is closed.</summary>
        Private Shared Function Write(ByVal sFile As String, ByVal report() As Byte) As Boolean
            SyncLock Ends
                If Readers(sFile).IsClosed Then Return False
                Ends(Readers(sFile)).Write(report, 0, report.Length)
                Ends(Readers(sFile)).Flush()
                States(sFile) = report
                Return True
            End SyncLock
        End Function
    End Class

End Namespace
