''' <summary>
''' Tests the stage flow by setting shared game state such as vGameTime, vStage and Func, then
''' calling the game routines directly and checking the state and music that result. The boss
''' arrives at ENEMYBOSSENTRYTIME, and destroying it leads through the clear state to the next
''' stage. After stage index 4, the all-clear scene returns play to stage 0 at a higher difficulty.
''' </summary>
Public Class StageTests
    Inherits GameTest

    Private Function Boss() As Enemy
        ' Single throws unless exactly one living enemy is of the boss kind, so a missing or
        ' doubled boss fails the test here.
        Return Alive(oEnemy).Single(Function(e) e.Kind = ENEMY_BOSS)
    End Function

    <Fact>
    Public Sub BossComesInWithItsMusicAndShoots()
        Hold()
        vGameTime = ENEMYBOSSENTRYTIME
        GameMain()
        Assert.True(Playing(BGM_BOSS))
        Assert.False(Playing(BGM_STAGE1))

        ' After the main scene runs on, the boss's right edge must lie within the screen and it
        ' must have fired bullets.
        RunScene(AddressOf GameMain, FUNC_MAIN, 60)
        Assert.True(Boss.X + Boss.Width <= SCREEN_W)
        Assert.NotEmpty(Alive(oBallet))
    End Sub

    <Fact>
    Public Sub DestroyingBossEndsStageAtNextStage()
        Dim oSame = oFighter
        Hold()
        vGameTime = ENEMYBOSSENTRYTIME
        GameMain()
        ' With one HP left and a shot placed at its position, a single hit check destroys the
        ' boss.
        Boss.HP = 1
        oShot(0) = New Shot(Boss.X, Boss.Y, 0)
        HitCheckMain()
        Assert.NotNull(oBossVanish)
        Assert.Equal(10000L, vScore)

        BalletClear()
        RunScene(AddressOf GameMain, FUNC_MAIN)
        Assert.Equal(FUNC_CLEAR, Func)
        Clear()
        ' vStage is zero-based, so stage index 1 plays BGM_STAGE2.
        Assert.Equal({FUNC_PLAYINIT, 1}, {Func, vStage})
        PlayInit()
        Assert.True(Playing(BGM_STAGE2))
        Assert.False(Playing(BGM_BOSS))
        Assert.Same(oSame, oFighter)
        GameMain()
        ' Reads DX's private shared back buffer by reflection so that a screen pixel can be
        ' compared with the second stage's background art.
        Dim oScreen As Drawing.Bitmap = GetType(DX).GetField("fBuf", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Using oArt As New Drawing.Bitmap("m/back_s2.png")
            Assert.Equal(oArt.GetPixel(0, 0).ToArgb(), oScreen.GetPixel(320, SCREEN_Y + 8).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub AfterFifthStageAllClearThenStageOneHarderScoreKept()
        vStage = 4
        vDiff = 4
        vScore = 50000
        Func = FUNC_CLEAR
        Clear()
        Assert.Equal(FUNC_ALLCLEAR, Func)
        Assert.True(Playing(BGM_ALLCLEAR))
        Assert.Equal(480, RunScene(AddressOf AllClear, FUNC_ALLCLEAR))
        ' The game restarts at stage 0 with the difficulty raised by one, and the score is carried
        ' over.
        Assert.Equal({FUNC_PLAYINIT, 0, 5, 50000}, {Func, vStage, vDiff, vScore})
        Assert.False(Playing(BGM_ALLCLEAR))
    End Sub
End Class
