''' <summary>
''' Startup form. On load it sets the title and reads SINRYO.INI if the file is present; otherwise
''' it fills oConfig with defaults of shot button 0, missile button 1 and FPS shown. The mode
''' buttons set WindowMode to 1 for a window or 0 for full screen before calling Main.
''' </summary>
Public Class Form1
    Private Sub btnWindow_Click(sender As Object, e As EventArgs) Handles btnWindow.Click
        WindowMode = 1
        Main()
    End Sub

    Private Sub btnFullScreen_Click(sender As Object, e As EventArgs) Handles btnFullScreen.Click
        WindowMode = 0
        Main()
    End Sub

    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        frmConfig.ShowDialog()
    End Sub

    '初期設定
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        sTitle = "SINRYO"
        If IniExists() Then
            ReadIni()
        Else
            With ValiableAndConstModule.oConfig
                .ShotButton = 0
                .MisoButton = 1
                .showFPS = True
            End With
        End If
    End Sub
End Class
