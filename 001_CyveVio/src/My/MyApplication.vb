Namespace My
    ''' <summary>
    ''' The program's start: Visual Basic's application model opens the default instance of frmMain
    ''' and ends when it closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CyveVio.frmMain
        End Sub
    End Class
End Namespace
