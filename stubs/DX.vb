' A stand-in for the DX Library, the Windows-only native game library that OneSute is written on.
' It is not that library: it draws into one Windows Forms window with GDI+, reads the keys held in
' it and keeps the play state of sounds without playing them. Only the members OneSute calls are
' here. Like the library, a drawing or window call made before DxLib_Init does nothing and returns -1.
Imports System.IO

Public Module DX
    Public Const DX_SCREEN_BACK As Integer = -2
    Public Const DX_INPUT_KEY_PAD1 As Integer = 1
    Public Const DX_PLAYTYPE_BACK As Integer = 1
    Public Const DX_PLAYTYPE_LOOP As Integer = 3
    Public Const PAD_INPUT_DOWN As Integer = 1
    Public Const PAD_INPUT_LEFT As Integer = 2
    Public Const PAD_INPUT_RIGHT As Integer = 4
    Public Const PAD_INPUT_UP As Integer = 8
    Public Const PAD_INPUT_10 As Integer = 8192
    ''' <summary>
    ''' These are Windows Forms Keys values, unlike the library, whose KEY_INPUT_ codes are
    ''' DirectInput scan codes. Here they must match what CheckHitKey looks up.
    ''' </summary>
    Public Const KEY_INPUT_RETURN As Integer = Keys.Return
    Public Const KEY_INPUT_ESCAPE As Integer = Keys.Escape

    ' The keys of the pad bits, lowest first: the arrows, triggers 0 to 7, Esc, then Space (Start).
    Private ReadOnly PadKeys() As Keys = {Keys.Down, Keys.Left, Keys.Right, Keys.Up, Keys.Z, Keys.X, Keys.C,
        Keys.A, Keys.S, Keys.D, Keys.Q, Keys.W, Keys.Escape, Keys.Space}

    Private fWindowMode As Integer = 1
    Private fTitle As String = ""
    Private fWindow As DxWindow
    Private fBack As Bitmap
    Private fFront As Bitmap
    Private fDraw As Graphics
    Private fBright As Imaging.ImageAttributes
    Private fBrightR As Integer = 255
    Private fBrightG As Integer = 255
    Private fBrightB As Integer = 255
    ' Each image is kept twice: as it is, and with its black pixels left out.
    Private ReadOnly fImages As New List(Of Bitmap())
    Private ReadOnly fPlaying As New List(Of Boolean)
    Private ReadOnly fRand As New Random()
    Private ReadOnly fFont As New Font(FontFamily.GenericMonospace, 14, GraphicsUnit.Pixel)

    Private Class DxWindow
        Inherits Form
        Public ReadOnly Held As New HashSet(Of Keys)

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return True
        End Function
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Held.Add(e.KeyCode)
        End Sub
        Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
            Held.Remove(e.KeyCode)
        End Sub
        ' A key released in another window, a dialog over this one too, must not stay held.
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            Held.Clear()
        End Sub
        ' Takes the keys back once a dialog over it has closed.
        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            If Enabled Then BeginInvoke(New MethodInvoker(AddressOf Focus))
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.DrawImage(fFront, ClientRectangle)
        End Sub
    End Class

    Private Function Ready() As Boolean
        Return fWindow IsNot Nothing AndAlso Not fWindow.IsDisposed
    End Function

    Private Function LocalPath(FileName As String) As String
        Return FileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' The mode is only stored for DxLib_Init to read, so a call made after it changes nothing. The
    ''' library, by contrast, switches the mode at once.
    ''' </summary>
    Public Function ChangeWindowMode(Flag As Integer) As Integer
        fWindowMode = Flag
        Return 0
    End Function

    Public Function SetWindowText(WindowText As String) As Integer
        fTitle = WindowText
        If Ready() Then fWindow.Text = WindowText
        Return 0
    End Function

    Public Function DxLib_Init() As Integer
        fBack = New Bitmap(640, 480)
        fFront = New Bitmap(640, 480)
        fDraw = Graphics.FromImage(fBack)
        fWindow = New DxWindow With {.Text = fTitle, .StartPosition = FormStartPosition.CenterScreen}
        If fWindowMode = 0 Then
            fWindow.FormBorderStyle = FormBorderStyle.None
            fWindow.StartPosition = FormStartPosition.Manual
            fWindow.Bounds = Screen.PrimaryScreen.Bounds
        Else
            fWindow.FormBorderStyle = FormBorderStyle.FixedSingle
            fWindow.MaximizeBox = False
            fWindow.ClientSize = New Size(640, 480)
        End If
        fWindow.Show()
        fWindow.Activate()
        Return 0
    End Function

    Public Function DxLib_End() As Integer
        If fWindow Is Nothing Then Return -1
        If Not fWindow.IsDisposed Then fWindow.Close()
        fWindow = Nothing
        fDraw = Nothing
        Return 0
    End Function

    ''' <summary>
    ''' DrawScreen is ignored and drawing always goes to the back bitmap, unlike the library, where
    ''' DX_SCREEN_FRONT draws straight to the screen.
    ''' </summary>
    Public Function SetDrawScreen(DrawScreen As Integer) As Integer
        Return If(Ready(), 0, -1)
    End Function

    Public Function ClearDrawScreen() As Integer
        If Not Ready() Then Return -1
        fDraw.Clear(Color.Black)
        Return 0
    End Function

    ''' <summary>
    ''' There is no wait for the vertical blank, unlike the library's default ScreenFlip, so
    ''' FPSCtrl.Wait alone sets the pace.
    ''' </summary>
    Public Function ScreenFlip() As Integer
        If Not Ready() Then Return -1
        Using g As Graphics = Graphics.FromImage(fFront)
            g.DrawImageUnscaled(fBack, 0, 0)
        End Using
        Using g As Graphics = fWindow.CreateGraphics()
            g.DrawImage(fFront, fWindow.ClientRectangle)
        End Using
        Return 0
    End Function

    Public Function ProcessMessage() As Integer
        If fWindow Is Nothing Then Return -1
        Application.DoEvents()
        Return If(fWindow.IsDisposed, -1, 0)
    End Function

    Public Function LoadGraph(FileName As String) As Integer
        If Not Ready() OrElse Not File.Exists(LocalPath(FileName)) Then Return -1
        Using b As New Bitmap(LocalPath(FileName))
            Return AddImage(b, New Rectangle(0, 0, b.Width, b.Height))
        End Using
    End Function

    Private Function AddImage(Sheet As Bitmap, Cell As Rectangle) As Integer
        Dim plain As Bitmap = Sheet.Clone(Cell, Imaging.PixelFormat.Format32bppArgb)
        Dim keyed As New Bitmap(plain)
        keyed.MakeTransparent(Color.Black)
        fImages.Add({plain, keyed})
        Return fImages.Count - 1
    End Function

    ' Cuts the sheet into XSize x YSize cells, row by row, and fills HandleBuf with AllNum of them.
    Public Function LoadDivGraph(FileName As String, AllNum As Integer, XNum As Integer, YNum As Integer,
                                 XSize As Integer, YSize As Integer, HandleBuf() As Integer) As Integer
        If Not Ready() OrElse Not File.Exists(LocalPath(FileName)) Then Return -1
        Using b As New Bitmap(LocalPath(FileName))
            For i As Integer = 0 To AllNum - 1
                HandleBuf(i) = AddImage(b, New Rectangle((i Mod XNum) * XSize, (i \ XNum) * YSize, XSize, YSize))
            Next
        End Using
        Return 0
    End Function

    Public Function GetGraphSize(GrHandle As Integer, ByRef SizeX As Integer, ByRef SizeY As Integer) As Integer
        If Not Ready() OrElse GrHandle < 0 OrElse GrHandle >= fImages.Count Then Return -1
        SizeX = fImages(GrHandle)(0).Width
        SizeY = fImages(GrHandle)(0).Height
        Return 0
    End Function

    Public Function DrawGraph(x As Integer, y As Integer, GrHandle As Integer, TransFlag As Integer) As Integer
        If Not Ready() OrElse GrHandle < 0 OrElse GrHandle >= fImages.Count Then Return -1
        Dim img As Bitmap = fImages(GrHandle)(If(TransFlag = 1, 1, 0))
        If fBright Is Nothing Then
            fDraw.DrawImageUnscaled(img, x, y)
        Else
            fDraw.DrawImage(img, New Rectangle(x, y, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, fBright)
        End If
        Return 0
    End Function

    Public Function SetDrawBright(RedBright As Integer, GreenBright As Integer, BlueBright As Integer) As Integer
        fBrightR = RedBright
        fBrightG = GreenBright
        fBrightB = BlueBright
        fBright = Nothing
        If RedBright <> 255 Or GreenBright <> 255 Or BlueBright <> 255 Then
            fBright = New Imaging.ImageAttributes()
            fBright.SetColorMatrix(New Imaging.ColorMatrix(New Single()() {
                New Single() {RedBright / 255.0F, 0, 0, 0, 0}, New Single() {0, GreenBright / 255.0F, 0, 0, 0},
                New Single() {0, 0, BlueBright / 255.0F, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {0, 0, 0, 0, 1}}))
        End If
        Return 0
    End Function

    Public Function GetColor(Red As Integer, Green As Integer, Blue As Integer) As UInteger
        Return CUInt(Red << 16 Or Green << 8 Or Blue)
    End Function

    ' Draws in one fixed font, scaled by SetDrawBright like the images.
    Public Function DrawString(x As Integer, y As Integer, Text As String, Colour As UInteger) As Integer
        If Not Ready() Then Return -1
        Using b As New SolidBrush(Scaled(Colour))
            fDraw.DrawString(Text, fFont, b, x, y, StringFormat.GenericTypographic)
        End Using
        Return 0
    End Function

    Public Function DrawBox(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, Colour As UInteger, FillFlag As Integer) As Integer
        If Not Ready() Then Return -1
        Using b As New SolidBrush(Scaled(Colour))
            If FillFlag = 1 Then
                fDraw.FillRectangle(b, x1, y1, x2 - x1, y2 - y1)
            Else
                fDraw.DrawRectangle(New Pen(b), x1, y1, x2 - x1 - 1, y2 - y1 - 1)
            End If
        End Using
        Return 0
    End Function

    Private Function Scaled(Colour As UInteger) As Color
        Return Color.FromArgb(CInt(Colour >> 16 And 255UI) * fBrightR \ 255, CInt(Colour >> 8 And 255UI) * fBrightG \ 255,
                              CInt(Colour And 255UI) * fBrightB \ 255)
    End Function

    Public Function GetStringLength(Text As String) As Integer
        Return Text.Length
    End Function

    Public Function GetDrawStringWidth(Text As String, StrLen As Integer) As Integer
        If Not Ready() Then Return -1
        Return CInt(fDraw.MeasureString(Text.Substring(0, StrLen), fFont, PointF.Empty, StringFormat.GenericTypographic).Width)
    End Function

    Public Function GetRand(RandMax As Integer) As Integer
        Return fRand.Next(RandMax + 1)
    End Function

    Public Function CheckHitKey(KeyCode As Integer) As Integer
        Return If(Ready() AndAlso fWindow.Held.Contains(CType(KeyCode, Keys)), 1, 0)
    End Function

    ''' <summary>
    ''' InputType is ignored: only the keyboard is read. The library, for DX_INPUT_KEY_PAD1, also
    ''' reads a real pad.
    ''' </summary>
    Public Function GetJoypadInputState(InputType As Integer) As Integer
        Dim state As Integer = 0
        For i As Integer = 0 To PadKeys.Length - 1
            If CheckHitKey(PadKeys(i)) = 1 Then state = state Or 1 << i
        Next
        Return state
    End Function

    ' Sound is a device: a handle only keeps whether it is playing.
    Public Function LoadSoundMem(FileName As String) As Integer
        If Not File.Exists(LocalPath(FileName)) Then Return -1
        fPlaying.Add(False)
        Return fPlaying.Count - 1
    End Function

    ''' <summary>
    ''' PlayType is ignored, and the flag stays set until StopSoundMem. In the library, a one-shot
    ''' sound stops by itself when it ends.
    ''' </summary>
    Public Function PlaySoundMem(SoundHandle As Integer, PlayType As Integer) As Integer
        If SoundHandle < 0 OrElse SoundHandle >= fPlaying.Count Then Return -1
        fPlaying(SoundHandle) = True
        Return 0
    End Function

    Public Function StopSoundMem(SoundHandle As Integer) As Integer
        If SoundHandle < 0 OrElse SoundHandle >= fPlaying.Count Then Return -1
        fPlaying(SoundHandle) = False
        Return 0
    End Function
End Module
