''' <summary>
''' Keeps the single player fighter in the shared oFighter. Its image handle is loaded once and read
''' back through getFighterHnd. FighterMain moves the fighter and then draws it each frame. While
''' the fighter is invincible it is drawn only on even vGameTime values, so it blinks. FighterDamage
''' plays a sound, and once the fighter is broken it spawns a vanish effect and sets oFighter to
''' Nothing, which the routines here and the hit checks test through FighterExists.
''' </summary>
Module FighterModule
    'Fighterモジュール
    Dim hnd As Integer
    Public Sub loadFighterGraph()
        hnd = mLoadGraph("m\fighter.bmp")
    End Sub

    Public Function getFighterHnd() As Integer
        getFighterHnd = hnd
    End Function

    Public Sub FighterCreate()
        oFighter = New Fighter()
    End Sub
    Public Sub FighterMain()
        FighterMove()
        FighterDraw()
    End Sub
    Public Sub FighterDraw()
        If FighterExists() Then
            If (oFighter.IsInvinsible = True) Then
                ' Drawn on even frames only: vGameTime 10 draws and 11 skips.
                If (vGameTime Mod 2 = 0) Then
                    oFighter.Draw()
                End If
            Else
                oFighter.Draw()
            End If
        End If
    End Sub
    Public Sub FighterMove()
        If FighterExists() Then
            oFighter.Control()
        End If
    End Sub
    Public Sub FighterDamage()
        ' There is no existence check here, so callers must confirm FighterExists first.
        oFighter.Damage()
        If (oFighter.IsBroken = True) Then 'もし機体の残量がなくなったら爆破して機体消滅
            Sound_PlaySE(SE_BOMB)
            VanishCreateSelf()
            ' After this, FighterExists returns False, so movement, drawing and player hit checks
            ' stop.
            oFighter = Nothing
        Else
            Sound_PlaySE(SE_DAMAGE)
        End If
    End Sub
    Public Function FighterExists() As Boolean
        If oFighter Is Nothing Then
            FighterExists = False
        Else
            FighterExists = True
        End If

    End Function
End Module
