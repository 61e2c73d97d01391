' Plays a one-shot animation of the 9 hVanishBig frames, each held for 4 DrawEx calls, at the
' constructor's position. DrawEx draws first and then advances. After 36 calls vIndex reaches 9
' and fErase becomes 1, which BeErase exposes so the owner can discard the object.
Imports DxLibDLL.DX

Public Class VanishBig
    Inherits Sprite

    ' Œã‚ÅÁ‚·Ì×Þ
    Private fErase As Integer
    Private vIndex As Integer
    Private vCnt As Integer

    ''' <summary>
    ''' •Ïè–½—ßi¸½Ä×Ìß“®ìÝ’èj
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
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
        DrawGraph(X, Y, ValiableAndConstModule.hVanishBig(vIndex), 1)

        vCnt += 1
        If vCnt > 4 - 1 Then
            vIndex += 1
            vCnt = 0
        End If

        If vIndex > 9 - 1 Then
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
