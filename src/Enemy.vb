''' <summary>
''' An enemy of type 0 to 7: 0 to 5 the small ones, 6 the mid-boss, 7 the boss. Each type has its
''' own shield, score and rate of fire.
''' </summary>
Public Class Enemy
    Inherits Sprite
    Private Shared ReadOnly vEnemyHP() As Integer = {1, 2, 3, 4, 6, 8, 100, 300}
    Private Shared ReadOnly vEnemyScore() As Integer = {100, 200, 300, 400, 500, 600, 5000, 30000}
    Private Shared ReadOnly vEnemyFire() As Integer = {120, 100, 90, 80, 70, 60, 40, 30}     '発射間隔(フレーム)
    Public HP As Integer
    Private fType As Integer
    Private fMove As Integer        '移動パターン 0=直進 1=蛇行 3=自機の位置へ
    Private fCnt As Integer         '出現からのフレーム数
    Private fAng As Double          'パターン3の進む角度
    Private fVX As Double = 1       'ボスの横移動

    Sub New(ByVal pType As Integer, ByVal pX As Integer, ByVal pY As Integer, ByVal pMove As Integer)
        ' The mid-boss and the boss take the image of the difficulty.
        If pType = 6 Then
            Handle = hEnemy(7 + vStage)
        ElseIf pType = 7 Then
            Handle = hEnemy(10 + vStage)
        Else
            Handle = hEnemy(pType)
        End If
        fType = pType
        fMove = pMove
        X = pX
        Y = pY
        Revise = 0
        HP = vEnemyHP(pType)
        fAng = AimAtan2(Me)
    End Sub
    Sub MoveEx()
        fCnt = fCnt + 1
        If fType >= 6 Then
            ' The bosses go to Y 40 and sway from side to side, never leaving the field.
            Move(fVX, Math.Sign(40 - Y))
            If X < 160 Or X + Width > 480 Then fVX = -fVX
        ElseIf fMove = 0 Then
            Move(0, 2)
        ElseIf fMove = 1 Then
            Move(Math.Sin(AngleToRadian(fCnt * 4)) * 2, 1.5)
        Else
            Move(Math.Cos(fAng) * 3, Math.Sin(fAng) * 3)
        End If
    End Sub
    '自機を狙って撃つ ボスは3方向、5方向
    Sub Fire()
        If fCnt Mod vEnemyFire(fType) <> 0 Then Exit Sub
        Dim vSpeed As Double = 2 + vStage
        If fType < 6 Then
            BalletMake(X + Width / 2 - 8, Y + Height / 2 - 8, AimAtan2(Me) + AngleToRadian(RandAng(10)), vSpeed)
        Else
            Dim vAng As Double = AimAtan2b(X + Width / 2, Y + Height)
            Dim vWay As Integer = fType - 5     '1または2
            For i As Integer = -vWay To vWay
                BalletMake(X + Width / 2 - 8, Y + Height - 16, vAng + AngleToRadian(i * 15), vSpeed)
            Next
        End If
    End Sub
    ReadOnly Property Score As Integer
        Get
            Return vEnemyScore(fType)
        End Get
    End Property
    ReadOnly Property IsBoss As Integer
        Get
            If fType = 7 Then Return 1
            Return 0
        End Get
    End Property
End Class
