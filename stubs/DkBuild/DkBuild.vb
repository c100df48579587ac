' Stand-in for the DkBuild activation key service (DreamKey) that frmNag's cmdActivate_Click calls.
' This is a licence service, so the stand-in always refuses: it asks for a key and accepts none.
Public Class DkBuild
    Private m_sKey As String = ""

    Public Function loadDreamKey() As Integer
        m_sKey = ""
        Return 0
    End Function

    ''' <summary>
    ''' Asks for an activation key; returns the length of the text entered, 0 when cancelled.
    ''' </summary>
    Public Function PromptDreamKey(ByVal sSite As String) As Integer
        m_sKey = InputBox("Enter the activation key from " & sSite, "Activation").Trim
        Return m_sKey.Length
    End Function

    Public Function CheckDreamKey() As Boolean
        Return False
    End Function

    Public Sub unloadDreamKey()
        m_sKey = ""
    End Sub
End Class
