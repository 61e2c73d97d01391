' Runs the per-frame collision pass: player shots against enemies, enemy bullets and enemies
' against the fighter, then the fighter against items. Each pair is tested with IsHit, an
' axis-aligned box overlap on sprite position and size. Each hit goes to the matching hit or erase
' routine, which clears the used object's slot. The whole pass is skipped while vFadeFlag is
' nonzero, so nothing collides once a clear or game-over fade has begun.
Imports DxLibDLL.DX

Module HitCheckModule
    'メイン処理
    Public Sub HitCheckMain()
        If vFadeFlag <> 0 Then Exit Sub
        HitCheckStoE()  'ショットと敵の当たり判定
        HitCheckPtoB()  '自機と敵弾の当たり判定
        HitCheckPtoE()  '自機と敵の当たり判定
        HitCheckPtoI()  '自機とアイテムの当たり判定
    End Sub

    'キャラクター間の当たり判定
    'In  pPObj1,pObj2   - 判定を行うオブジェクト(スプライト)
    '    pPlayerFlag    - 自機と敵間の判定を行うフラグ
    'Ret Integer        - 判定結果(1=当たり,0=外れ)
    Public Structure HitCheckInfo
        Public X As Double
        Public Y As Double
        Public W As Double
        Public H As Double
    End Structure
    ''' <summary>
    ''' Two boxes hit when the X gap and Y gap between their centres are each within half their
    ''' summed sizes. Touching edges count. For example, a 4-wide box and a 16-wide sprite hit while
    ''' the X gap between their centres is 10 or less.
    ''' </summary>
    Public Function IsHit(ByVal pObj1 As Sprite, ByVal pObj2 As Sprite, Optional ByVal pPlayerFlag As Integer = 0) As Integer
        Dim objP As HitCheckInfo    'オブジェクト1
        ' With flag 1 the first sprite is shrunk to a 4x4 box centred on its own centre, so only
        ' the fighter's core can be hit; e.g. a 32x32 sprite at (100,200) gives a box at
        ' (114,214).
        If pPlayerFlag = 1 Then
            objP.X = pObj1.X + pObj1.Width / 2 - 2
            objP.Y = pObj1.Y + pObj1.Height / 2 - 2
            objP.W = 4
            objP.H = 4
        Else
            objP.X = pObj1.X
            objP.Y = pObj1.Y
            objP.W = pObj1.Width
            objP.H = pObj1.Height
        End If
        Dim objT As HitCheckInfo    'オブジェクト2
        objT.X = pObj2.X
        objT.Y = pObj2.Y
        objT.W = pObj2.Width
        objT.H = pObj2.Height

        Dim obj As HitCheckInfo     '判定用
        obj.X = Math.Abs((objP.X + objP.W / 2) - (objT.X + objT.W / 2))
        obj.Y = Math.Abs((objP.Y + objP.H / 2) - (objT.Y + objT.H / 2))
        obj.W = (objP.W + objT.W) / 2
        obj.H = (objP.H + objT.H) / 2

        If obj.X <= obj.W And obj.Y <= obj.H Then
            Return 1
        Else
            Return 0
        End If
    End Function
    'ショットと敵の当たり判定
    Public Sub HitCheckStoE()
        Dim idS As Integer  '弾ID
        Dim idE As Integer  '敵ID
        For idS = 0 To 49
            If ShotExists(idS) = 1 Then
                For idE = 0 To 499
                    If EnemyExists(idE) = 1 Then
                        ' Exit For leaves only the enemy loop, so a shot that hits is erased after
                        ' damaging one enemy and checking moves on to the next shot.
                        If IsHit(oShot(idS), oEnemy(idE), 0) = 1 Then
                            HitProcessEnemy(idE, 1)
                            ShotErase(idS)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    '自機と敵弾の当たり判定
    Public Sub HitCheckPtoB()
        If FighterExists() = 0 Then Exit Sub
        If oFighter.IsInvinsible = 1 Then Exit Sub      '無敵中なら判定処理を行わない
        Dim id As Integer
        For id = 0 To 999
            If BalletExists(id) = 1 Then                            'もし..弾が存在し
                ' Re-checked for every bullet so the remaining bullets are skipped once the
                ' fighter no longer exists; there is no Exit For, so several bullets can hit in
                ' one frame.
                If FighterExists() = 1 Then                         '自機が存在し
                    If IsHit(oFighter, oBallet(id), 1) = 1 Then     '自機と敵弾が当たっているなら
                        HitProcessP(1)
                        BalletErase(id)
                    End If
                End If
            End If
        Next id
    End Sub
    '自機と敵との当たり判定
    Public Sub HitCheckPtoE()
        If FighterExists() = 0 Then Exit Sub
        If oFighter.IsInvinsible = 1 Then Exit Sub
        Dim id As Integer
        For id = 0 To 499
            If EnemyExists(id) = 1 Then
                If FighterExists() = 1 Then
                    If IsHit(oFighter, oEnemy(id), 1) = 1 Then
                        ' A normal enemy is destroyed on contact and the scan stops; a boss stays
                        ' in place, HitProcessP gets 50 instead of 1, and the scan goes on to the
                        ' other enemies.
                        If oEnemy(id).IsBoss = 0 Then
                            HitProcessP(1)
                            EnemyErase(id)
                            Exit For
                        Else
                            HitProcessP(50)
                        End If
                    End If
                End If
            End If
        Next id
    End Sub
    '自機とアイテムの当たり判定
    Public Sub HitCheckPtoI()
        If FighterExists() = 0 Then Exit Sub
        Dim id As Integer
        For id = 0 To 9
            If ItemExists(id) = 1 Then
                If FighterExists() = 1 Then
                    ' Flag 0 uses the fighter's full sprite box, so items are picked up over a
                    ' larger area than the 4x4 core used for bullets and enemies.
                    If IsHit(oFighter, oItem(id), 0) = 1 Then  'アイテムを取得したら
                        PlaySoundMem(hSItem, DX_PLAYTYPE_BACK)
                        ' Kind 0 powers up and any other kind adds a bomb; the Exit For below
                        ' limits pickup to one item per frame.
                        If oItem(id).ItemKind = 0 Then oFighter.PowerUp() Else oFighter.AddBomb()
                        ItemErase(id)
                        Exit For
                    End If
                End If
            End If
        Next id
    End Sub
End Module
