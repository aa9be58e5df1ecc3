' Stand-in for DxLibDLL, the DX Library's .NET wrapper: a Windows-only renderer and input device.
' It draws with System.Drawing onto a back buffer that ScreenFlip shows in a WinForms window,
' reads the keys pressed in the program's windows as the keyboard and the pad, and only keeps each
' sound's playing state, as there is no audio device. Only the members that the game calls are here.
Imports System.Drawing.Imaging

Namespace Global.DxLibDLL
    Public Module DX
        Public Const [TRUE] = 1
        Public Const [FALSE] = 0
        Public Const DX_SCREEN_BACK = -2
        Public Const DX_PLAYTYPE_BACK = 1
        Public Const DX_PLAYTYPE_LOOP = 3
        Public Const DX_INPUT_KEY_PAD1 = 1
        Public Const KEY_INPUT_ESCAPE As Integer = Keys.Escape
        Public Const KEY_INPUT_RETURN As Integer = Keys.Return
        Public Const PAD_INPUT_DOWN = &H1
        Public Const PAD_INPUT_LEFT = &H2
        Public Const PAD_INPUT_RIGHT = &H4
        Public Const PAD_INPUT_UP = &H8
        Public Const PAD_INPUT_1 = &H10
        Public Const PAD_INPUT_10 = &H2000

        ''' <summary>
        ''' The keys held down, kept by KeyFilter.
        ''' </summary>
        Public ReadOnly HeldKeys As New HashSet(Of Keys)
        ''' <summary>
        ''' The pad's bits in order: Down, Left, Right, Up, then PAD_INPUT_1 to PAD_INPUT_10.
        ''' </summary>
        Private ReadOnly fPadKeys() As Keys = {Keys.Down, Keys.Left, Keys.Right, Keys.Up, Keys.Z, Keys.X, Keys.C,
                                               Keys.A, Keys.S, Keys.D, Keys.Q, Keys.W, Keys.Escape, Keys.Space}

        Private fFullScreen As Boolean
        Private fWin As Form
        Private fBuf As Bitmap
        Private fGr As Graphics
        ''' <summary>
        ''' Scales the colours of what is drawn, set by SetDrawBright.
        ''' </summary>
        Private fBright As New ImageAttributes()
        Private fBrightRGB() As Single = {1, 1, 1}
        Private ReadOnly fFont As New Font(FontFamily.GenericMonospace, 16, GraphicsUnit.Pixel)
        Private ReadOnly fGraphs As New List(Of Bitmap)
        Private ReadOnly fPlaying As New List(Of Boolean)
        Private ReadOnly fRand As New Random()

        Public Function ChangeWindowMode(Flag As Integer) As Integer
            fFullScreen = (Flag = [FALSE])
            Return 0
        End Function

        ''' <summary>
        ''' Opens the 640x480 game window, or a borderless one over the whole screen.
        ''' </summary>
        Public Function DxLib_Init() As Integer
            fBuf = New Bitmap(640, 480)
            fGr = Graphics.FromImage(fBuf)
            fWin = New Form With {.ClientSize = New Size(640, 480)}
            If fFullScreen Then
                fWin.FormBorderStyle = FormBorderStyle.None
                fWin.StartPosition = FormStartPosition.Manual
                fWin.Bounds = Screen.PrimaryScreen.Bounds
            End If
            AddHandler fWin.Deactivate, Sub(s, e) HeldKeys.Clear()
            Application.AddMessageFilter(New KeyFilter())
            HeldKeys.Clear()
            fWin.Show()
            Return 0
        End Function

        ''' <summary>
        ''' Keeps HeldKeys from the key messages of all the program's windows, as the keyboard's state
        ''' is the same whichever of them has the focus.
        ''' </summary>
        Private Class KeyFilter
            Implements IMessageFilter
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Const WM_KEYDOWN = &H100
                Const WM_KEYUP = &H101
                If m.Msg = WM_KEYDOWN Then HeldKeys.Add(m.WParam.ToInt32())
                If m.Msg = WM_KEYUP Then HeldKeys.Remove(m.WParam.ToInt32())
                Return False
            End Function
        End Class

        Public Function DxLib_End() As Integer
            fWin.Dispose()
            Return 0
        End Function

        Public Function SetWindowText(WindowText As String) As Integer
            fWin.Text = WindowText
            Return 0
        End Function

        Public Function SetDrawScreen(DrawScreen As Integer) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Handles the window's messages; -1 once it is closed.
        ''' </summary>
        Public Function ProcessMessage() As Integer
            Application.DoEvents()
            Return If(fWin.IsDisposed, -1, 0)
        End Function

        Public Function ClearDrawScreen() As Integer
            fGr.Clear(Color.Black)
            Return 0
        End Function

        Public Function ScreenFlip() As Integer
            If fWin.IsDisposed Then Return -1
            Using g = fWin.CreateGraphics()
                g.DrawImage(fBuf, fWin.ClientRectangle)
            End Using
            Return 0
        End Function

        Public Function SetDrawBright(RedBright As Integer, GreenBright As Integer, BlueBright As Integer) As Integer
            fBrightRGB = {RedBright / 255.0F, GreenBright / 255.0F, BlueBright / 255.0F}
            fBright = New ImageAttributes()
            ' At full brightness images are drawn without a colour matrix, which is faster.
            If RedBright + GreenBright + BlueBright < 765 Then
                fBright.SetColorMatrix(New ColorMatrix With {.Matrix00 = fBrightRGB(0), .Matrix11 = fBrightRGB(1), .Matrix22 = fBrightRGB(2)})
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Loads an image, reading '\' as '/'; -1 for a missing file.
        ''' </summary>
        Public Function LoadGraph(FileName As String) As Integer
            Dim sPath = FileName.Replace("\"c, "/"c)
            If Not IO.File.Exists(sPath) Then Return -1
            fGraphs.Add(New Bitmap(sPath))
            Return fGraphs.Count - 1
        End Function

        Public Function GetGraphSize(GrHandle As Integer, ByRef SizeXBuf As Integer, ByRef SizeYBuf As Integer) As Integer
            If GrHandle < 0 OrElse GrHandle >= fGraphs.Count Then Return -1
            SizeXBuf = fGraphs(GrHandle).Width
            SizeYBuf = fGraphs(GrHandle).Height
            Return 0
        End Function

        Public Function DrawGraph(x As Integer, y As Integer, GrHandle As Integer, TransFlag As Integer) As Integer
            Dim w, h As Integer
            If GetGraphSize(GrHandle, w, h) = -1 Then Return -1
            fGr.DrawImage(fGraphs(GrHandle), New Rectangle(x, y, w, h), 0, 0, w, h, GraphicsUnit.Pixel, fBright)
            Return 0
        End Function

        Public Function GetColor(Red As Integer, Green As Integer, Blue As Integer) As UInteger
            Return CUInt(Color.FromArgb(Red, Green, Blue).ToArgb() And &HFFFFFF)
        End Function

        Public Function DrawString(x As Integer, y As Integer, [String] As String, Color As UInteger) As Integer
            Dim c = Drawing.Color.FromArgb(CInt(Color))
            Using oBrush As New SolidBrush(Drawing.Color.FromArgb(c.R * fBrightRGB(0), c.G * fBrightRGB(1), c.B * fBrightRGB(2)))
                fGr.DrawString([String], fFont, oBrush, x, y, StringFormat.GenericTypographic)
            End Using
            Return 0
        End Function

        Public Function GetDrawStringWidth([String] As String, StrLen As Integer) As Integer
            Return fGr.MeasureString([String].Substring(0, StrLen), fFont, PointF.Empty, StringFormat.GenericTypographic).Width
        End Function

        ''' <summary>
        ''' 1 while the key is held, else 0.
        ''' </summary>
        Public Function CheckHitKey(KeyCode As Integer) As Integer
            Return If(HeldKeys.Contains(KeyCode), 1, 0)
        End Function

        Public Function GetJoypadInputState(InputType As Integer) As Integer
            Dim iState As Integer
            For i = 0 To fPadKeys.Length - 1
                If HeldKeys.Contains(fPadKeys(i)) Then iState = iState Or (1 << i)
            Next
            Return iState
        End Function

        ''' <summary>
        ''' 0 to RandMax, both included.
        ''' </summary>
        Public Function GetRand(RandMax As Integer) As Integer
            Return fRand.Next(RandMax + 1)
        End Function

        ''' <summary>
        ''' Gives a handle to the sound's playing state; -1 for a missing file.
        ''' </summary>
        Public Function LoadSoundMem(FileName As String) As Integer
            If Not IO.File.Exists(FileName.Replace("\"c, "/"c)) Then Return -1
            fPlaying.Add(False)
            Return fPlaying.Count - 1
        End Function

        Public Function PlaySoundMem(SoundHandle As Integer, PlayType As Integer) As Integer
            Return SetPlaying(SoundHandle, True)
        End Function

        Public Function StopSoundMem(SoundHandle As Integer) As Integer
            Return SetPlaying(SoundHandle, False)
        End Function

        ''' <summary>
        ''' 1 while the sound plays, 0 once it is stopped, -1 for no such sound.
        ''' </summary>
        Public Function CheckSoundMem(SoundHandle As Integer) As Integer
            If SoundHandle < 0 OrElse SoundHandle >= fPlaying.Count Then Return -1
            Return If(fPlaying(SoundHandle), 1, 0)
        End Function

        Private Function SetPlaying(pHandle As Integer, pPlaying As Boolean) As Integer
            If CheckSoundMem(pHandle) = -1 Then Return -1
            fPlaying(pHandle) = pPlaying
            Return 0
        End Function
    End Module
End Namespace
