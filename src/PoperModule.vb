''' <summary>
''' Keeps up to 100 entries in the shared oPoper array, with Nothing marking a free slot. PoperMake
''' asks PoperID for the lowest free slot and drops the request when none is free. PoperMain steps
''' entries only when vGameTime is a positive multiple of 10. On those ticks it calls Pop on each
''' live entry and frees its slot once PopEnd reports 1. PoperExists is the 1/0 occupancy test that
''' every loop here uses, and PopersCnt counts the occupied slots.
''' </summary>
Module PoperModule


    ''' <summary>
    ''' Ý¸ÎÞ¯¼½Ä×Ì×ÝÄÞ²Ý
    ''' </summary>
    Public Sub PoperMain()
        Dim vId As Integer

        ' Both tests must hold, so ticks 10, 20 and 30 run, while 0 and 15 skip the whole loop.
        If vGameTime > 0 And vGameTime Mod 10 = 0 Then
            For vId = 0 To 100 - 1
                If PoperExists(vId) = 1 Then
                    oPoper(vId).Pop()

                    If oPoper(vId).PopEnd = 1 Then
                        ' Setting the slot to Nothing is what lets PoperID hand it out again.
                        oPoper(vId) = Nothing
                    End If
                End If
            Next

        End If

    End Sub


    ''' <summary>
    ''' Ý¸ÎÞ¯¼½Ä×Ì’Ç‰Á
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
    ''' <param name="pVX">XŽž“_•ÌˆÚ“®‘¬“x pVX>0 ‰EˆÚ“® pVX<0 ¶ˆÚ“®</param>
    ''' <param name="pPops">Ý¸ÎÞ¯¼‚·‚ú</param>
    Public Sub PoperMake(pX As Integer, pY As Integer, pVX As Integer, pEn As Integer, pPops As Integer)
        Dim vId As Integer
        vId = PoperID()

        If vId <> -1 Then
            oPoper(vId) = New Poper(pX, pY, pVX, pEn, pPops)
        End If
    End Sub

    ''' <summary>
    ''' Popðð×¸þ‚ÌÓ°ÃÞ²Ý‚ðŒŸõ‚·‚é
    ''' </summary>
    Public Function PoperID() As Integer
        Dim vCnt As Integer
        Dim vId As Integer

        ' Stays -1 when all 100 slots are full, which PoperMake treats as no room.
        vId = -1


        For vCnt = 0 To 100 - 1
            If PoperExists(vCnt) = 0 Then
                vId = vCnt
                Exit For
            End If
        Next

        Return vId                                          ' ÌÚø°ÑI(2)

    End Function

    ''' <summary>
    ''' PoperðÌ×¸þƒIƒuƒWƒFƒNƒg‚Ì‘¶Ý‚·‚é”‚Ì•Ô‚·
    ''' </summary>
    ''' <param name="pId">Poper×¸þÓ°ÃÞ²Ý‡</param>
    ''' <returns>ƒIƒuƒWƒFƒNƒg‚ª‘¶Ý‚·‚é‚Ȃ特ñ‚P‚ðA€Ý‚µ‚È‚¢‚È•‚O‚ð•Ô‚·</returns>
    Public Function PoperExists(pId As Integer) As Integer

        If oPoper(pId) IsNot Nothing Then
            PoperExists = 1
        Else
            PoperExists = 0
        End If

    End Function

    ''' <summary>
    ''' ×¸þÀ²Ä‚ÌÝ¸ÎÞ¯¼‚ÌÀ˜‚ð•Ô‚·
    ''' </summary>
    Public Function PopersCnt() As Integer
        Dim vCnt As Integer
        Dim vPoperCnt As Integer

        vPoperCnt = 0

        For vCnt = 0 To 100 - 1

            If PoperExists(vCnt) = 1 Then
                vPoperCnt += 1
            End If

        Next

        Return vPoperCnt

    End Function

End Module
