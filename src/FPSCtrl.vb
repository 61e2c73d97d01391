Namespace FPSControl
    ''' <summary>
    ''' Holds the game loop to the wanted frames a second and measures the rate over the last frames.
    ''' </summary>
    Public Class FPSCtrl
        Private fWant As Integer        '目標FPS
        Private fAvg As Integer         '平均を取るフレーム数
        Private fWatch As Stopwatch = Stopwatch.StartNew()
        Private fFrame As Integer
        Private fStart As Double        '平均の起点(ms)
        Private fFPS As Double

        Sub New(ByVal pWant As Integer, ByVal pAvg As Integer)
            fWant = pWant
            fAvg = pAvg
        End Sub
        'フレームの開始
        Sub Update()
            Dim vNow As Double = fWatch.Elapsed.TotalMilliseconds
            If fFrame = 0 Then
                fStart = vNow
            ElseIf fFrame = fAvg Then
                fFPS = 1000 * fAvg / (vNow - fStart)
                fFrame = 0
                fStart = vNow
            End If
            fFrame = fFrame + 1
        End Sub
        'フレームの終わりまで待つ
        Sub Wait()
            Dim vWait As Integer = CInt(fStart + fFrame * 1000 / fWant - fWatch.Elapsed.TotalMilliseconds)
            If vWait > 0 Then Threading.Thread.Sleep(vWait)
        End Sub
        ReadOnly Property FPS As Double
            Get
                Return fFPS
            End Get
        End Property
    End Class
End Namespace
