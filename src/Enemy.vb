''' <summary>
''' Kinds 0 to 3 are the small enemies of PoperCreate's tables, ENEMY_BOSS the stage's boss. Move 0
''' flies straight left, move 1 weaves up and down on its way left, and move 2, the boss's, comes
''' in at the right and sways there. With canShot = DTRUE it fires bullets at the fighter.
''' </summary>
Public Class Enemy
    Inherits Sprite
    Public Sub New(pX As Double, pY As Double, pKind As Integer, pMove As Integer, pCanShot As Integer)
        ' By kind: hit points, points scored, speed and frames between bullets.
        Dim iHPs() As Integer = {1, 2, 3, 5, 150}
        Dim iPoints() As Integer = {100, 200, 300, 500, 10000}
        Dim dSpeeds() As Double = {2, 3, 4, 1.5, 1}
        Dim iShotRates() As Integer = {90, 90, 90, 90, 30}
        Kind = pKind
        Handle = EnemyModule.getEnemyHnd(pKind)
        X = pX
        Y = pY
        HP = iHPs(pKind)
        Point = iPoints(pKind)
        fSpeed = dSpeeds(pKind)
        fShotRate = iShotRates(pKind)
        fMove = pMove
        fCanShot = pCanShot
        ' The boss stays inside the play area; the others are erased once they leave it.
        If fMove = 2 Then Revise = DTRUE
    End Sub

    Private fSpeed As Double
    Private fShotRate As Integer
    Private fMove As Integer
    Private fCanShot As Integer
    Private fCnt As Integer

    Public ReadOnly Property Kind As Integer
    Public ReadOnly Property Point As Integer
    Public Property HP As Integer

    Public Sub EnemyMove()
        fCnt += 1
        Select Case fMove
            Case 0
                Move(-fSpeed, 0)
            Case 1
                Move(-fSpeed, Math.Sin(fCnt / 15) * 2)
            Case 2
                If X > SCREEN_W - Width * 2 Then
                    Move(-fSpeed, 0)
                Else
                    Move(0, Math.Sin(fCnt / 40) * 2)
                End If
        End Select

        If fCanShot = DTRUE And fCnt Mod fShotRate = 0 Then
            BalletModule.BalletCreate(X + Width / 2, Y + Height / 2)
        End If
    End Sub
End Class

Module EnemyModule
    Public Const ENEMY_BOSS = 4

    Private hnd(ENEMY_BOSS) As Integer

    Public Sub loadEnemyGraph()
        Dim i As Integer
        Dim aFile() As String = {"m\enemy0.png", "m\enemy1.png", "m\enemy2.png", "m\enemy3.png", "m\boss.png"}
        For i = 0 To ENEMY_BOSS
            hnd(i) = mLoadGraph(aFile(i))
        Next
    End Sub
    Public Function getEnemyHnd(pKind As Integer) As Integer
        Return hnd(pKind)
    End Function

    ''' <summary>
    ''' With every slot taken no enemy is made.
    ''' </summary>
    Public Sub EnemyCreate(pX As Double, pY As Double, pKind As Integer, pMove As Integer, Optional pCanShot As Integer = DFALSE)
        Dim eid As Integer
        eid = EnemyID()
        If eid = -1 Then
            Return
        End If
        oEnemy(eid) = New Enemy(pX, pY, pKind, pMove, pCanShot)
    End Sub

    ''' <summary>
    ''' The boss comes in at the right edge, and its music takes over from the stage's.
    ''' </summary>
    Public Sub BossCreate()
        SoundModule.Sound_StopBGM(vStage + 1)
        SoundModule.Sound_PlayBGM(BGM_BOSS)
        EnemyCreate(SCREEN_W, SCREEN_Y + SCREEN_H / 3, ENEMY_BOSS, 2, DTRUE)
    End Sub

    Public Sub EnemyMain()
        Dim i As Integer
        If vGameTime = ENEMYBOSSENTRYTIME Then BossCreate()

        For i = 0 To ENEMIES_MAX - 1
            If EnemyExists(i) Then
                oEnemy(i).EnemyMove()
                If oEnemy(i).Out = DTRUE Then
                    EnemyErase(i)
                Else
                    oEnemy(i).Draw()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' At 0 HP the enemy explodes, its points are scored and it is erased. The boss's explosion is
    ''' oBossVanish, whose end clears the stage.
    ''' </summary>
    Public Sub EnemyDamage(pid As Integer, pAtk As Integer)
        With oEnemy(pid)
            .HP -= pAtk
            If .HP > 0 Then Return
            SoundModule.Sound_PlaySE(SE_EXPLODE)
            If .Kind = ENEMY_BOSS Then
                oBossVanish = New BossExplode(.X, .Y)
            Else
                ExplodeModule.VanishCreate(.X, .Y)
            End If
            ScoreGain(.Point)
        End With
        EnemyErase(pid)
    End Sub

    Public Sub EnemyErase(pid As Integer)
        oEnemy(pid) = Nothing
    End Sub
    Public Sub EnemyClear()
        Dim i As Integer
        For i = 0 To ENEMIES_MAX - 1
            EnemyErase(i)
        Next
    End Sub
    Public Function EnemyExists(pid As Integer) As Boolean
        Return oEnemy(pid) IsNot Nothing
    End Function

    ''' <summary>
    ''' Returns the first free slot, or -1 when all ENEMIES_MAX slots are in use.
    ''' </summary>
    Public Function EnemyID() As Integer
        Dim i As Integer
        For i = 0 To ENEMIES_MAX - 1
            If Not EnemyExists(i) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Module
