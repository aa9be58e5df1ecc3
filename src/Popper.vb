''' <summary>
''' Spawns enemy waves: PoperMain creates a ZakoPoper every 150 frames until ENEMYENTRYENDTIME and,
''' every 10 frames, lets each live one emit one enemy via EnemyCreate. A ZakoPoper holds a base
''' position, kind, move, shooting flag, placement pattern and count, and PoperPop frees its oPoper
''' slot once the count is reached. PoperCreate draws these values from tables indexed by vDiff and
''' kind.
''' </summary>
Public Class ZakoPoper

    Public Sub New(pBaseX As Double, pBaseY As Double, pPopKind As Integer, pPopMove As Integer, Optional pCanShot As Integer = 0, Optional pPopType As Integer = 0, Optional pPops As Integer = 5)
        fBaseX = pBaseX
        fBaseY = pBaseY
        fPopType = pPopType
        fPopKind = pPopKind
        fCanShot = pCanShot
        fPopMove = pPopMove
        fPops = pPops
        vPopCnt = 0
        vPopEnd = DFALSE
    End Sub

    Private fBaseX As Double
    Private fBaseY As Double
    Private fPopType As Integer
    Private fPopKind As Integer
    Private fCanShot As Integer
    Private fPopMove As Integer
    Private fPops As Integer

    Private vPopCnt As Integer
    Private vPopEnd As Boolean

    Public Sub Pop()
        Dim x As Double
        Dim y As Double
        Dim eid As Integer

        ' No free enemy slot skips this pop without counting it, so the wave is delayed, not
        ' shortened.
        eid = EnemyModule.EnemyID()
        If eid = -1 Then Return

        Select Case fPopType
            Case POP_LINE
                x = fBaseX
                y = fBaseY
            Case POP_GROUP
                x = fBaseX
                ' POP_GROUP jitters y around the base by mRnd(40) - 20; POP_RANDOM ignores the
                ' base y.
                y = fBaseY + (mRnd(40) - 20)
            Case POP_RANDOM
                x = fBaseX
                y = SCREEN_Y + mRnd(SCREEN_H - 60 + 18)
        End Select

        ' Keeps a 40-pixel-tall enemy inside the playfield: y is clamped to 40..400 with the
        ' current constants.
        If y < SCREEN_Y Then y = SCREEN_Y
        If y + 40 > SCREEN_Y + SCREEN_H Then y = SCREEN_Y + SCREEN_H - 40

        EnemyCreate(x, y, fPopKind, fPopMove, fCanShot)
        vPopCnt += 1
        If vPopCnt >= fPops Then
            vPopEnd = DTRUE
        End If

    End Sub

    Public ReadOnly Property endPop() As Boolean
        Get
            Return vPopEnd
        End Get
    End Property


End Class

Module PoperModule

    Public Const POP_LINE = 0
    Public Const POP_GROUP = 1
    Public Const POP_RANDOM = 2

    Public Sub PoperCreate()
        Dim ix As Double
        Dim iy As Double

        Dim iKind As Integer
        Dim iMove As Integer

        ''ザコの強さごとのパターン数定数の配列にしてみる
        Dim difLevelZako_Kind() As Integer = {0, 0, 0, 0, 1, 1, 2, 3}
        Dim difLevelZako_Move() As Integer = {0, 0, 1, 1, 0, 0, 0, 0}
        Dim difPatterns() As Integer = {5, 5, 6, 6, 7, 7}

        'ザコ敵の大きさの配列にしてみる(一応)
        Dim difSizeW() As Double = {32, 32, 32, 32}
        Dim difSizeH() As Double = {32, 27, 19, 32}

        '難易度に合わせたザコの出現頻度の配列にしてみる
        Dim difProbabilities_Common() As Integer = {6, 5, 4, 3, 2, 1}

        ''難易度別に出現する頻度がある
        Dim difPopperZako_Pattern() As Integer = {0, 2, 1, 2}
        Dim difPopperZako_Probability() As Integer = {5, 3, 2, 5}

        '難易度
        Dim difCntIndex As Integer
        Dim cDiffProbability As Integer

        Dim ix1 As Integer

        Dim popperId As Integer = PoperID()
        If popperId = -1 Then
            Return
        End If

        ' Difficulty tables stop at index 5, so vDiff above 5 reuses the hardest row.
        If vDiff > 5 Then
            cDiffProbability = difProbabilities_Common(5)
            difCntIndex = difPatterns(5)
        Else
            cDiffProbability = difProbabilities_Common(vDiff)
            difCntIndex = difPatterns(vDiff)
        End If
        ' difPatterns bounds the pick into the kind and move tables, so higher vDiff reaches
        ' later, stronger entries: 5 at vDiff 0, 7 at vDiff 4.
        ix1 = mRnd(difCntIndex)
        iKind = difLevelZako_Kind(ix1)      '確率を反映させる
        iMove = difLevelZako_Move(ix1)

        Dim iCanShot As Integer
        ' A zero from mRnd arms the enemy to shoot; the range falls from 6 at vDiff 0 to 1 from
        ' vDiff 5.
        If mRnd(cDiffProbability) = 0 Then
            iCanShot = DTRUE
        Else
            iCanShot = DFALSE
        End If

        Dim vW As Double
        Dim vH As Double

        vW = difSizeW(iKind)
        vH = difSizeH(iKind)

        ix = SCREEN_W - vW
        ' Spawns at the right edge, e.g. kind 1 (32x27) gives x = 608 and y = 40 + mRnd(309).
        iy = SCREEN_Y + mRnd(SCREEN_H - vH - 64)

        ' The kind picks pattern and count: kind 0 lines up 5, kind 1 scatters 3, kind 2 groups 2,
        ' kind 3 scatters 5.
        oPoper(popperId) = New ZakoPoper(ix, iy, iKind, iMove, iCanShot, difPopperZako_Pattern(iKind), difPopperZako_Probability(iKind))

    End Sub

    ''' <summary>
    ''' Creation runs before popping, so a new spawner emits its first enemy the same frame, since
    ''' 150 is a multiple of 10.
    ''' </summary>
    Public Sub PoperMain()
        ''時間経過ごとにポッパーの生成判定関数を呼び出す
        If vGameTime <= ENEMYENTRYENDTIME And vGameTime Mod 150 = 0 Then
            PoperCreate()
        End If

        If vGameTime Mod 10 = 0 Then
            PoperPop()
        End If

    End Sub

    Public Sub PoperPop()
        Dim i As Integer
        For i = 0 To POPERS_MAX - 1
            If PoperExists(i) = True Then
                oPoper(i).Pop()
                If oPoper(i).endPop = True Then
                    PoperErase(i)
                End If
            End If
        Next
    End Sub

    Public Sub PoperErase(pid As Integer)
        oPoper(pid) = Nothing
    End Sub
    Public Sub PoperClear()
        Dim i As Integer
        For i = 0 To POPERS_MAX - 1
            PoperErase(i)
        Next
    End Sub

    Public Function PoperExists(pid As Integer) As Boolean
        If oPoper(pid) IsNot Nothing Then
            Return DTRUE
        Else
            Return DFALSE
        End If
    End Function

    Public Function PoperID() As Integer
        Dim i As Integer
        For i = 0 To POPERS_MAX - 1
            If PoperExists(i) = DFALSE Then
                Return i
            End If
        Next
        Return -1
    End Function
End Module
