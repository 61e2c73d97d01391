''' <summary>
''' Keeps enemy bullets in the slot array oBallet, 1000 entries, where Nothing marks a free slot.
''' BalletMake puts a new bullet in the lowest free slot that BalletID finds. BalletMain moves each
''' live bullet on every call, frees it once it is outside the play field, and draws the rest.
''' Existence is reported as 1 or 0, not as a Boolean, and callers compare against those values.
''' </summary>
Module BalletModule
    '敵弾セット
    Public Sub BalletMake(ByVal pX As Double, ByVal pY As Double, ByVal pAng As Double, ByVal pSpeed As Double)
        Dim id As Integer = BalletID()
        ' When all 1000 slots are used, the bullet is dropped.
        If id = -1 Then Exit Sub
        oBallet(id) = New Ballet(pX, pY, pAng, pSpeed)
    End Sub
    'メイン処理
    Public Sub BalletMain()
        Dim id As Integer
        For id = 0 To 999
            If BalletExists(id) = 1 Then
                oBallet(id).MoveEx()
                ' The bullet is moved before this test, so one that leaves the field on this call
                ' is freed without being drawn again.
                If oBallet(id).Out = 1 Then
                    BalletErase(id)
                Else
                    oBallet(id).Draw()
                End If
            End If
        Next id
    End Sub
    '敵弾消去
    Public Sub BalletErase(ByVal pId As Integer)
        oBallet(pId) = Nothing
    End Sub
    '敵弾クリア
    Public Sub BalletClear()
        Dim i As Integer
        For i = 0 To 999
            BalletErase(i)
        Next
    End Sub
    '空いてるID索引
    Public Function BalletID() As Integer
        Dim id As Integer
        For id = 0 To 999
            If BalletExists(id) = 0 Then Return id
        Next
        Return -1
    End Function
    '存在チェック
    Public Function BalletExists(ByVal pId As Integer) As Integer
        If oBallet(pId) IsNot Nothing Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Module
