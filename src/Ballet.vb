''' <summary>
''' An enemy bullet that flies at an angle (radians) and a speed.
''' </summary>
Public Class Ballet
    Inherits Sprite
    Private fAng As Double
    Private fSpeed As Double

    Sub New(ByVal pX As Double, ByVal pY As Double, ByVal pAng As Double, ByVal pSpeed As Double)
        Handle = hBallet
        X = pX
        Y = pY
        Revise = 0
        fAng = pAng
        fSpeed = pSpeed
    End Sub
    Sub MoveEx()
        Move(Math.Cos(fAng) * fSpeed, Math.Sin(fAng) * fSpeed)
    End Sub
End Class
