''' <summary>
''' Spawns one wave of enemies. Each Pop maps the stored code through two 13-entry tables to an
''' enemy type and a movement pattern, picks a spawn position and calls EnemyMake. PopEnd becomes 1
''' once the requested count has been spawned.
''' </summary>
Public Class Poper
    Private fPops As Integer        '敵をポップする数
    Private fPopX As Integer        '敵のポップするX座標
    Private fPopY As Integer        '敵のポップするY座標
    Private fPopVX As Integer       '敵の角度のばらつき
    Private fPopEnemy As Integer    '敵の種類
    Private fPopEnd As Integer      'ポップ回数が規定数に達したかフラグ
    Private vPop As Integer         'ポップ回数を数えるための内部変数
    Sub New(ByVal pX As Integer, ByVal pY As Integer, ByVal pVX As Integer, ByVal pEnemy As Integer, Optional ByVal pPops As Integer = 1)
        fPops = pPops
        fPopX = pX
        fPopY = pY
        fPopVX = pVX
        fPopEnemy = pEnemy
        vPop = 0
        fPopEnd = 0
    End Sub
    Sub Pop()
        Dim vType As Integer
        ' Both tables are indexed by fPopEnemy, so only codes 0 to 12 are valid; e.g. code 4 gives
        ' type 2 with move 3.
        Dim vEnemyMove() As Integer = {0, 0, 1, 1, 3, 1, 1, 3, 1, 1, 0, 1, 1}
        Dim vMove As Integer
        Dim vPopX As Integer
        Dim vPopY As Integer
        Dim vEnemyType() As Integer = {0, 1, 1, 2, 2, 3, 4, 4, 5, 6, 7, 7, 7}
        'Enemyｵﾌﾞｼﾞｪｸﾄをセットする
        '　Enemyｸﾗｽのｲﾝｽﾀﾝｽを生成する
        Dim vPopEnemy As Integer
        If vEnemyType(fPopEnemy) = 5 Then       'ment小
            vPopX = 448
        ElseIf vEnemyType(fPopEnemy) = 6 Then   'boss(ｲﾝﾍﾞﾀﾞｰｽ)の場合X座標固定
            vPopX = 160
        Else
            vPopX = CInt(fPopX + RandAng(fPopVX))
        End If
        If fPopEnemy = 12 Then                  'boss時
            vPopY = 450
        Else
            vPopY = fPopY
        End If
        vPopEnemy = vEnemyType(fPopEnemy)
        vMove = vEnemyMove(fPopEnemy)
        EnemyMake(vPopEnemy, vPopX, vPopY, vMove)
        vPop = vPop + 1                 'セット済みポップ数を加算
        ' With the default count of 1, the first Pop already sets PopEnd.
        If fPops <= vPop Then
            fPopEnd = 1                 'このポッパーもうおしまい
        End If
    End Sub
    ReadOnly Property PopEnd As Integer
        Get
            Return fPopEnd
        End Get
    End Property
End Class
