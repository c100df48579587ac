''' <summary>
''' Shows the licence agreement and records acceptance in frmMain.pub_bLicOK. Load builds the text
''' into txtLicence. Continue is usable only while chkRead is checked, and clicking it sets the flag
''' to True before closing. Quit closes the form without touching the flag. The text box swallows
''' every key press, so the agreement cannot be altered from the keyboard.
''' </summary>
Public Class frmLicence

    Private Sub Licence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        txtLicence.Text = vbNewLine

        ' This plain assignment starts the text afresh. Each later line appends to the full
        ' current Text and writes it back, so the paragraphs appear in the order of these lines.
        txtLicence.Text = "This is a legal agreement between you, the end user, and Example Software Co, the developer of the program 'Easy Transcription Software'. By installing the software, you agree to be bound by the terms of this agreement. " & vbNewLine
        ' Lines holding a single space followed by a newline put a visually blank line between
        ' sections.
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "1. GRANT OF LICENSE" & vbNewLine
        txtLicence.Text = txtLicence.Text & "Example Software Co hereby grants the end user an individual or company the revocable, personal, and non-exclusive right to install the software on any number of computers for your personal and commercial use." & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "2. COPYRIGHT" & vbNewLine
        txtLicence.Text = txtLicence.Text & "The Software is owned by Example Software Co and protected by copyright law and international copyright treaties. You may not remove or conceal any proprietary notices, labels or marks from the Software. " & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "3. RESTRICTIONS ON USE" & vbNewLine
        txtLicence.Text = txtLicence.Text & "You may not, and you may not permit others to (a) reverse engineer, decompile, decode, decrypt, disassemble, or in any way derive source code from, the Software; (b) modify or create derivative works of the Software; (c) sell, rent, lease or otherwise exploit the Software. " & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "4. TERM" & vbNewLine
        txtLicence.Text = txtLicence.Text & "This License is effective until terminated. You may terminate it at any time by destroying the Software, together with all copies thereof. This License will also terminate if you fail to comply with any term or condition of this Agreement. Upon such termination, you agree to destroy the Software, together with all copies thereof. " & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "6. NO OTHER WARRANTIES." & vbNewLine
        txtLicence.Text = txtLicence.Text & "Example Software Co does not warrant that the software is error free. Example Software Co disclaims all other warranties with respect to the software, either express or implied, including but not limited to implied warranties of merchantability, fitness for a particular purpose and non-infringement of third party rights. Some jurisdictions do not allow the exclusion of implied warranties or limitations on how long an implied warranty may last, or the exclusion or limitation of incidental or consequential damages, so the above limitations or exclusions may not apply to you. This warranty gives you specific legal rights and you may also have other rights which vary from jurisdiction to jurisdiction. " & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "7. SEVERABILITY. " & vbNewLine
        txtLicence.Text = txtLicence.Text & "In the event of invalidity of any provision of this license, the parties agree that such invalidity shall not affect the validity of the remaining portions of this license. " & vbNewLine
        txtLicence.Text = txtLicence.Text & " " & vbNewLine
        txtLicence.Text = txtLicence.Text & "8. NO LIABILITY FOR CONSEQUENTIAL DAMAGES. " & vbNewLine
        txtLicence.Text = txtLicence.Text & "In no event shall Example Software Co or its suppliers be liable to you for any consequential, special, incidental or indirect damages of any kind arising out of the delivery, performance or use of the software, even if Example Software Co has been advised of the possibility of such damages. In no event will Example Software Co liability for any claim, whether in contract, tort or any other theory of liability, exceed the license fee paid by you, if any. " & vbNewLine
        ' The last paragraph has no trailing vbNewLine, so the text ends on this sentence without
        ' an empty final line.
        txtLicence.Text = txtLicence.Text & "Acknowledgement by installing the software, you acknowledge that you have read and understand the fore going and that you agree to be bound by its terms and conditions. You also agree that this agreement is the complete and exclusive statement of agreement between the parties and supersedes all proposed or prior agreements, oral or written, and any other communications between the parties relating to the license described herein. "


    End Sub

    ''' <summary>
    ''' Continue follows the checkbox in both directions. Unchecking the box disables Continue
    ''' again, so pub_bLicOK can only be set while the box is checked at the moment of the click.
    ''' </summary>
    Private Sub chkRead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRead.CheckedChanged
        If chkRead.CheckState = CheckState.Checked Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        ' The flag is set before Close, so it already reads True when the form's closing events
        ' run and when any code that opened this form continues.
        frmMain.pub_bLicOK = True
        Me.Close()
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        ' Closing here leaves pub_bLicOK at whatever value it held before this form was shown.
        Me.Close()
    End Sub

    Private Sub txtLicence_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLicence.KeyDown
        ' SuppressKeyPress also marks the key as handled. Every key is therefore kept from the
        ' text box, which blocks typing and deleting from the keyboard. Mouse selection and
        ' scrolling are not affected by this handler.
        e.SuppressKeyPress = True
    End Sub

    Private Sub txtLicence_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicence.TextChanged

    End Sub
End Class
