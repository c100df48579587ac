Imports System.Runtime.InteropServices
Imports WinHid

''' <summary>
''' Finds the attached devices of an interface class and registers a window for their arrival and
''' removal notifications, through the setup and user API in WinHid.
''' </summary>
Friend NotInheritable Class DeviceManagement
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Int32 = 0

    ''' <summary>
    ''' Fills devicePathName with the path of each attached device of the class myGuid, from index
    ''' 0; True when there is at least one.
    ''' </summary>
    Public Function FindDeviceFromGuid(ByVal myGuid As System.Guid, ByRef devicePathName() As String) As Boolean
        Dim deviceFound As Boolean = False
        Dim memberIndex As Int32 = 0
        Dim deviceInterfaceData As New SP_DEVICE_INTERFACE_DATA
        Dim deviceInterfaceDetailData As New SP_DEVICE_INTERFACE_DETAIL_DATA

        Dim deviceInfoSet As IntPtr = SetupApi.SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, SetupApi.DIGCF_PRESENT Or SetupApi.DIGCF_DEVICEINTERFACE)
        deviceInterfaceData.cbSize = Marshal.SizeOf(deviceInterfaceData)

        Do While SetupApi.SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, myGuid, memberIndex, deviceInterfaceData)
            If SetupApi.SetupDiGetDeviceInterfaceDetail(deviceInfoSet, deviceInterfaceData, deviceInterfaceDetailData, IntPtr.Zero) Then
                devicePathName(memberIndex) = deviceInterfaceDetailData.DevicePath
                deviceFound = True
            End If
            memberIndex = memberIndex + 1
        Loop

        SetupApi.SetupDiDestroyDeviceInfoList(deviceInfoSet)
        Return deviceFound
    End Function

    Public Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, ByVal classGuid As System.Guid, ByRef deviceNotificationHandle As IntPtr) As Boolean
        Dim devBroadcastDeviceInterface As New DEV_BROADCAST_DEVICEINTERFACE

        devBroadcastDeviceInterface.dbcc_size = Marshal.SizeOf(devBroadcastDeviceInterface)
        devBroadcastDeviceInterface.dbcc_devicetype = User32.DBT_DEVTYP_DEVICEINTERFACE
        devBroadcastDeviceInterface.dbcc_classguid = classGuid

        deviceNotificationHandle = User32.RegisterDeviceNotification(formHandle, devBroadcastDeviceInterface, DEVICE_NOTIFY_WINDOW_HANDLE)
        Return deviceNotificationHandle <> IntPtr.Zero
    End Function
End Class
