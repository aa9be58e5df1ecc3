' Runs the game one frame per loop pass: read input, clear the back buffer, dispatch on the shared
' Func scene code, optionally show the frame rate, flip and wait. Scene routines draw and then set
' Func, and the change takes effect next frame. Dying or clearing a stage goes through a 255-frame
' fade started by SetFade, and the end of that fade arms vSceneCnt for the clear or game-over
' screen.
Imports DxLibDLL
Imports DxLibDLL.DX

Module MainModule

    Public Const FADE_CLEAR = 1
    Public Const FADE_GAMEOVER = 2

    'MainModuleのみで使え
    Private vFade As Integer
    ''' <summary>
    ''' Fade frames left, also used as the draw brightness; vFadeMode picks the scene reached at
    ''' zero.
    ''' </summary>
    Private vFadeMode As Integer
    Private vSceneCnt As Integer

    '処理関連
    Private oFPS As FPSControl.FPSCtrl

    ''' <summary>
    ''' Runs until Func reaches FUNC_QUIT, the window closes, or Escape is pressed.
    ''' </summary>
    Public Sub Main()
        Form1.Hide()
        DxInit()


        ' FUNC_INIT loads assets and sets the high score only once per run.
        Func = FUNC_INIT
        oFPS = New FPSControl.FPSCtrl(60, 60)

        '繰り返し処理になっている
        Do
            ' Input is read before dispatch so every scene sees this frame's stick state.
            oFPS.Update()
            ReadStick()
            ClearDrawScreen()
            ' FUNC_INIT, FUNC_GAMEINIT and FUNC_PLAYINIT each last one frame and then hand on to the
            ' next scene.
            Select Case Func
                Case FUNC_INIT
                    ImageLoad()
                    Init()
                    Func = FUNC_TITLE
                Case FUNC_TITLE
                    Title()
                Case FUNC_GAMEINIT
                    GameInit()
                    Func = FUNC_PLAYINIT
                Case FUNC_PLAYINIT
                    PlayInit()
                    Func = FUNC_MAIN
                Case FUNC_MAIN
                    GameMain()
                Case FUNC_ALLCLEAR
                    AllClear()
                Case FUNC_CLEAR
                    Clear()
                Case FUNC_GAMEOVER
                    GameOver()
                Case FUNC_QUIT
                    Exit Do
            End Select

            If oConfig.showFPS Then
                mDrawString(590, 440, Format(oFPS.FPS, "00.0"), mGetColor(255, 255, 255))
            End If

            ScreenFlip()
            oFPS.Wait()

        Loop Until CheckQuit() = DX.TRUE

        ' Reached on FUNC_QUIT, a closed window or Escape; End then stops the process.
        DxLib_End()
        End
    End Sub


    Public Sub DxInit()
        ' Window mode must be set before DxLib_Init to affect the window it creates.
        ChangeWindowMode(WindowMode)     'ウィンドウモードに設定

        DxLib_Init()    'ＤＸライブラリの初期化処理

        SetWindowText(sTitle)

        SetDrawScreen(DX_SCREEN_BACK)
    End Sub

    Public Sub ImageLoad()
        SoundModule.loadSound()
        loadBackGraph()
        TitleGameOverModule.LoadSceneGraph()

        FighterModule.loadFighterGraph()
        ShotModule.loadShotGraph()
        EnemyModule.loadEnemyGraph()
        BalletModule.loadBalletGraph()
        ExplodeModule.LoadVanishGraph()
    End Sub

    Public Sub Init()
        ' Because this never runs again, the high score carries over between games; GameInit
        ' leaves it alone.
        vHiScore = 10000
    End Sub

    Public Sub Title()
        mDrawGraph(0, SCREEN_Y, TitleGameOverModule.GetTitleHnd(), DFALSE)

        InfoModule.DrawScore()

        If Stick().Start = 1 Then
            Func = FUNC_GAMEINIT
        End If
        ' Opens the config dialog modally, which blocks the loop until it closes.
        If CheckHitKey(KEY_INPUT_RETURN) = DX.TRUE Then
            frmConfig.ShowDialog()
        End If
    End Sub

    Public Sub GameInit()
        vStage = 0
        vDiff = 0
        vScore = 0
        vExtend = 3000

        FighterCreate()
    End Sub

    Public Sub PlayInit()
        vGameTime = 0
        ' Starting at BG_WIDTH makes sx = 0 in background_Draw, so each stage shows the image's
        ' left edge first.
        vStageX = BG_WIDTH

        ShotModule.ShotClear()

        PoperModule.PoperClear()
        EnemyModule.EnemyClear()
        BalletModule.BalletClear()
        ExplodeModule.VanishClear()

        SoundModule.Sound_StopBGM(BGM_BOSS)
        SoundModule.Sound_PlayBGM(vStage + 1)
    End Sub

    Public Sub GameMain()
        ' Brightness is set before anything draws, so the whole frame dims while gameplay keeps
        ' running.
        If vFade > 0 Then
            Fade(vFade)
            vFade -= 1
            If vFade <= 0 Then
                ' At zero, full brightness returns and the default 180-frame scene timer starts.
                SetSceneTimer()
                Fade(255)
                If vFadeMode = FADE_CLEAR Then
                    SoundModule.Sound_StopBGM(BGM_BOSS)
                    Func = FUNC_CLEAR
                ElseIf vFadeMode = FADE_GAMEOVER Then
                    SoundModule.Sound_StopBGM(vStage + 1)
                    SoundModule.Sound_StopBGM(BGM_BOSS)
                    SoundModule.Sound_PlayBGM(BGM_GAMEOVER)
                    Func = FUNC_GAMEOVER
                End If
            End If
        End If

        InfoModule.DrawHP()
        InfoModule.DrawScore()

        background_Draw()

        FighterModule.FighterMain()
        ShotModule.ShotMain()
        PoperModule.PoperMain()
        EnemyModule.EnemyMain()
        BalletModule.BalletMain()
        ExplodeModule.DrawExplode()

        HitCheckModule.HitCheckMain()

        vGameTime = (vGameTime + 1) Mod 999999
    End Sub

    Public Sub Clear()
        ' vDiff keeps rising across all-clear loops, capped at 99; vStage alone picks background
        ' and music.
        vStage = vStage + 1
        vDiff = vDiff + 1
        If vDiff > 99 Then vDiff = 99

        ' After the fifth stage the all-clear screen shows for 480 frames instead of the next
        ' stage.
        If vStage = 5 Then
            SetSceneTimer(480)
            SoundModule.Sound_PlayBGM(BGM_ALLCLEAR)
            Func = FUNC_ALLCLEAR
            Return
        End If

        Func = FUNC_PLAYINIT
    End Sub

    Public Sub AllClear()
        mDrawGraph(0, SCREEN_Y, TitleGameOverModule.GetAllClearHnd(), DFALSE)
        ' At zero play restarts at stage 0 keeping vDiff, score and fighter, so the loop repeats
        ' harder.
        vSceneCnt -= 1
        If vSceneCnt <= 0 Then
            vStage = 0
            SoundModule.Sound_StopBGM(BGM_ALLCLEAR)
            Func = FUNC_PLAYINIT
        End If
    End Sub

    Public Sub GameOver()
        mDrawGraph(0, SCREEN_Y, TitleGameOverModule.GetGameOverHnd(), DFALSE)
        vSceneCnt -= 1
        If vSceneCnt <= 0 Then
            SoundModule.Sound_StopBGM(BGM_GAMEOVER)
            Func = FUNC_TITLE
        End If
    End Sub

    Public Function CheckQuit() As Integer
        If ProcessMessage() = -1 Or CheckHitKey(KEY_INPUT_ESCAPE) = DX.TRUE Then
            Return DX.TRUE
        End If
        Return DX.FALSE
    End Function


    Public Sub SetFade(pMode As Integer)
        vFadeMode = pMode
        ' Fade length is 255 frames because GameMain lowers this by one each frame.
        vFade = 255
    End Sub
    Public Sub Fade(pFade As Integer)
        SetDrawBright(pFade, pFade, pFade)
    End Sub

    Public Sub SetSceneTimer(Optional pTime As Integer = 180)
        vSceneCnt = pTime
    End Sub

    Public Sub loadBackGraph()
        hndBack(0) = mLoadGraph("m\back_s1.png")
        hndBack(1) = mLoadGraph("m\back_s2.png")
        hndBack(2) = mLoadGraph("m\back_s3.png")
        hndBack(3) = mLoadGraph("m\back_s4.png")
        hndBack(4) = mLoadGraph("m\back_s5.png")
    End Sub

    Public Sub background_Draw()
        Dim sx As Integer
        ' Two copies sit side by side to cover the gap: vStageX = 1000 gives copies at -920 and
        ' 1000.
        sx = vStageX Mod BG_WIDTH
        '背景画像表示
        mDrawGraph(sx - BG_WIDTH, SCREEN_Y, hndBack(vStage), DFALSE)
        mDrawGraph(sx, SCREEN_Y, hndBack(vStage), DFALSE)

        ' One pixel left per frame, wrapping at 0, so the pattern repeats every 1920 frames.
        vStageX -= 1
        If vStageX <= 0 Then vStageX = BG_WIDTH
    End Sub

    Public Sub ScoreGain(pSc As Integer)
        vScore += pSc

        ' One extend per call: a jump from 2900 to 8500 recovers once and moves vExtend from 3000
        ' to 8000.
        If vScore >= vExtend Then
            If FighterExists() Then oFighter.Recover()
            vExtend += 5000
        End If

        If vScore > vHiScore Then vHiScore = vScore
    End Sub


End Module
