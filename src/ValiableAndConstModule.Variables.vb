' Shared game state read and written across the modules: scene code, fighter, object slot arrays,
' stage, difficulty, timing, scroll and score.
Partial Module ValiableAndConstModule

    Public WindowMode As Integer
    Public sTitle As String

    Public oSelfVanish As Explode
    Public oBossVanish As BossExplode


    Public hndDrawFont As Integer

    Public Func As Integer
    Public oFighter As Fighter

    Public Structure LocateData
        Dim X As Double
        Dim Y As Double
        Dim W As Double
        Dim H As Double
    End Structure

    Public Structure MoveData
        Dim VX As Double
        Dim VY As Double
    End Structure

    ''' <summary>
    ''' A slot holding Nothing is free; Create routines take the first such slot.
    ''' </summary>
    Public oShot(SHOTS_MAX) As Shot
    Public oEnemy(ENEMIES_MAX) As Enemy
    Public oBallet(BALLETS_MAX) As Ballet
    Public oPoper(POPERS_MAX) As ZakoPoper
    Public oVanish(VANISHES_MAX) As Explode

    Public vStage As Integer
    Public vDiff As Integer
    Public vGameTime As Integer

    Public oConfig As Config

    ''' <summary>
    ''' Indexed by vStage, so backgrounds 0..4 are loaded.
    ''' </summary>
    Public hndBack(5) As Integer

    Public vStageX As Integer  '先頭座標
    Public vScore As Long '点数
    Public vHiScore As Long 'ハイスコア
    ''' <summary>
    ''' Next score at which ScoreGain grants a recovery.
    ''' </summary>
    Public vExtend As Integer 'エクステンド用点数

End Module
