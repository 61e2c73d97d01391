''' <summary>
''' Falling pickup sprite whose image comes from hItem by kind; it starts at the top edge (Y 0) at
''' the given X, and MoveEx shifts it down 2 per call.
''' </summary>
Public Class Item
    Inherits Sprite
    'メンバ
    Private fType As Integer        'アイテムの種類
    'イベント
    Sub New(ByVal pType As Integer, ByVal pX As Integer)
        Handle = hItem(pType)
        fType = pType
        X = pX
        Y = 0
        Revise = 0
    End Sub
    Sub MoveEx()
        Move(0, 2)
    End Sub
    ReadOnly Property ItemKind As Integer
        Get
            Return fType
        End Get
    End Property
End Class
