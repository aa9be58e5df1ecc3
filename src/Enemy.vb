''' <summary>
''' Kinds 0 to 3 are the small enemies of PoperCreate's tables. Move 0 flies straight left and
''' move 1 weaves up and down on its way left. With canShot = DTRUE it fires bullets at the
''' fighter.
''' </summary>
Public Class Enemy
    Inherits Sprite
    Public Sub New(pX As Double, pY As Double, pKind As Integer, pMove As Integer, pCanShot As Integer)
        ' By kind: hit points, points scored, speed and frames between bullets.
        Dim iHPs() As Integer = {1, 2, 3, 5}
        Dim iPoints() As Integer = {100, 200, 300, 500}
        Dim dSpeeds() As Double = {2, 3, 4, 1.5}
        Dim iShotRates() As Integer = {90, 90, 90, 90}
        Handle = EnemyModule.getEnemyHnd(pKind)
        X = pX
        Y = pY
        HP = iHPs(pKind)
        Point = iPoints(pKind)
        fSpeed = dSpeeds(pKind)
        fShotRate = iShotRates(pKind)
        fMove = pMove
        fCanShot = pCanShot
    End Sub

    Private fSpeed As Double
    Private fShotRate As Integer
    Private fMove As Integer
    Private fCanShot As Integer
    Private fCnt As Integer

    Public ReadOnly Property Point As Integer
    Public Property HP As Integer

    Public Sub EnemyMove()
        fCnt += 1
        Select Case fMove
            Case 0
                Move(-fSpeed, 0)
            Case 1
                Move(-fSpeed, Math.Sin(fCnt / 15) * 2)
        End Select

        If fCanShot = DTRUE And fCnt Mod fShotRate = 0 Then
            BalletModule.BalletCreate(X + Width / 2, Y + Height / 2)
        End If
    End Sub
End Class

Module EnemyModule
    Private hnd(3) As Integer

    Public Sub loadEnemyGraph()
        Dim i As Integer
        Dim aFile() As String = {"m\enemy0.png", "m\enemy1.png", "m\enemy2.png", "m\enemy3.png"}
        For i = 0 To 3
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

    Public Sub EnemyMain()
        Dim i As Integer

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
    ''' At 0 HP the enemy explodes, its points are scored and it is erased.
    ''' </summary>
    Public Sub EnemyDamage(pid As Integer, pAtk As Integer)
        With oEnemy(pid)
            .HP -= pAtk
            If .HP > 0 Then Return
            SoundModule.Sound_PlaySE(SE_EXPLODE)
            ExplodeModule.VanishCreate(.X, .Y)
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
