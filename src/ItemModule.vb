''' <summary>
''' Spawns, moves, draws and removes pickups held in the 10-slot oItem array, where an empty slot is
''' Nothing. ItemMain runs once per frame, spawning on a schedule keyed to vGameTime and then moving
''' and drawing every live item. Slots are freed again by HitCheckPtoI or when an item leaves the
''' screen.
''' </summary>
Module ItemModule
    'アイテムセット
    Public Sub ItemMake(Optional ByVal pType As Integer = 0)
        Dim id As Integer = ItemID()            'アイテムIDセット
        ' When all 10 slots are taken, the item is simply not spawned.
        If id = -1 Then Exit Sub
        Dim vX As Integer = 160 + FunctionModule.Rnd(308)      'アイテムのX座標セット
        oItem(id) = New Item(pType, vX)
    End Sub
    'メイン処理
    Public Sub ItemMain()
        ' Kind-0 items appear when vGameTime is a multiple of 1200 between 1 and 5199, that is at
        ' 1200, 2400, 3600 and 4800.
        If vGameTime > 0 And vGameTime < 5200 Then
            If vGameTime Mod 1200 = 0 Then
                ItemMake()          'HP回復アイテムセット
            End If
        End If
        If vGameTime = 3000 Or vGameTime = 5000 Then
            ItemMake(1)             'ボムセット
        End If
        ItemMove()
        ItemDraw()
    End Sub
    'アイテム移動
    Public Sub ItemMove()
        Dim id As Integer
        For id = 0 To 9
            If ItemExists(id) = 1 Then
                oItem(id).MoveEx()
                ' The item is moved first and then erased if Out reports it off screen, so it is
                ' not drawn in this frame.
                If oItem(id).Out = 1 Then ItemErase(id)
            End If
        Next id
    End Sub
    'アイテム描画
    Public Sub ItemDraw()
        Dim id As Integer
        For id = 0 To 9
            If ItemExists(id) = 1 Then
                oItem(id).Draw()
            End If
        Next id
    End Sub
    'アイテム消去
    Public Sub ItemErase(ByVal pId)
        oItem(pId) = Nothing
    End Sub
    'アイテムクリア
    Public Sub ItemClear()
        Dim i As Integer
        For i = 0 To 9
            ItemErase(i)
        Next
    End Sub
    '空いてるID索引
    Public Function ItemID() As Integer
        Dim id As Integer
        Dim vID As Integer = -1
        For id = 0 To 9
            If ItemExists(id) = 0 Then
                vID = id
                Exit For
            End If
        Next
        Return vID
    End Function
    '存在チェック
    Public Function ItemExists(ByVal pId As Integer)
        If oItem(pId) IsNot Nothing Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Module
