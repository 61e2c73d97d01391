''' <summary>
''' Drives the vanish animations: a pool of 500 Vanish slots in oVanish, plus the single oMyVanish
''' and oVanishBig objects. VanishMake fills the lowest free pool slot and drops the request when
''' none is free. VanishBigMake replaces any big animation already running. Each VanishMain call
''' steps every animation one frame and frees those whose BeErase is 1. When oMyVanish finishes,
''' vFadeFlag becomes 2, and when oVanishBig finishes it becomes 1; both also set vFade to 255.
''' VanishClear empties the pool and the big slot but leaves oMyVanish untouched.
''' </summary>
Module VanishModule

    ''' <summary>
    ''' á‚·Ì×Þ¸½Ä×Ì’Ç‰Á
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
    Public Sub VanishMake(pX As Integer, pY As Integer)
        Dim vId As Integer
        vId = VanishID()

        If vId <> -1 Then
            ValiableAndConstModule.oVanish(vId) = New Vanish(pX, pY)
        End If
    End Sub

    ''' <summary>
    ''' Š‘åá‚·Ì×ÞI
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
    ''' <param name="pW">•</param>
    ''' <param name="pH">‚³</param>
    Public Sub VanishBigMake(pX As Integer, pY As Integer, pW As Integer, pH As Integer)
        Dim vX As Integer
        Dim vY As Integer

        ' Centres a 96-pixel image on the given box. For pX 100 and pW 32, vX is 100 + 16 - 48 =
        ' 68. The / operator yields a Double that is rounded when stored, so pW 33 gives 68.5,
        ' stored as 68.
        vX = pX + pW / 2 - 96 / 2
        vY = pY + pH / 2 - 96 / 2

        oVanishBig = New VanishBig(vX, vY)
    End Sub

    ''' <summary>
    ''' á‚·Ì×ÞiVanishðÌ×¸þXÝ¾ÄÞj
    ''' </summary>
    Public Sub VanishMain()
        Dim vCnt As Integer

        For vCnt = 0 To 500 - 1
            If VanishExists(vCnt) = 1 Then
                oVanish(vCnt).DrawEx()

                If oVanish(vCnt).BeErase = 1 Then
                    VanishErase(vCnt)
                End If

            End If
        Next

        ' oMyVanish is stepped here directly, outside the pool, and is cleared by setting it to
        ' Nothing.
        If oMyVanish IsNot Nothing Then
            oMyVanish.DrawEx()
            If oMyVanish.BeErase = 1 Then
                oMyVanish = Nothing
                vFadeFlag = 2
                vFade = 255
            End If
        End If

        If Not oVanishBig Is Nothing Then
            oVanishBig.DrawEx()

            If oVanishBig.BeErase = 1 Then
                VanishBigErase()
                vFadeFlag = 1
                vFade = 255
            End If
        End If
    End Sub

    ''' <summary>
    ''' á‚·Ì×Þ¸½Ä×Ìí½Ä
    ''' </summary>
    ''' <param name="pId">VanishðÌ×¸þÓ°ÃÞ²Ý‡</param>
    Public Sub VanishErase(pId As Integer)
        oVanish(pId) = Nothing
    End Sub

    Public Sub VanishBigErase()
        oVanishBig = Nothing
    End Sub

    ''' <summary>
    ''' §‚·Ì×Þ¸½ÄóÌíÌ§ª²Ä
    ''' </summary>
    Public Sub VanishClear()
        Dim vCnt As Integer

        VanishBigErase()

        For vCnt = 0 To 500 - 1
            VanishErase(vCnt)
        Next
    End Sub

    ''' <summary>
    ''' ——p‰Â”\‚Èà²Ý°ÃÞ²Ý‚ðŒŸõ‚·‚é
    ''' </summary>
    ''' <returns>ópI…1i”O‚Ì‚½‚ßj</returns>
    Public Function VanishID() As Integer
        Dim vCnt As Integer
        Dim vId As Integer

        ' Stays -1 when all 500 slots are busy, which VanishMake treats as no room.
        vId = -1


        For vCnt = 0 To 500 - 1
            If VanishExists(vCnt) = 0 Then
                vId = vCnt
                Exit For
            End If
        Next

        Return vId                                          ' ÌÚø°ÑI(2)

    End Function

    ''' <summary>
    ''' VanishðÌ×¸þƒIƒuƒWƒFƒNƒg‚Ì‘¶Ý‚·‚é”‚Ì•Ô‚·
    ''' </summary>
    ''' <param name="pId">VanishðÌ×¸þÓ°ÃÞ²Ý‡</param>
    ''' <returns>ƒIƒuƒWƒFƒNƒg‚ª‘¶Ý‚·‚é‚Ȃ特ñ‚P‚ðA€Ý‚µ‚È‚¢‚È•‚O‚ð•Ô‚·</returns>
    Public Function VanishExists(pId As Integer) As Integer

        If oVanish(pId) IsNot Nothing Then
            VanishExists = 1
        Else
            VanishExists = 0
        End If

    End Function

End Module
