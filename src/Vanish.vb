' Plays a one-shot animation of the 7 hVanish frames, each held for 3 DrawEx calls, at the
' position given to the constructor. DrawEx draws the current frame and then advances. After 21
' calls vIndex reaches 7 and fErase becomes 1, which BeErase reports so the owner can drop the
' object.
Imports DxLibDLL.DX

Public Class Vanish
    Inherits Sprite

    ' Œã‚ÅÁ‚·Ì×Þ
    Private fErase As Integer
    Private vIndex As Integer
    Private vCnt As Integer

    ''' <summary>
    ''' •Ïè–½—ßi¸½Ä×Ìß“®ìÝ’èj
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WXi¦iƒsƒNƒZƒ‹Àj</param>
    ''' <param name="pY">Šg‘åÀ•WY i¦iƒsƒNƒZƒ‹Àj</param>
    Public Sub New(pX As Integer, pY As Integer)
        X = pX
        Y = pY
        vIndex = 0
        vCnt = 0
        fErase = 0
    End Sub

    ''' <summary>
    ''' ˆ—Œ‹‰Ê‚Ì•`‰æ
    ''' </summary>
    Public Sub DrawEx()
        DrawGraph(X, Y, ValiableAndConstModule.hVanish(vIndex), 1)

        vCnt += 1
        If vCnt > 3 - 1 Then
            vIndex += 1
            vCnt = 0
        End If

        If vIndex > 7 - 1 Then
            fErase = 1
        End If

    End Sub

    ''' <summary>
    ''' á‚·Ì×Þ‚Ìˆ—ô×Ø‚ð•Ô‚·
    ''' </summary>
    ReadOnly Property BeErase As Integer
        Get
            Return fErase
        End Get
    End Property

End Class
