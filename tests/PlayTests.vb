''' <summary>
''' Each test starts from the fresh game that GameTest builds, then feeds held keys, runs scene
''' methods frame by frame and checks the shared pools and globals. The tests cover the fighter's
''' movement and firing, enemies and their bullets, the enemy pool being full, extra lives, damage
''' and invincibility, and the route from game over back to the title.
''' </summary>
Public Class PlayTests
    Inherits GameTest

    <Fact>
    Public Sub ArrowsMoveInsideAreaChosenButtonsFireBackgroundScrolls()
        Dim dX0 As Double = oFighter.X
        Dim iStageX = vStageX
        Hold(Keys.Right)
        ' One frame with Right held moves the fighter and scrolls the background one pixel left.
        GameMain()
        Assert.True(oFighter.X > dX0)
        Assert.Equal(iStageX - 1, vStageX)

        Hold(Keys.Left, Keys.Up)
        ' 200 frames at 4 pixels a frame run past any edge, so the asserts check the clamping to
        ' the play area.
        RunScene(AddressOf FighterMain, FUNC_MAIN, 200)
        Assert.Equal(New Double() {SCREEN_X, SCREEN_Y}, {oFighter.X, oFighter.Y})
        Hold(Keys.Right, Keys.Down)
        RunScene(AddressOf FighterMain, FUNC_MAIN, 200)
        Assert.Equal(New Double() {SCREEN_W - oFighter.Width, SCREEN_Y + SCREEN_H - oFighter.Height}, {oFighter.X, oFighter.Y})

        ' Z and X are the shot and missile buttons by default; C fires once it is chosen.
        For Each oCase In {({Keys.Z}, 0, {1}), ({Keys.X}, 0, {5, 5}), ({Keys.C}, 0, New Integer() {}), ({Keys.C}, 2, {1})}
            ShotClear()
            oConfig.ShotButton = oCase.Item2
            ' Releasing everything first makes the next press count 1, and 1 Mod SHOTRATE = 1
            ' fires.
            Hold()
            Hold(oCase.Item1)
            FighterMain()
            Assert.Equal(oCase.Item3, Alive(oShot).Select(Function(s) CInt(s.Atk)))
        Next
    End Sub

    <Fact>
    Public Sub EnemiesComeInShootAndFallToShotsForPoints()
        Hold()
        RunScene(AddressOf GameMain, FUNC_MAIN, 60)
        Dim oCome = Alive(oEnemy)
        Assert.NotEmpty(oCome)
        Assert.All(oCome, Sub(e) Assert.True(e.X < SCREEN_W - e.Width))

        EnemyClear()
        ' Kind 0 fires every 90 frames, so the 90 frames give its first bullet.
        EnemyCreate(400, 200, 0, 0, DTRUE)
        RunScene(AddressOf GameMain, FUNC_MAIN, 90)
        Dim oBullet = Alive(oBallet).Single()
        Dim dDist As Double = oBullet.X - oFighter.X
        BalletMain()
        Assert.True(oBullet.X - oFighter.X < dDist)

        ' A shot takes 1 HP and a missile 5; the kill explodes and scores kind 3's 500 points.
        EnemyClear()
        ' The kill scores 500, so 10400 = 10000 - 100 + 500. The high score follows the score up
        ' from 10000.
        vScore = vHiScore - 100
        EnemyCreate(300, 200, 3, 0)
        For Each iType In {0, 1}
            ' Type 0 takes kind 3 from 5 HP to 4, and type 1 finishes it. Each shot is consumed by
            ' its hit.
            oShot(0) = New Shot(300, 200, iType)
            HitCheckMain()
            Assert.Null(oShot(0))
        Next
        Assert.Empty(Alive(oEnemy))
        Assert.Single(Alive(oVanish))
        Assert.Equal(vHiScore, vScore)
        Assert.Equal(10400L, vScore)
    End Sub

    <Fact>
    Public Sub FullEnemyPoolMakesNoEnemyAndWaveRetriesLater()
        For i = 0 To ENEMIES_MAX - 1
            EnemyCreate(300, 200, 0, 0)
        Next
        Assert.Equal(-1, EnemyID())
        EnemyCreate(300, 200, 0, 0)
        ' With every enemy slot full, the wave's single pop fails and stays pending. It succeeds
        ' once slot 7 is freed.
        Dim oWave As New ZakoPoper(300, 200, 0, 0, pPops:=1)
        oWave.Pop()
        Assert.False(oWave.endPop)
        EnemyErase(7)
        oWave.Pop()
        Assert.True(oWave.endPop)
        Assert.Equal(ENEMIES_MAX, Alive(oEnemy).Length)
    End Sub

    <Fact>
    Public Sub ScoreAt3000AndEvery5000AfterGivesOneHpBackUpToMax()
        oFighter.Damage()
        Dim iHPs As New List(Of Integer)
        ' From HP 2: 2999 gives nothing, 3000 gives HP 3, 7999 nothing, 8000 HP 4, 13000 HP 5, and
        ' 18000 is capped at 5.
        For Each iGain In {2999, 1, 4999, 1, 5000, 5000}
            ScoreGain(iGain)
            iHPs.Add(oFighter.HP)
        Next
        Assert.Equal({2, 3, 3, 4, 5, 5}, iHPs)
    End Sub

    <Fact>
    Public Sub BulletOrBodyTakesOneHpThenBlinksUnhurt()
        oBallet(0) = New Ballet(oFighter.X + 4, oFighter.Y + 4)
        HitCheckMain()
        Assert.Equal({STARTHP - 1, True, False}, {oFighter.HP, oFighter.IsInvinsible, BalletExists(0)})

        ' While invincible, touching an enemy costs no HP.
        EnemyCreate(oFighter.X, oFighter.Y, 0, 0)
        HitCheckMain()
        Assert.Equal(STARTHP - 1, oFighter.HP)

        Hold()
        ' 200 frames outlast the 120 frames of invincibility.
        RunScene(AddressOf FighterMain, FUNC_MAIN, 200)
        Assert.False(oFighter.IsInvinsible)
        EnemyClear()
        EnemyCreate(oFighter.X, oFighter.Y, 0, 0)
        HitCheckMain()
        Assert.Equal(STARTHP - 2, oFighter.HP)
    End Sub

    <Fact>
    Public Sub NoHpLeftExplodesFadesToGameOverThenTitle()
        vHiScore = 54321
        For i = 1 To STARTHP
            FighterDamage()
        Next
        Assert.False(FighterExists())
        Assert.NotNull(oSelfVanish)
        ' A shot still flying may reach the extra-life score after the fighter is gone.
        vScore = 2900
        ' 2900 + 100 reaches 3000 with no fighter left to recover.
        EnemyCreate(400, 200, 0, 0)
        oShot(0) = New Shot(400, 200, 0)
        HitCheckMain()
        Assert.Equal(3000L, vScore)

        Hold()
        RunScene(AddressOf GameMain, FUNC_MAIN)
        Assert.Equal(FUNC_GAMEOVER, Func)
        Assert.True(Playing(BGM_GAMEOVER))
        ' The game-over scene runs 180 frames before Func turns to the title.
        Assert.Equal(180, RunScene(AddressOf GameOver, FUNC_GAMEOVER))
        Assert.Equal(FUNC_TITLE, Func)

        ' Space is the pad's Start bit. GameInit restores HP and score but keeps the high score.
        Hold(Keys.Space)
        Title()
        GameInit()
        Assert.Equal({STARTHP, 0, 54321}, {oFighter.HP, vScore, vHiScore})
    End Sub
End Class
