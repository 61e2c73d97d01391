' Drives the game as one frame loop and a state machine keyed by Func: 0 loads assets, 100 shows
' the title, 200 runs play setup and difficulty selection, and 250 prepares the stage. State 300
' plays, 400 and 500 show the clear and game-over screens, and 600 ends the program. Each frame
' paces itself with the FPS controller, clears the back buffer, runs the current state, flips and
' checks for quit. Screens hand over by setting Func; GameMain does this through the fade counter
' vFade and vFadeFlag, and vWaitCnt times the result screens.
Option Explicit On
Option Strict On

Imports DxLibDLL.DX

Public Module MainModule
    ''' <summary>
    ''' Kept at module level so Clear computes the bonuses only on its first frame and can redraw
    ''' the same values on every later frame.
    ''' </summary>
    Private vHPBonus As Integer
    Private vBombBonus As Integer
    Private oFPS As FPSControl.FPSCtrl

    'メイン処理
    Public Sub Main()
        Form1.Hide()                    'メインフォームを消す
        DxInit()
        Func = 0

        oFPS = New FPSControl.FPSCtrl(60, 60)

        While True
            oFPS.Update()
            ClearDrawScreen()      'バックバッファをクリア

            Select Case Func
                Case 600 : Exit While
                ' Runs once at start-up, so the high score seeded by GameInit carries over into
                ' every later game.
                Case 0 : ImageLoad() : GameInit() : Func = 100
                Case 100 : Call Title()        'タイトル
                Case 200 : Call PlayInit() : SelectMain()  'プレイ初期処理
                ' Stage setup lasts exactly one frame before gameplay starts on the next.
                Case 250 : Call StageInit() : Func = 300   'ステージ初期化
                Case 300 : Call GameMain()     'ゲームメイン
                Case 400 : Call Clear()        'クリア処理
                Case 500 : Call GameOver()     'ゲームオーバー処理
            End Select
            If sConfig.ShowFPS = 1 Then
                stgDrawString(325, 440, Format(oFPS.FPS, "##0.0"), 5)
            End If
            ScreenFlip()
            ' Checked after the flip, so the current frame is still shown before the loop ends and
            ' DxLib_End runs.
            If CheckQuit() = 1 Then Exit While
            oFPS.Wait()
        End While
        DxLib_End()
        End
    End Sub
    'DxLib初期化処理
    Public Sub DxInit()
        ' Window mode and title are set before DxLib_Init, as DxLib expects; drawing goes to the
        ' back buffer, so nothing appears until ScreenFlip.
        ChangeWindowMode(WindowMode)
        SetWindowText(sTitle)
        DxLib_Init()
        SetDrawScreen(DX_SCREEN_BACK)
    End Sub
    'Imageロード
    Public Sub ImageLoad()
        hBack(0) = LoadGraph("m\back_easy.bmp")
        hBack(1) = LoadGraph("m\back_normal.bmp")
        hBack(2) = LoadGraph("m\back_hard.bmp")
        hFighter = LoadGraph("m\fighter.bmp")
        hShot = LoadGraph("m\shot.bmp")
        hEnemy(0) = LoadGraph("m\enemy0.bmp")
        hEnemy(1) = LoadGraph("m\enemy1.bmp")
        hEnemy(2) = LoadGraph("m\enemy2.bmp")
        hEnemy(3) = LoadGraph("m\enemy3.bmp")
        hEnemy(4) = LoadGraph("m\enemy4.bmp")
        hEnemy(5) = LoadGraph("m\enemy5.bmp")
        hEnemy(6) = LoadGraph("m\enemy6.bmp")
        hEnemy(7) = LoadGraph("m\MIDBOSS-E.bmp")
        hEnemy(8) = LoadGraph("m\MIDBOSS-N.bmp")
        hEnemy(9) = LoadGraph("m\MIDBOSS-H.bmp")
        hEnemy(10) = LoadGraph("m\boss-E.bmp")
        hEnemy(11) = LoadGraph("m\boss-N.bmp")
        hEnemy(12) = LoadGraph("m\boss-H.bmp")
        hBallet = LoadGraph("m\bal.bmp")
        hItem(0) = LoadGraph("m\item.bmp")
        hItem(1) = LoadGraph("m\itemB.bmp")
        ' LoadDivGraph cuts each sheet into a 3x3 grid of equal tiles, numbered row by row: 7
        ' tiles of 32x32 for the small blast and 9 of 96x96 for the big one.
        LoadDivGraph("m\exp1.bmp", 7, 3, 3, 32, 32, hVanish)    '爆発小
        LoadDivGraph("m\exp2.bmp", 9, 3, 3, 96, 96, hVanishBigS)    '爆発大
        ' Must come after hVanishBigS is loaded, because it reorders those tiles into hVanishBig.
        SortVanish()
        hBomb = LoadGraph("m\bombeffect.bmp")
        hTitle = LoadGraph("m\title.bmp")
        hClear = LoadGraph("m\clear.bmp")
        hGameOver = LoadGraph("m\over.bmp")
        hSelection(0, 0) = LoadGraph("m\select_easy_d.bmp")
        hSelection(0, 1) = LoadGraph("m\select_easy_l.bmp")
        hSelection(1, 0) = LoadGraph("m\select_normal_d.bmp")
        hSelection(1, 1) = LoadGraph("m\select_normal_l.bmp")
        hSelection(2, 0) = LoadGraph("m\select_hard_d.bmp")
        hSelection(2, 1) = LoadGraph("m\select_hard_l.bmp")
        hSelectBack = LoadGraph("m\select_back.bmp")
        hSSelect = LoadSoundMem("m\characterselect.mp3")
        hSBGM = LoadSoundMem("m\bgm.mp3")
        hSBoss = LoadSoundMem("m\boss.mp3")
        hSClear = LoadSoundMem("m\success.mp3")
        hSGameOver = LoadSoundMem("m\gameover.mp3")
        hSShot = LoadSoundMem("m\shot.mp3")
        hSHit = LoadSoundMem("m\bomb_s.wav")
        hSExplode = LoadSoundMem("m\explosion2.mp3")
        hSItem = LoadSoundMem("m\powerup.wav")
        hSDamage = LoadSoundMem("m\shock.wav")
        hSBomb = LoadSoundMem("m\bomb.wav")
    End Sub
    'ゲーム初期化(first time only)
    Public Sub GameInit()
        vHiScore = 50000
    End Sub
    'タイトル
    '　タイトル画面を表示し、キー入力を待つ
    '　キー入力によりプレイの難易度を決定し、プレイの初期化へ移行する
    Public Sub Title()
        SetFade(255)
        DrawGraph(160, 0, hTitle, 0)

        DrawScoreInfo()     'スコア情報描画
        Dim oJoy As JoyPadInfo = Stick()
        If oJoy.Start = 1 Then
            Call SelectInit()   '難易度選択画面初期化
            Func = 200          'プレイ初期化へ
        End If
        If CheckHitKey(KEY_INPUT_RETURN) = 1 Then
            ' ShowDialog is modal, so the frame loop pauses until the config form closes.
            frmConfig.ShowDialog()
        End If
    End Sub
    'プレイ開始初期化
    '　スコアや敵を消去する
    '　自機を初期化する
    '　フェードインとフェードアウト用の変数を設定する
    Public Sub PlayInit()
        ObjectClear()
        oFighter = New Fighter()
        ' Zero means no clear or game-over is pending, which also lets HitCheckMain run again.
        vFadeFlag = 0
        vScore = 0
    End Sub
    'ステージ初期化
    '　スクロール用の変数を設定する
    '　ゲーム時間用変数を０にする
    Public Sub StageInit()
        vScrollY = 0    '背景スクロール変数初期化
        vGameTime = 0
        PlaySoundMem(hSBGM, DX_PLAYTYPE_LOOP)
        Call SetFade(255)
    End Sub
    'ゲームメイン
    '　画面描画を行う
    '　時間やスクロール変数をカウントアップする
    '　フェードインもここで行う　フェード中は処理を停止する
    Public Sub GameMain()
        ' Once vFade is positive, brightness drops by one each frame while the rest of the frame
        ' still runs, so fading from 255 takes 255 frames. When it reaches 0, both tracks stop,
        ' vFadeFlag picks the clear (1) or game-over (2) screen, and that frame's gameplay is
        ' skipped.
        If vFade > 0 Then               'フェードが必要なら
            vFade = vFade - 1
            Call SetFade(vFade)
            If vFade <= 0 Then
                StopSoundMem(hSBGM)
                StopSoundMem(hSBoss)
                If vFadeFlag = 1 Then   'クリア
                    PlaySoundMem(hSClear, DX_PLAYTYPE_BACK)
                    Func = 400          'クリア画面へ
                ElseIf vFadeFlag = 2 Then    'ゲームオーバー
                    PlaySoundMem(hSGameOver, DX_PLAYTYPE_LOOP)
                    Func = 500          'ゲームオーバー画面へ
                End If
                ' Reset so Clear adds its bonus on its first frame and both result screens time
                ' their wait from zero.
                vWaitCnt = 0
                Exit Sub
            End If
        End If
        ' The background is drawn first so every later draw lands on top; collisions are checked
        ' last, after all objects have moved this frame.
        DrawBackGround()                'バック背景描画
        DrawInfoMain()                  'インフォ描画
        BombMain()                      'ボム処理
        FighterMain()                   '自機処理
        ShotMain()                      '弾処理
        PoperMain()                     '敵セット
        EnemyMain()                     '敵関連処理
        BalletMain()                    '敵の弾関連処理
        ItemMain()                      'アイテム関連
        VanishMain()                    '敵破壊エフェクト's
        HitCheckMain()                  '当たり判定関連
        ' Both counters wrap to 0 at 999999 instead of growing without bound.
        vScrollY = (vScrollY + 1) Mod 999999   '背景スクロール変数
        vGameTime = (vGameTime + 1) Mod 999999   'ゲーム時間
    End Sub
    '背景描画
    '　難易度の背景をvScrollYだけ下へずらし、隙間が出ないよう上に繰り返す
    Public Sub DrawBackGround()
        ' Two copies of the background tile vertically: with vScrollY 1000, vY is 40, so copies
        ' are drawn at -440 and 40, and the seam moves down as vScrollY grows.
        Dim vY As Integer = vScrollY Mod 480
        DrawGraph(160, vY - 480, hBack(vStage), 0)
        DrawGraph(160, vY, hBack(vStage), 0)
    End Sub
    'ゲームクリア処理
    '　画面表示
    '　スコア
    Public Sub Clear()
        If vWaitCnt = 0 Then                '初回のみ
            ' E.g. HP 3 and BOMB 2 give 15000 + 10000, so 25000 is added to the score exactly
            ' once.
            vHPBonus = oFighter.HP * 5000
            vBombBonus = oFighter.BOMB * 5000
            GainScore(vHPBonus + vBombBonus)
        End If
        SetFade(255)
        DrawGraph(160, 0, hClear, 0)

        Dim wStr As String
        Dim vLen As Integer
        Dim vWid As Integer             '文字列幅

        wStr = "SHIELD-BONUS = " & Format(oFighter.HP, "0") & " x 5000 = " & Format(vHPBonus, "00000")
        vLen = GetStringLength(wStr)
        ' X is 160 minus half the measured pixel width, so a 200-pixel string starts at 60.
        vWid = GetDrawStringWidth(wStr, vLen)
        stgDrawString(CInt(160 - vWid / 2), 220, wStr, 4)
        wStr = "BOMB-BONUS = " & Format(oFighter.BOMB, "0") & " x 5000 = " & Format(vBombBonus, "00000")
        vLen = GetStringLength(wStr)
        vWid = GetDrawStringWidth(wStr, vLen)
        stgDrawString(CInt(160 - vWid / 2), 260, wStr, 4)
        wStr = "TOTAL-SCORE = " & Format(vScore, "000000")
        vLen = GetStringLength(wStr)
        vWid = GetDrawStringWidth(wStr, vLen)
        stgDrawString(CInt(160 - vWid / 2), 350, wStr, 4)

        vWaitCnt = vWaitCnt + 1
        Dim oJoy As JoyPadInfo = Stick()
        ' Returns to the title after 360 frames, or earlier on trigger 0 or Start.
        If vWaitCnt >= 360 Or oJoy.GetTrig(0) = 1 Or oJoy.Start = 1 Then
            StopSoundMem(hSClear)
            Func = 100  'タイトル
        End If
    End Sub
    'ゲームオーバー処理
    '　画面表示
    '　キー入力待ち
    Public Sub GameOver()
        SetFade(255)
        DrawGraph(160, 0, hGameOver, 0)

        vWaitCnt = vWaitCnt + 1
        Dim oJoy As JoyPadInfo = Stick()
        If vWaitCnt >= 1020 Or oJoy.GetTrig(0) = 1 Or oJoy.Start = 1 Then
            StopSoundMem(hSGameOver)
            Func = 100  'タイトル
        End If
    End Sub
    'フェード設定
    'In  pFade      - レベル(0-255)
    Public Sub SetFade(ByVal pFade As Integer)
        ' SetDrawBright scales every later draw: 255 is normal brightness and 0 is black.
        SetDrawBright(pFade, pFade, pFade)
    End Sub
    'オブジェクト初期化
    Public Sub ObjectClear()
        oFighter = Nothing
        ShotClear()
        EnemyClear()
        BalletClear()
        ItemClear()
        VanishClear()
    End Sub
    '大きめの爆発のイメージの順序変更
    Public Sub SortVanish()
        Dim i As Integer
        ' Takes the tiles column by column from the row-by-row grid loaded by LoadDivGraph, so
        ' hVanishBig(i) is tile vList(i).
        Dim vList() As Integer = {0, 3, 6, 1, 4, 7, 2, 5, 8}
        For i = 0 To 8
            hVanishBig(i) = hVanishBigS(vList(i))
        Next
    End Sub
    '加算ゲームスコア
    Public Sub GainScore(ByVal pPts As Integer)
        vScore = vScore + pPts
        ' The high score follows the current score live, including the clear bonus.
        If vScore > vHiScore Then vHiScore = vScore
    End Sub
    'ゲーム終了チェック
    Public Function CheckQuit() As Integer
        ' ProcessMessage returns -1 when the window closes or DxLib fails; the Escape key also
        ' quits.
        If ProcessMessage() = -1 Or CheckHitKey(KEY_INPUT_ESCAPE) = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Module
