' Shared helpers for angles, aiming, random numbers and text. Degree and radian conversion share
' the constant PI. The aiming functions return an Atan2 angle toward the fighter's centre, or
' straight down when no fighter exists. Rnd wraps DxLib GetRand, and stgDrawString draws text in
' one of eight palette colours.
Imports DxLibDLL.DX

Module FunctionModule

    ''' <summary>
    ''' Both conversions divide or multiply by this same value, so an angle converted there and back
    ''' returns unchanged; 90 degrees gives 90*3.14/180 = 1.57.
    ''' </summary>
    Const PI As Double = 3.14

    '計算・比較系---------------------------------------------------------------------------------

    Public Function AngleToRadian(ByVal pAng As Double) As Double
        AngleToRadian = pAng * PI / 180  '角度からラジアンへ
    End Function

    Public Function RadianToAngle(ByVal pRad As Double) As Double
        RadianToAngle = pRad * 180 / PI  'ラジアンから角度へ
    End Function

    ''' <summary>
    ''' Aims from the centre of pObj1. With no fighter, the target is the same x at y 480, so
    ''' Atan2(positive, 0) points straight down.
    ''' </summary>
    Public Function AimAtan2(ByVal pObj1 As Sprite) As Double
        Dim ox1 As Double = pObj1.X + pObj1.Width / 2       '狙い撃たれ側の座標補正
        Dim oy1 As Double = pObj1.Y + pObj1.Height / 2
        Dim ox2 As Double
        Dim oy2 As Double
        If FighterExists() = 1 Then                         '狙い撃つ側の座標を参照
            ox2 = oFighter.X + oFighter.Width / 2
            oy2 = oFighter.Y + oFighter.Height / 2
        Else
            ox2 = ox1
            oy2 = 480                                     'いない場合は画面下方へ誘導
        End If
        AimAtan2 = Math.Atan2(oy2 - oy1, ox2 - ox1)         '狙い撃たれる側の座標を引数で渡す
    End Function

    ''' <summary>
    ''' Same as AimAtan2, but the given point is used as the origin as is, without centring on a
    ''' sprite.
    ''' </summary>
    Public Function AimAtan2b(ByVal pX As Double, ByVal pY As Double) As Double
        Dim ox1 As Double = pX                                  '狙い撃たれ側の座標補正
        Dim oy1 As Double = pY
        Dim ox2 As Double
        Dim oy2 As Double
        If FighterExists() = 1 Then                             '狙い撃つ側の座標を参照
            ox2 = oFighter.X + oFighter.Width / 2
            oy2 = oFighter.Y + oFighter.Height / 2
        Else
            ox2 = ox1
            oy2 = 480
        End If
        AimAtan2b = Math.Atan2(oy2 - oy1, ox2 - ox1)            '狙い撃たれる側の座標を引数で渡す
    End Function

    Public Function Rnd(ByVal pRandMax As Integer) As Integer     '乱数を返す 最大値は引数
        Rnd = GetRand(pRandMax)
    End Function

    Public Function RandAng(ByVal pAng As Double) As Double
        ' Spreads evenly over -pAng to pAng; with pAng 30 and Rnd giving 2500, -30 + 60*2500/10000
        ' = -15.
        Return -pAng + pAng * 2 * Rnd(10000) / 10000
    End Function

    '表示系---------------------------------------------------------------------------------------
    Public Sub stgDrawString(ByVal pX As Integer, ByVal pY As Integer, ByVal pText As String, ByVal pColor As Integer)
        ' pColor picks 0 black, 1 green, 2 yellow, 3 blue, 4 red, 5 white, 6 cyan, 7 magenta;
        ' other values throw IndexOutOfRangeException.
        Dim colval() As UInteger = {GetColor(0, 0, 0), GetColor(0, 255, 0), GetColor(255, 255, 0), GetColor(0, 0, 255),
            GetColor(255, 0, 0), GetColor(255, 255, 255), GetColor(0, 255, 255), GetColor(255, 0, 255)}
        ' Text is placed 160 pixels right of pX, while pY is used unchanged.
        DrawString(160 + pX, 0 + pY, pText, colval(pColor))
    End Sub

End Module
