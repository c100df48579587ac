Imports Microsoft.Win32.SafeHandles
Imports WinHid

''' <summary>
''' The HID calls frmMain makes on the pedal: attributes, capabilities, input buffers and the queue.
''' The Shared HidD_ functions are the API declarations; they call the HID layer in WinHid.
''' </summary>
Friend NotInheritable Class Hid
    Public DeviceAttributes As HIDD_ATTRIBUTES
    Public Capabilities As HIDP_CAPS

    Public Shared Sub HidD_GetHidGuid(ByRef HidGuid As System.Guid)
        HidDll.HidD_GetHidGuid(HidGuid)
    End Sub

    Public Shared Function HidD_GetAttributes(ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As HIDD_ATTRIBUTES) As Boolean
        Return HidDll.HidD_GetAttributes(HidDeviceObject, Attributes)
    End Function

    ''' <summary>
    ''' Reads the device's capabilities (report lengths) from its preparsed data.
    ''' </summary>
    Public Function GetDeviceCapabilities(ByVal hidHandle As SafeFileHandle) As HIDP_CAPS
        Dim preparsedData As IntPtr
        Dim caps As New HIDP_CAPS

        If HidDll.HidD_GetPreparsedData(hidHandle, preparsedData) Then
            HidDll.HidP_GetCaps(preparsedData, caps)
            HidDll.HidD_FreePreparsedData(preparsedData)
        End If
        Return caps
    End Function

    Public Function GetHidUsage(ByVal MyCapabilities As HIDP_CAPS) As String
        Return "Usage page " & Hex(MyCapabilities.UsagePage) & ", usage " & Hex(MyCapabilities.Usage)
    End Function

    Public Function GetNumberOfInputBuffers(ByVal hidDeviceObject As SafeFileHandle, ByRef numberOfInputBuffers As Int32) As Boolean
        Return HidDll.HidD_GetNumInputBuffers(hidDeviceObject, numberOfInputBuffers)
    End Function

    ''' <summary>
    ''' Drops the input reports waiting in the host's buffer.
    ''' </summary>
    Public Function FlushQueue(ByVal hidHandle As SafeFileHandle) As Boolean
        Return HidDll.HidD_FlushQueue(hidHandle)
    End Function

    Public Shared Sub DisplayException(ByVal moduleName As String, ByVal e As Exception)
        MsgBox("Exception: " & e.Message & vbNewLine & "Module: " & moduleName, MsgBoxStyle.Critical, "Unexpected Error")
    End Sub
End Class
