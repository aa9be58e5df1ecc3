' Reads and writes SINRYO.INI in the program's startup folder, section CONFIG, through EasyIni.
' Its keys ShowFPS, SHOTBTN and MISSILEBTN map to the fields of oConfig. Form1 calls ReadIni only
' after IniExists finds the file.
Imports System.IO
Imports System.Windows.Forms

Module IniModule
    Public Function IniExists() As Boolean
        Dim sPath As String
        sPath = Application.StartupPath & "\SINRYO.INI"
        If File.Exists(sPath) Then
            IniExists = True
        Else
            IniExists = False
        End If

    End Function

    Public Sub ReadIni()
        Dim csini As EasyIni.EasyIni ' クラス型変数を宣言 

        csini = New EasyIni.EasyIni ' クラス型変数の実体を生成 
        csini.INIFileName = Application.StartupPath & "\SINRYO.INI" ' iniファイル名を指定する 
        csini.INIAppName = "CONFIG" ' セクション名を指定する 

        With ValiableAndConstModule.oConfig
            ' Any nonzero stored value turns the FPS display on.
            .showFPS = csini.EasyGetVal("ShowFPS") <> 0
            .ShotButton = csini.EasyGetVal("SHOTBTN")
            .MisoButton = csini.EasyGetVal("MISSILEBTN")
        End With

        csini = Nothing
    End Sub

    Public Sub WriteIni()
        Dim csini As EasyIni.EasyIni ' クラス型変数を宣言 

        csini = New EasyIni.EasyIni ' クラス型変数の実体を生成 
        csini.INIFileName = Application.StartupPath & "\SINRYO.INI" ' iniファイル名を指定する 
        csini.INIAppName = "CONFIG" ' セクション名を指定する 

        ' CInt(True) is -1 in Visual Basic, so a shown FPS is saved as -1 and read back as true by
        ' the nonzero test in ReadIni.
        csini.EasySetVal("ShowFPS", CInt(ValiableAndConstModule.oConfig.showFPS))
        csini.EasySetVal("SHOTBTN", ValiableAndConstModule.oConfig.ShotButton)
        csini.EasySetVal("MISSILEBTN", ValiableAndConstModule.oConfig.MisoButton)

    End Sub

End Module
