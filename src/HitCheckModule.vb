''' <summary>
''' Runs the collision checks for one frame through HitCheckMain. Shots are tested against every
''' enemy. The fighter is tested against enemy bullets and enemies only while it exists and is not
''' invincible. Each test goes through IsHit, which checks whether two sprites' rectangles overlap
''' using their X, Y, Width and Height.
''' </summary>
Module HitCheckModule
    '当たり判定モジュール
    Public Sub HitCheckMain()
        HitCheckShotEnemy() 'すべてのショットと敵の当たり判定
        If FighterExists() Then 'もし自機が存在するなら
            If oFighter.IsInvinsible = False Then '無敵状態でなければ弾との当たり判定を行う
                HitCheckPlayerBallet() '自機と敵弾との当たり判定
                HitCheckPlayerEnemy() '自機と敵とぶつかったとき
            End If
        End If
    End Sub
    Public Sub HitCheckShotEnemy()
        Dim i As Integer
        Dim bIsHit As Boolean

        ' Each shot damages at most one enemy: on the first hit its Atk is applied, the shot is
        ' erased, and the inner loop exits.
        For i = 0 To SHOTS_MAX - 1 'すべてのショットを確認
            If ShotExists(i) = True Then
                Dim j As Integer
                bIsHit = False
                For j = 0 To ENEMIES_MAX - 1 'すべての敵を確認
                    If EnemyExists(j) = True Then
                        bIsHit = IsHit(oShot(i), oEnemy(j)) '当たり判定
                        If bIsHit = True Then 'もし当たっていたら
                            Dim iAtk As Integer
                            iAtk = oShot(i).Atk
                            EnemyDamage(j, iAtk) '当たった時の処理
                            ShotErase(i) 'ショットを消滅
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    Public Sub HitCheckPlayerBallet()
        Dim i As Integer
        Dim bIsHit As Boolean

        ' At most one bullet damages the fighter per call, because the loop ends after the first
        ' hit and any other overlapping bullets stay for later frames.
        For i = 0 To BALLETS_MAX - 1 '弾
            If BalletExists(i) = True Then
                If FighterExists() Then    '自機と弾の当たり判定
                    bIsHit = IsHit(oFighter, oBallet(i))
                    If bIsHit Then
                        FighterDamage() '自機に弾の攻撃力分のダメージを与える
                        BalletErase(i) '弾を消す
                        Exit For 'ダメージ処理完了
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub HitCheckPlayerEnemy()
        Dim i As Integer
        Dim bIsHit As Boolean

        ' Unlike the bullet loop, this one does not exit after a hit, so overlapping several
        ' enemies calls FighterDamage once for each. The FighterExists check stops further calls
        ' once the fighter is destroyed. Enemies themselves take no damage here.
        For i = 0 To ENEMIES_MAX - 1 '自機と敵
            If EnemyExists(i) = True Then
                If FighterExists = True Then
                    bIsHit = IsHit(oFighter, oEnemy(i))
                    If bIsHit Then '敵自身とぶつかったらor敵が弾を発射したら
                        FighterDamage() '自機にダメージを与える
                    End If
                End If
            End If
        Next
    End Sub

    Public Function IsHit(pObj1 As Sprite, pObj2 As Sprite) As Boolean
        Dim tmpL1 As LocateData
        Dim tmpL2 As LocateData

        With tmpL1 'オブジェクトの座標を構造体にコピー
            .X = pObj1.X
            .Y = pObj1.Y
            .W = pObj1.Width
            .H = pObj1.Height
        End With
        With tmpL2
            .X = pObj2.X
            .Y = pObj2.Y
            .W = pObj2.Width
            .H = pObj2.Height
        End With

        IsHit = False '仮に、当たっていない
        'XとYが重なっているか
        If tmpL1.X < (tmpL2.X + tmpL2.W) And tmpL1.Y < (tmpL2.Y + tmpL2.H) _
        And (tmpL1.X + tmpL1.W) > tmpL2.X And (tmpL1.Y + tmpL1.H) > tmpL2.Y Then
            IsHit = True '座標が重なっている＝当たっている
        End If
    End Function

End Module
