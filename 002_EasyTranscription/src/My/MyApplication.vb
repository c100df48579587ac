Namespace My
    ''' <summary>
    ''' The program's start: Visual Basic's application model shows the splash screen, then opens
    ''' the default instance of frmMain (the instance the other forms reach as frmMain), and ends
    ''' when frmMain closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.EasyTranscription.frmMain
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.EasyTranscription.SplashScreen
        End Sub
    End Class
End Namespace
