Public Class Shot
    Inherits Sprite

    ''' <summary>
    ''' •Ïè–½—ßi¸½Ä×Ìß“®ìÝ’èj
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
    Public Sub New(pX As Integer, pY As Integer)
        ' Every shot uses the shared hShot image; only the position differs.
        Handle = ValiableAndConstModule.hShot
        X = pX
        Y = pY
        Revise = 0
    End Sub

End Class
