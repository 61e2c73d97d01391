Imports DxLibDLL.DX

Module BombModule
    'ボム処理
    '　ボムの間は敵弾を消し、画面の敵すべてにダメージを与える
    Public Sub BombMain()
        If FighterExists() = 0 Then Exit Sub
        If oFighter.BombTime = 0 Then Exit Sub
        DrawGraph(160, 0, hBomb, 1)
        BalletClear()
        Dim id As Integer
        For id = 0 To 499
            ' Each call deals 1 damage to each live enemy. Over one bomb's 60 calls, any small
            ' enemy (at most 8 HP) is destroyed, but a boss loses only 60 HP.
            If EnemyExists(id) = 1 Then HitProcessEnemy(id, 1)
        Next
        oFighter.BombTime = oFighter.BombTime - 1
    End Sub
End Module
