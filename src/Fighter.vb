Imports DxLibDLL.DX

''' <summary>
''' The player's ship. HP is its shield and BOMB its bombs.
''' </summary>
Public Class Fighter
    Inherits Sprite
    Private Const SPEED As Integer = 4          '移動速度
    Private Const SHOT_WAIT As Integer = 6      'ショット間隔(フレーム)
    Private Const INVINSIBLE_TIME As Integer = 120  '被弾後の無敵時間
    Private Const BOMB_TIME As Integer = 60     'ボムの時間
    Private fHP As Integer
    Private fBomb As Integer
    Private fBroken As Integer
    Private fInvCnt As Integer      '無敵の残りフレーム
    Private fShotCnt As Integer     '次のショットまでのフレーム
    Private fBombPush As Integer    'ボムボタンが押されたままなら1
    Private fBombTime As Integer    'ボムの残りフレーム

    Sub New()
        Handle = hFighter
        ' The ship starts 16 pixels left of the field's middle, 320.
        X = 320 - 16
        Y = 400
        Revise = 0
        fHP = 3
        fBomb = 2
    End Sub
    '移動、ショット、ボム
    Sub MoveEx()
        Dim oJoy As JoyPadInfo = Stick()
        If oJoy.Left = 1 Then Move(-SPEED, 0)
        If oJoy.Right = 1 Then Move(SPEED, 0)
        If oJoy.Up = 1 Then Move(0, -SPEED)
        If oJoy.Down = 1 Then Move(0, SPEED)
        ' The clamp runs after all four moves, so two held arrows move the ship 4 on each axis and
        ' it stays within x 160 to 480 and y 0 to 480. For example, from X 162, Left gives 158,
        ' which is clamped to 160.
        X = Math.Min(Math.Max(X, 160), 480 - Width)
        Y = Math.Min(Math.Max(Y, 0), 480 - Height)

        ' Counting down before the trigger test makes a held trigger fire every SHOT_WAIT frames.
        ' A shot sets the count to 6, the next five frames bring it to 1, and the sixth brings it
        ' to 0 and fires, giving 10 shots in 60 frames.
        If fShotCnt > 0 Then fShotCnt = fShotCnt - 1
        If oJoy.GetTrig(sConfig.Shot) = 1 And fShotCnt = 0 Then
            ShotMake(CInt(X + Width / 2 - 4), CInt(Y - 16))
            PlaySoundMem(hSShot, DX_PLAYTYPE_BACK)
            fShotCnt = SHOT_WAIT
        End If
        ' One bomb for each press.
        If oJoy.GetTrig(sConfig.Bomb) = 1 Then
            ' ThrowBomb runs only when fBombPush was 0, that is, on the first frame the trigger is
            ' down. fBombPush stays 1 until the trigger is released.
            If fBombPush = 0 Then ThrowBomb(1)
            fBombPush = 1
        Else
            fBombPush = 0
        End If
        If fInvCnt > 0 Then fInvCnt = fInvCnt - 1
    End Sub
    '当たり判定(中心の4x4)の描画
    Sub DrawHit()
        DrawBox(CInt(X + Width / 2 - 2), CInt(Y + Height / 2 - 2), CInt(X + Width / 2 + 2), CInt(Y + Height / 2 + 2), GetColor(255, 0, 0), 1)
    End Sub
    'ダメージ
    Sub Damaged(ByVal pDam As Integer)
        ' Damaged does not check IsInvinsible itself. A hit that leaves 0 HP or less breaks the
        ' ship without starting the invincible frames.
        fHP = fHP - pDam
        If fHP <= 0 Then
            fBroken = 1
        Else
            fInvCnt = INVINSIBLE_TIME
        End If
    End Sub
    'ボム発動
    'In  pNum       - 使うボム数
    Sub ThrowBomb(ByVal pNum As Integer)
        ' With no bombs left, nothing changes. Otherwise, a new throw restarts BombTime at 60 even
        ' while a bomb is already running.
        If fBomb <= 0 Then Exit Sub
        fBomb = fBomb - pNum
        fBombTime = BOMB_TIME
        PlaySoundMem(hSBomb, DX_PLAYTYPE_BACK)
    End Sub
    Sub AddBomb()
        fBomb = fBomb + 1
    End Sub
    'シールド回復
    Sub PowerUp()
        fHP = fHP + 1
    End Sub
    ReadOnly Property HP As Integer
        Get
            Return fHP
        End Get
    End Property
    ReadOnly Property BOMB As Integer
        Get
            Return fBomb
        End Get
    End Property
    ReadOnly Property IsBroken As Integer
        Get
            Return fBroken
        End Get
    End Property
    ''' <summary>
    ''' 1 after a hit and while a bomb runs.
    ''' </summary>
    ReadOnly Property IsInvinsible As Integer
        Get
            If fInvCnt > 0 Or fBombTime > 0 Then Return 1
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Frames left of the running bomb; BombMain counts it down.
    ''' </summary>
    Property BombTime As Integer
        Get
            Return fBombTime
        End Get
        Set(ByVal Value As Integer)
            fBombTime = Value
        End Set
    End Property
End Class
