' Stands in for the Windows HID API functions that EasyTranscription's Hid, DeviceManagement and
' FileIO classes declare: hid.dll (HidD_*, HidP_GetCaps), setupapi.dll (SetupDi*: the devices of an
' interface class), kernel32 CreateFile (for HID device paths only) and user32
' RegisterDeviceNotification. Same names and shapes as the API, working on the devices HidDevice
' finds; no device arrives or leaves while the program runs, so no notification is ever sent.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Namespace WinHid

    Public Structure HIDD_ATTRIBUTES
        Public Size As Int32
        Public VendorID As UInt16
        Public ProductID As UInt16
    End Structure

    Public Structure HIDP_CAPS
        Public Usage As Int16
        Public UsagePage As Int16
        Public InputReportByteLength As Int16
        Public OutputReportByteLength As Int16
    End Structure

    Public Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Int32
        Public InterfaceClassGuid As Guid
        Public Flags As Int32
        Public Reserved As IntPtr
    End Structure

    Public Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        Public cbSize As Int32
        Public DevicePath As String
    End Structure

    Public Structure DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Int32
        Public dbcc_devicetype As Int32
        Public dbcc_reserved As Int32
        Public dbcc_classguid As Guid
    End Structure

    ''' <summary>hid.dll</summary>
    Public NotInheritable Class HidDll
        Public Const HIDP_STATUS_SUCCESS As Int32 = &H110000
        ' The input report buffers Windows' HID class driver keeps for a device by default.
        Private Const DEFAULT_INPUT_BUFFERS As Int32 = 32

        Public Shared Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
            HidGuid = HidDevice.HidGuid
        End Sub

        Public Shared Function HidD_GetAttributes(ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As HIDD_ATTRIBUTES) As Boolean
            Dim device As HidDevice = HidDevice.FromHandle(HidDeviceObject)
            If device Is Nothing Then Return False
            Attributes.VendorID = device.VendorID
            Attributes.ProductID = device.ProductID
            Return True
        End Function

        Public Shared Function HidD_GetPreparsedData(ByVal HidDeviceObject As SafeFileHandle, ByRef PreparsedData As IntPtr) As Boolean
            Dim device As HidDevice = HidDevice.FromHandle(HidDeviceObject)
            If device Is Nothing Then Return False
            PreparsedData = GCHandle.ToIntPtr(GCHandle.Alloc(device))
            Return True
        End Function

        Public Shared Function HidD_FreePreparsedData(ByVal PreparsedData As IntPtr) As Boolean
            GCHandle.FromIntPtr(PreparsedData).Free()
            Return True
        End Function

        ''' <summary>
        ''' The report file gives no report descriptor, so Usage and UsagePage stay 0; the input
        ''' report length is that of the file's first report, and the device has no output report.
        ''' </summary>
        Public Shared Function HidP_GetCaps(ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Int32
            Dim device As HidDevice = CType(GCHandle.FromIntPtr(PreparsedData).Target, HidDevice)
            Capabilities = New HIDP_CAPS
            Dim reportLines As List(Of String()) = device.Reports()
            If reportLines.Count > 0 Then Capabilities.InputReportByteLength = CShort(reportLines(0)(0).Length \ 2)
            Return HIDP_STATUS_SUCCESS
        End Function

        Public Shared Function HidD_GetNumInputBuffers(ByVal HidDeviceObject As SafeFileHandle, ByRef NumberBuffers As Int32) As Boolean
            If HidDevice.FromHandle(HidDeviceObject) Is Nothing Then Return False
            NumberBuffers = DEFAULT_INPUT_BUFFERS
            Return True
        End Function

        ''' <summary>
        ''' The file's reports count as sent after the device was opened and flushed, so there is
        ''' nothing queued to drop.
        ''' </summary>
        Public Shared Function HidD_FlushQueue(ByVal HidDeviceObject As SafeFileHandle) As Boolean
            Return HidDevice.FromHandle(HidDeviceObject) IsNot Nothing
        End Function
    End Class

    ''' <summary>setupapi.dll</summary>
    Public NotInheritable Class SetupApi
        Public Const DIGCF_PRESENT As Int32 = &H2
        Public Const DIGCF_DEVICEINTERFACE As Int32 = &H10

        ''' <summary>A device information set: the attached devices of the interface class.</summary>
        Public Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Int32) As IntPtr
            Dim devices As New List(Of HidDevice)
            If ClassGuid = HidDevice.HidGuid Then devices = HidDevice.Attached()
            Return GCHandle.ToIntPtr(GCHandle.Alloc(devices))
        End Function

        Public Shared Function SetupDiEnumDeviceInterfaces(ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Int32, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
            Dim devices As List(Of HidDevice) = CType(GCHandle.FromIntPtr(DeviceInfoSet).Target, List(Of HidDevice))
            If MemberIndex >= devices.Count Then Return False
            DeviceInterfaceData.InterfaceClassGuid = InterfaceClassGuid
            DeviceInterfaceData.Reserved = New IntPtr(MemberIndex)
            Return True
        End Function

        Public Shared Function SetupDiGetDeviceInterfaceDetail(ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByRef DeviceInterfaceDetailData As SP_DEVICE_INTERFACE_DETAIL_DATA, ByVal DeviceInfoData As IntPtr) As Boolean
            Dim devices As List(Of HidDevice) = CType(GCHandle.FromIntPtr(DeviceInfoSet).Target, List(Of HidDevice))
            DeviceInterfaceDetailData.DevicePath = devices(DeviceInterfaceData.Reserved.ToInt32).DevicePath
            Return True
        End Function

        Public Shared Function SetupDiDestroyDeviceInfoList(ByVal DeviceInfoSet As IntPtr) As Int32
            GCHandle.FromIntPtr(DeviceInfoSet).Free()
            Return 1
        End Function
    End Class

    ''' <summary>kernel32 CreateFile, for HID device paths.</summary>
    Public NotInheritable Class Kernel32
        Public Const GENERIC_READ As UInt32 = &H80000000UI

        ''' <summary>
        ''' A handle on the device at lpFileName; an invalid handle when no attached device has
        ''' that path.
        ''' </summary>
        Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As UInt32, ByVal dwShareMode As Int32, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Int32, ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As Int32) As SafeFileHandle
            For Each device As HidDevice In HidDevice.Attached()
                If device.DevicePath = lpFileName Then Return device.Open((dwDesiredAccess And GENERIC_READ) <> 0)
            Next
            Return New SafeFileHandle(New IntPtr(-1), True)
        End Function
    End Class

    ''' <summary>user32 device notifications.</summary>
    Public NotInheritable Class User32
        Public Const DBT_DEVTYP_DEVICEINTERFACE As Int32 = 5
        Private Shared iLastNotification As Integer

        ''' <summary>
        ''' Registers hRecipient for arrivals and removals of the filter's interface class; the
        ''' returned handle is 0 when the filter is not for device interfaces.
        ''' </summary>
        Public Shared Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByRef NotificationFilter As DEV_BROADCAST_DEVICEINTERFACE, ByVal Flags As Int32) As IntPtr
            If hRecipient = IntPtr.Zero Or NotificationFilter.dbcc_devicetype <> DBT_DEVTYP_DEVICEINTERFACE Then Return IntPtr.Zero
            Return New IntPtr(Threading.Interlocked.Increment(iLastNotification))
        End Function
    End Class

End Namespace
