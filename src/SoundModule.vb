' Loads every music and effect file once into SndHnd, indexed by the BGM_ and SE_ constants, and
' plays them: music loops, effects play in the background.
Imports DxLibDLL.DX

Module SoundModule
    ''' <summary>
    ''' Fifteen slots cover indices 0..14; index 0 (BGM_OP) is not loaded here.
    ''' </summary>
    Private SndHnd(14) As Integer

    Public Sub loadSound()
        ''|BGM
        SndHnd(BGM_STAGE1) = mLoadSound("m\stage1.mp3")
        SndHnd(BGM_STAGE2) = mLoadSound("m\stage2.mp3")
        SndHnd(BGM_STAGE3) = mLoadSound("m\stage3.mp3")
        SndHnd(BGM_STAGE4) = mLoadSound("m\stage4.mp3")
        SndHnd(BGM_STAGE5) = mLoadSound("m\stage5.mp3")
        SndHnd(BGM_BOSS) = mLoadSound("m\boss.mp3")
        SndHnd(BGM_GAMEOVER) = mLoadSound("m\gameover.mp3")
        SndHnd(BGM_ALLCLEAR) = mLoadSound("m\gameclear.mp3")
        ''|SE
        SndHnd(SE_SHOT) = mLoadSound("m\shot.mp3")
        SndHnd(SE_MISO) = mLoadSound("m\miso.mp3")
        SndHnd(SE_BOMB) = mLoadSound("m\destroy.wav")

        SndHnd(SE_DAMAGE) = mLoadSound("m\shock.wav")
        SndHnd(SE_EXPLODE) = mLoadSound("m\explosion2.mp3")
        SndHnd(SE_EXTEND) = mLoadSound("m\powerup.wav")
    End Sub

    Public Sub Sound_PlayBGM(pId As Integer)
        ' Stage music relies on BGM_STAGE1..5 being 1..5, as callers pass vStage + 1.
        mPlaySound(SndHnd(pId), DX_PLAYTYPE_LOOP)
    End Sub
    Public Sub Sound_StopBGM(pId As Integer)
        mStopSound(SndHnd(pId))
    End Sub

    Public Sub Sound_PlaySE(pId As Integer)
        mPlaySound(SndHnd(pId), DX_PLAYTYPE_BACK)
    End Sub
End Module
