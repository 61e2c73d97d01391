Imports DxLibDLL.DX

''' <summary>
''' The base of everything drawn in the play field (x 160 to 480, y 0 to 480). Width and Height
''' are the size of the image in Handle.
''' </summary>
Public Class Sprite
    Public X As Double
    Public Y As Double
    Public Handle As Integer
    Public Revise As Integer

    ReadOnly Property Width As Integer
        Get
            Dim w As Integer, h As Integer
            GetGraphSize(Handle, w, h)
            Return w
        End Get
    End Property
    ReadOnly Property Height As Integer
        Get
            Dim w As Integer, h As Integer
            GetGraphSize(Handle, w, h)
            Return h
        End Get
    End Property
    Sub Move(ByVal pX As Double, ByVal pY As Double)
        X = X + pX
        Y = Y + pY
    End Sub
    Sub Draw()
        DrawGraph(X, Y, Handle, 1)
    End Sub
    ''' <summary>
    ''' 1 once the sprite is wholly outside the play field.
    ''' </summary>
    ReadOnly Property Out As Integer
        Get
            If X + Width < 160 Or X > 480 Or Y + Height < 0 Or Y > 480 Then Return 1
            Return 0
        End Get
    End Property
End Class
