''' <summary>
''' Shows a startup notice that says the software is free, asks for a donation and links to the
''' product website; the OK button closes it. The activation handler below runs a prompt-and-check
''' loop through a DkBuild instance. Success sets pub_bNeedToQuit on the main form. A failure or
''' error lets the user retry or cancel.
''' </summary>
Public Class frmNag

    Private Sub frmNag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Easy Transcription Software"
        txtNag.Text = "Thank you for using Easy Transcription Software." & _
                                              vbCrLf & vbCrLf & _
                                                "The software is free to use on your computer." & _
                                              vbCrLf & vbCrLf & _
                                                "If the software has saved you time in your work or assignments then you can make a donation to help with work on new versions and updates on  www.product-site.example" & _
                                              vbCrLf & vbCrLf

        ' Gives the website button the keyboard focus when the form opens, instead of the OK
        ' button.
        cmdWebSite.Focus()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

    Private Sub cmdWebSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWebSite.Click
        ' Passes the URL to Process.Start, which opens it through the shell, normally in the
        ' default browser.
        System.Diagnostics.Process.Start("http://www.product-site.example/")
    End Sub

   Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Process Dream Software Key
        Dim DreamKeyActive As Boolean = False
        Dim bResult As Boolean
        Dim frmDreamKey As New DkBuild
        Dim iRet, iPrompt As Integer
        Dim lResult As Integer

        lResult = frmDreamKey.loadDreamKey
        ' The loop ends when a check succeeds or iRet holds Cancel; choosing Retry leaves iRet at
        ' Retry and prompts again.
        Do
            iPrompt = frmDreamKey.PromptDreamKey("www.product-site.example")
            ' A positive prompt result means a key was entered to check, zero means the user
            ' cancelled, and any negative value is treated as an error.
            If iPrompt > 0 Then
                bResult = frmDreamKey.CheckDreamKey
                If bResult = True Then
                    MessageBox.Show("Congratulations, the activation was successful.  Please re-run Easy Transcription", "Activation Successful", MessageBoxButtons.OK)
                    ' The loop exits here because bResult is True; iRet is not needed.
                    My.Forms.frmMain.pub_bNeedToQuit = True
                Else
                    iRet = MessageBox.Show("Sorry, The Activation Code was incorrect, click 'Retry' to try again or 'Cancel' to abort.", "Activation Failed", MessageBoxButtons.RetryCancel, MessageBoxIcon.Question)
                End If
            ElseIf iPrompt = 0 Then
                ' 2 is the value of MsgBoxResult.Cancel, so the loop condition ends the loop after
                ' the warning.
                iRet = 2 ' cancel activation process
                MessageBox.Show("The software has not been activated. Next time you run this software follow the simple steps to activate it.", "Activation Cancelled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                iRet = MessageBox.Show("Sorry, an error occurred while activating your software. Click 'Retry' to try again, if the problem persists restart your computer. Please notify us of this error, we apologise for any inconvenience.", "Activation Error", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
            End If
        Loop Until bResult = True Or iRet = MsgBoxResult.Cancel
        ' Runs once after the loop, matching the loadDreamKey call before it.
        frmDreamKey.unloadDreamKey()
    End Sub

    Private Sub txtNag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNag.TextChanged

    End Sub
End Class
