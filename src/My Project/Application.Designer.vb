Namespace My
    ''' <summary>
    ''' The application framework's settings: the program starts on the start-up dialog Form1.
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Sinryo.Form1
        End Sub
    End Class
End Namespace
