Imports EasyTranscription
Imports AppForms = EasyTranscription.My.MyProject

''' <summary>The licence agreement: acceptance only through Continue, only while ticked.</summary>
<TestFixture>
Public Class LicenceTests

    <TearDown>
    Public Sub DropForms()
        TestUserFolder.DropForms()
    End Sub

    <Test>
    Public Sub ContinueIsRefusedUntilTheAgreementIsTicked()
        Dim main As frmMain = AppForms.Forms.frmMain
        ' The flag sits on frmMain's default instance, so it is cleared first to show the change
        ' Continue makes.
        main.pub_bLicOK = False
        Using f As New frmLicence
            f.Show()
            StringAssert.StartsWith("This is a legal agreement", f.txtLicence.Text)

            f.cmdContinue.PerformClick()
            Assert.IsFalse(main.pub_bLicOK)
            ' Ticking and then unticking shows that Continue goes by the box's state at the click,
            ' not by whether it was ever ticked.
            f.chkRead.Checked = True
            f.chkRead.Checked = False
            f.cmdContinue.PerformClick()
            Assert.IsFalse(main.pub_bLicOK)

            f.chkRead.Checked = True
            f.cmdContinue.PerformClick()
            Assert.IsTrue(main.pub_bLicOK)
        End Using
    End Sub
End Class
