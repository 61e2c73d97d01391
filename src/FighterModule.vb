' Runs the player fighter each frame and resolves hits on it, all through the shared oFighter
' reference. FighterMain calls MoveEx and then draws the fighter, and also its hit area when
' sConfig.ShowHit is 1. HitProcessP either spends a bomb automatically or applies damage. A broken
' fighter leaves a Vanish at its position and is set to Nothing, after which FighterExists reports
' 0.
Imports DxLibDLL.DX

Module FighterModule

    Public Sub FighterMain()
        If FighterExists() <> 0 Then
            oFighter.MoveEx()
            ' While invincible, the fighter is drawn only on even vGameTime frames, so it blinks.
            If oFighter.IsInvinsible = 1 Then
                'playerは無敵
                If vGameTime Mod 2 = 0 Then
                    '1フレ置きに描画
                    oFighter.Draw()
                    If sConfig.ShowHit = 1 Then
                        oFighter.DrawHit()
                    End If
                End If
            Else
                '通常の描画
                oFighter.Draw()
                If sConfig.ShowHit = 1 Then
                    oFighter.DrawHit()
                End If
            End If
        End If
    End Sub

    Public Sub HitProcessP(Optional ByVal pDam As Integer = 1)
        'ダメージの場合引数で渡し、違う構造なら呼び出し側で呼び分ける
        '後者の場合ライフチェックが必要

        If sConfig.AutoBomb = 1 And oFighter.BOMB > 0 And vStage < 2 Then
            ' An automatic bomb needs AutoBomb on, a bomb in stock and vStage below 2; otherwise
            ' the hit does damage.
            oFighter.ThrowBomb(1)
        Else
            'bossstageの場合は、AutoBombがonであっても発動させない
            oFighter.Damaged(pDam)
            If oFighter.IsBroken = 1 Then
                PlaySoundMem(hSHit, DX_PLAYTYPE_BACK)
                ' The Vanish reads X and Y before oFighter is cleared on the next line, so these
                ' two steps cannot swap.
                oMyVanish = New Vanish(CInt(oFighter.X), CInt(oFighter.Y))
                oFighter = Nothing
            Else
                PlaySoundMem(hSDamage, DX_PLAYTYPE_BACK)
                ' A fighter that survives a hit with AutoBomb on and no bombs gets one, ready for
                ' the next hit.
                If sConfig.AutoBomb = 1 And oFighter.BOMB = 0 Then
                    oFighter.AddBomb()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 or 0 as Object rather than Boolean, so callers compare against 1 or 0.
    ''' </summary>
    Public Function FighterExists()
        If oFighter IsNot Nothing Then
            FighterExists = 1
        Else
            FighterExists = 0
        End If
    End Function

End Module
