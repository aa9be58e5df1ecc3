''' <summary>
''' The player's ship, made once a game by FighterCreate and kept inside the play area.
''' </summary>
Public Class Fighter
    Inherits Sprite
    Public Sub New()
        Handle = FighterModule.getFighterHnd()
        Revise = DTRUE
        X = SCREEN_X
        Y = SCREEN_Y + (SCREEN_H - Height) / 2
        fHP = STARTHP
    End Sub

    Private fHP As Integer
    ''' <summary>
    ''' Frames of invincibility left.
    ''' </summary>
    Private fInvCnt As Integer

    Private Const SPEED = 4
    ''' <summary>
    ''' While a button is held, it fires on the press and then every SHOTRATE or MISORATE frames.
    ''' </summary>
    Private Const SHOTRATE = 8
    Private Const MISORATE = 30
    Private Const INVINCIBLETIME = 120

    Public Sub Control()
        Dim vx As Double
        Dim vy As Double
        With Stick()
            If .Up > 0 Then vy -= SPEED
            If .Down > 0 Then vy += SPEED
            If .Left > 0 Then vx -= SPEED
            If .Right > 0 Then vx += SPEED
            Move(vx, vy)

            If .GetTrig(oConfig.ShotButton) Mod SHOTRATE = 1 Then ShotCreate()
            If .GetTrig(oConfig.MisoButton) Mod MISORATE = 1 Then ShotCreate_Miso()
        End With
        If fInvCnt > 0 Then fInvCnt -= 1
    End Sub

    ''' <summary>
    ''' Takes one HP; unless that breaks the fighter, it is invincible for a while.
    ''' </summary>
    Public Sub Damage()
        fHP -= 1
        If fHP > 0 Then fInvCnt = INVINCIBLETIME
    End Sub

    ''' <summary>
    ''' The extra life: one HP back, up to HPMAX.
    ''' </summary>
    Public Sub Recover()
        If fHP < HPMAX Then fHP += 1
        SoundModule.Sound_PlaySE(SE_EXTEND)
    End Sub

    Public ReadOnly Property HP() As Integer
        Get
            Return fHP
        End Get
    End Property

    Public ReadOnly Property IsInvinsible() As Boolean
        Get
            Return fInvCnt > 0
        End Get
    End Property

    Public ReadOnly Property IsBroken() As Boolean
        Get
            Return fHP <= 0
        End Get
    End Property
End Class
