''' <summary>
''' Draws the HUD text each frame: current and high score as seven-digit zero-padded numbers, then
''' the shield as one '&gt;' per HP point and the bombs as one '●' per bomb.
''' </summary>
Module InfoModule
    'インフォメーション描画,HP,スコアなど
    Public Sub DrawInfoMain()
        DrawScoreInfo()
        DrawPlayInfo()
    End Sub
    'スコア関連
    Public Sub DrawScoreInfo()
        stgDrawString(5, 5, "SCORE", 4)
        stgDrawString(5, 25, Format(vScore, "0000000"), 5)
        stgDrawString(245, 5, "HI-SCORE", 4)
        stgDrawString(245, 25, Format(vHiScore, "0000000"), 5)
    End Sub
    'シールド、ボムなど
    Public Sub DrawPlayInfo()
        stgDrawString(5, 440, "SHIELD", 4)
        Dim vStr As String
        If FighterExists() = 1 Then
            vStr = New String(">"c, oFighter.HP)
        Else
            vStr = ""
        End If
        stgDrawString(5, 460, vStr, 1)
        stgDrawString(245, 440, "BOMB", 4)
        ' If the fighter is gone, vStr keeps the empty string set above, so the bomb row draws
        ' nothing.
        If FighterExists() = 1 Then vStr = New String("●"c, oFighter.BOMB)
        stgDrawString(245, 460, vStr, 4)
    End Sub
End Module
