''' <summary>
''' The program's shared state: the screen state, the settings, the object slots and the handles.
''' </summary>
Module ValiableAndConstModule
    '設定
    Public Structure ConfigInfo
        Public ShowHit As Integer       '当たり判定表示
        Public ShowFPS As Integer       'FPS表示
        Public AutoBomb As Integer      'オートボム
        ''' <summary>
        ''' Shot and Bomb are passed to GetTrig, and they are also the selected index of frmConfig's
        ''' combo boxes.
        ''' </summary>
        Public Shot As Integer          'ショットのトリガー番号
        Public Bomb As Integer          'ボムのトリガー番号
    End Structure

    ''' <summary>
    ''' In the tests, 100 is the title, 200 the difficulty menu, 400 the clear screen and 500 game
    ''' over.
    ''' </summary>
    Public Func As Integer              '状態
    Public WindowMode As Integer        '1=ウィンドウ 0=フルスクリーン
    Public sTitle As String
    Public sConfig As ConfigInfo
    ''' <summary>
    ''' vStage also picks the mid-boss image hEnemy(7 + vStage) and the boss image hEnemy(10 +
    ''' vStage), so hEnemy must reach index 12. It also sets the enemy bullet speed to 2 + vStage.
    ''' </summary>
    Public vStage As Integer            '難易度 0-2
    Public vScore As Integer
    Public vHiScore As Integer
    Public vGameTime As Integer
    Public vScrollY As Integer
    Public vFade As Integer
    Public vFadeFlag As Integer         '1=クリア 2=ゲームオーバー
    Public vWaitCnt As Integer

    'オブジェクト
    Public oFighter As Fighter
    ''' <summary>
    ''' These are upper bounds, not counts: 50 shots, 500 enemies and 1000 bullets. The modules'
    ''' loops, 0 To 499 and 0 To 999, must match them.
    ''' </summary>
    Public oShot(49) As Shot
    Public oEnemy(499) As Enemy
    Public oBallet(999) As Ballet
    Public oItem(9) As Item
    Public oVanish(499) As Vanish
    Public oPoper(99) As Poper
    Public oMyVanish As Vanish
    Public oVanishBig As VanishBig

    'イメージハンドル
    Public hBack(2) As Integer
    Public hFighter As Integer
    Public hShot As Integer
    Public hEnemy(12) As Integer
    Public hBallet As Integer
    Public hItem(1) As Integer
    Public hVanish(6) As Integer
    Public hVanishBigS(8) As Integer
    Public hVanishBig(8) As Integer
    Public hBomb As Integer
    Public hTitle As Integer
    Public hClear As Integer
    Public hGameOver As Integer
    Public hSelection(2, 1) As Integer
    Public hSelectBack As Integer

    'サウンドハンドル
    Public hSSelect As Integer
    Public hSBGM As Integer
    Public hSBoss As Integer
    Public hSClear As Integer
    Public hSGameOver As Integer
    Public hSShot As Integer
    Public hSHit As Integer
    Public hSExplode As Integer
    Public hSItem As Integer
    Public hSDamage As Integer
    Public hSBomb As Integer
End Module
