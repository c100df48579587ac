Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>About (frmNag) as the settings dialog's About button opens it.</summary>
<TestFixture>
Public Class AboutTests

    <TearDown>
    Public Sub DropForms()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub AboutShowsItsTextStartsTheWebsiteAndClosesOnOk()
        ' Saved settings naming the KEYBOARD pedal type are written before any form opens.
        TestUserFolder.SavedSettings("KEYBOARD")
        Dim sText As String = Nothing
        Dim ex As Exception = Nothing
        ' The steps are queued per form type before ShowDialog blocks; a Left of 0 after it
        ' returns shows that each step ran.
        Using steps As New DialogSteps
            steps.On(Of frmSettings)(Sub(f) f.cmdAbout.PerformClick())
            steps.On(Of frmNag)(Sub(f)
                                    sText = f.txtNag.Text
                                    ' With no program on PATH to open a link, Mono's Process.Start throws
                                    ' once the button has handed it the link.
                                    Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
                                    Environment.SetEnvironmentVariable("PATH", "")
                                    Try
                                        f.cmdWebSite.PerformClick()
                                    Catch e As System.ComponentModel.Win32Exception
                                        ex = e
                                    End Try
                                    ' PATH is put back right after the click, so the later steps
                                    ' and tests see it again.
                                    Environment.SetEnvironmentVariable("PATH", sPath)
                                    ' OK closes About and hands control back to frmSettings for
                                    ' the next step.
                                    f.cmdOk.PerformClick()
                                End Sub)
            steps.On(Of frmSettings)(Sub(f) f.cmdClose.PerformClick())
            ' ShowDialog returns only after the last step clicks Close.
            AppForms.Forms.frmSettings.ShowDialog()
            Assert.AreEqual(0, steps.Left)
        End Using

        StringAssert.Contains("free to use", sText)
        ' The stack trace shows the exception came from the website button's own call to
        ' Process.Start.
        StringAssert.Contains("frmNag.cmdWebSite_Click", ex.StackTrace)
        StringAssert.Contains("Process.Start", ex.StackTrace)
    End Sub
End Class
