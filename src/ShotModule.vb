''' <summary>
''' Keeps up to 50 shots in the shared oShot array, with Nothing marking a free slot. ShotMake puts
''' a new Shot in the lowest free slot that ShotID finds and drops the shot when the pool is full.
''' Each ShotMain call moves every live shot first and then draws. A shot is erased in the move pass
''' as soon as its Out reports 1, so it is not drawn on that frame. ShotErase frees one slot, and
''' ShotClear frees all 50, for example to empty the screen between phases.
''' </summary>
Module ShotModule

    ''' <summary>
    ''' ÇÉV‘©ÌÁÜÝ×ÝÄÞ²Ý
    ''' </summary>
    Public Sub ShotMain()
        ShotMove()
        ShotDraw()
    End Sub

    ''' <summary>
    ''' Š¨º°Ò·¯¸½Ä×Ì·ÌÇÉ®“®‚Æ¾Ù±°ÄŠÇ— 
    ''' </summary>
    Public Sub ShotMove()
        Dim vCnt As Integer

        For vCnt = 0 To 50 - 1
            If ShotExists(vCnt) = 1 Then
                ' Each call moves the shot 5 units toward smaller Y with no X change.
                oShot(vCnt).Move(0, -5)

                If oShot(vCnt).Out = 1 Then
                    ShotErase(vCnt)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' É¶Ý°ÌÇÉ¸½Ä×Ì•`‰æ
    ''' </summary>
    Public Sub ShotDraw()
        Dim vCnt As Integer

        For vCnt = 0 To 50 - 1
            If ShotExists(vCnt) = 1 Then
                oShot(vCnt).Draw()
            End If
        Next
    End Sub

    ''' <summary>
    '''  ÇÉV‘©ÌÁÜ¸½Ä×Ì’Ç‰Á
    ''' </summary>
    ''' <param name="pX">Šg‘åÀ•WX</param>
    ''' <param name="pY">Šg‘åÀ•WY</param>
    Public Sub ShotMake(pX As Integer, pY As Integer)
        Dim vId As Integer
        vId = ShotID()

        If vId <> -1 Then
            ValiableAndConstModule.oShot(vId) = New Shot(pX, pY)
        End If
    End Sub

    ''' <summary>
    ''' ÇÉV‘©ÌÁÜ¸½Ä×Ìí½Ä
    ''' </summary>
    ''' <param name="pId">Shotð×¸þÓ°ÃÞ²Ý‡</param>
    Public Sub ShotErase(pId As Integer)
        oShot(pId) = Nothing
    End Sub

    ''' <summary>
    ''' Shot§½Ä
    ''' </summary>
    Public Sub ShotClear()
        Dim vCnt As Integer

        For vCnt = 0 To 50 - 1
            ShotErase(vCnt)
        Next
    End Sub

    ''' <summary>
    ''' ShotðÌ×¸þƒIƒuƒWƒFƒNƒg‚Ì‘¶Ý‚·‚é”‚Ì•Ô‚·
    ''' </summary>
    ''' <param name="pId">Shotð×¸þÓ°ÃÞ²Ý‡</param>
    ''' <returns>ƒIƒuƒWƒFƒNƒg‚ª‘¶Ý‚·‚é‚Ȃ特ñ‚P‚ðA€Ý‚µ‚È‚¢‚È•‚O‚ð•Ô‚·</returns>
    Public Function ShotExists(pId As Integer) As Integer

        If oShot(pId) IsNot Nothing Then
            ShotExists = 1
        Else
            ShotExists = 0
        End If

    End Function

    ''' <summary>
    ''' ——p‰Â”\‚ÈShotð×¸þ‚ÌÓ°ÃÞ²Ý‚ðŒŸõ‚·‚é
    ''' </summary>
    ''' <returns>Shotð×¸þÓ°ÃÞ²Ý</returns>
    Public Function ShotID() As Integer
        Dim vCnt As Integer
        Dim vId As Integer

        ' Stays -1 when all 50 slots are in use, which ShotMake reads as no room.
        vId = -1

        For vCnt = 0 To 50 - 1
            If ShotExists(vCnt) = 0 Then
                vId = vCnt
                Exit For
            End If
        Next

        Return vId                                          ' ÌÚø°ÑI(2)


    End Function
End Module
