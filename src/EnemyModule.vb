Imports DxLibDLL.DX

Module EnemyModule
    '敵セット
    Public Sub EnemyMake(ByVal pType As Integer, ByVal pX As Integer, ByVal pY As Integer, ByVal pMove As Integer)
        Dim id As Integer = EnemyID()
        ' When all 500 slots are used, the enemy is dropped.
        If id = -1 Then Exit Sub
        oEnemy(id) = New Enemy(pType, pX, pY, pMove)
    End Sub
    'メイン処理
    Public Sub EnemyMain()
        EnemyStage()
        Dim id As Integer
        For id = 0 To 499
            If EnemyExists(id) = 1 Then
                oEnemy(id).MoveEx()
                ' The enemy is freed before Fire and Draw, so one that leaves the field on this
                ' frame neither shoots nor is drawn.
                If oEnemy(id).Out = 1 Then
                    EnemyErase(id)
                Else
                    oEnemy(id).Fire()
                    oEnemy(id).Draw()
                End If
            End If
        Next id
    End Sub
    'ステージ
    '　250フレームごとに表の0-9番、アイテムの後(5100)にボスを一度だけ出す
    '　ポッパーが残っている間は次を作らない
    Public Sub EnemyStage()
        ' While any spawner is live, nothing happens here. A wave or boss frame reached during
        ' that time is skipped, not delayed, because each is tested on one exact vGameTime.
        If PopersCnt() <> 0 Then Exit Sub
        If vGameTime > 0 And vGameTime < 5000 And vGameTime Mod 250 = 0 Then
            ' The entry index comes from the time: 250 gives 0, 2500 gives 9 (the mid-boss), 2750
            ' wraps to 0, and 4750 gives 8. The mid-boss therefore comes once, since 5000 fails
            ' the < 5000 test.
            Dim vEntry As Integer = (vGameTime \ 250 - 1) Mod 10
            If vEntry = 9 Then
                PoperMake(160, 0, 0, vEntry, 1)     '中ボス
            Else
                PoperMake(200 + FunctionModule.Rnd(240), 0, 40, vEntry, 5)
            End If
        ElseIf vGameTime = 5100 Then
            ' Only frame 5100 reaches here, so a single boss spawner is made. The stage music is
            ' stopped and the boss music is set to loop.
            PoperMake(256, 0, 0, 10 + vStage, 1)    'ボス
            StopSoundMem(hSBGM)
            PlaySoundMem(hSBoss, DX_PLAYTYPE_LOOP)
        End If
    End Sub
    '敵へのダメージ 倒したら得点と爆発
    Public Sub HitProcessEnemy(ByVal pId As Integer, ByVal pDam As Integer)
        With oEnemy(pId)
            .HP = .HP - pDam
            If .HP > 0 Then Exit Sub
            GainScore(.Score)
            PlaySoundMem(hSExplode, DX_PLAYTYPE_BACK)
            ' IsBoss is 1 only for type 7, so the mid-boss gets the small explosion, placed 16
            ' left and 16 up from the enemy's centre.
            If .IsBoss = 1 Then
                VanishBigMake(CInt(.X), CInt(.Y), .Width, .Height)
            Else
                VanishMake(CInt(.X + .Width / 2 - 16), CInt(.Y + .Height / 2 - 16))
            End If
        End With
        EnemyErase(pId)
    End Sub
    '敵消去
    Public Sub EnemyErase(ByVal pId As Integer)
        oEnemy(pId) = Nothing
    End Sub
    '敵クリア
    Public Sub EnemyClear()
        Dim i As Integer
        For i = 0 To 499
            EnemyErase(i)
        Next
    End Sub
    '空いてるID索引
    Public Function EnemyID() As Integer
        Dim id As Integer
        For id = 0 To 499
            If EnemyExists(id) = 0 Then Return id
        Next
        Return -1
    End Function
    '存在チェック
    Public Function EnemyExists(ByVal pId As Integer) As Integer
        If oEnemy(pId) IsNot Nothing Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Module
