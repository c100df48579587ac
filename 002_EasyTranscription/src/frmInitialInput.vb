''' <summary>
''' Lets the user pick one input device and hands the choice to frmSettings.pub_sInitialPedel,
''' either as a fixed code or, for the USB pedal, as the value of frmMain.sHID_PedalAttached. The
''' Load handler shows the USB option only when that value is not empty.
''' </summary>
Public Class frmInitialInput

    Private Sub frmInitialInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'configures the options that appear in the selection based on if a HID foot pedal is attached
        If frmMain.sHID_PedalAttached = "" Then
            optUSBPedal.Visible = False
            lblUSBPedal.Visible = False
        Else
            optUSBPedal.Visible = True
            lblUSBPedal.Visible = True
            optUSBPedal.Text = "IN-USB-2"
            lblUSBPedal.Text = "Infinity In-USB-2 Foot pedal"
        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' If all four options are unchecked, the form stays open with a warning, so
        ' pub_sInitialPedel is written only once a choice exists.
        If optFS3.Checked = False And optKeyboard.Checked = False And optKeyboardMedia.Checked = False And optUSBPedal.Checked = False Then
            MsgBox("A foot pedel type or keybord must be selected", MsgBoxStyle.Exclamation)
        Else
            If optFS3.Checked = True Then
                frmSettings.pub_sInitialPedel = "FS3-P/FS3-M"
            ElseIf optKeyboard.Checked = True Then
                frmSettings.pub_sInitialPedel = "KEYBOARD"
            ElseIf optKeyboardMedia.Checked = True Then
                frmSettings.pub_sInitialPedel = "KEYBOARDMEDIA"
            ElseIf optUSBPedal.Checked = True Then
                ' The stored value is the detected pedal's own string from frmMain, not the
                ' IN-USB-2 text shown on the option.
                frmSettings.pub_sInitialPedel = frmMain.sHID_PedalAttached
            End If
            Me.Close()
        End If
    End Sub
End Class
