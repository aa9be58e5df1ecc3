Imports System.Diagnostics
Imports System.Drawing
Imports System.IO

''' <summary>
''' Starts Sinryo.exe as the README does and works its windows with xdotool, as a person would.
''' </summary>
Public Class WindowTests
    Private Shared Function Xdotool(pArgs As String) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", pArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True,
                                                                                              .StandardOutputEncoding = System.Text.Encoding.UTF8})
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>
    ''' The id of a window with this name that is not among pOld, once it shows, waiting 10 s at most.
    ''' </summary>
    Private Shared Function WaitWindow(pName As String, pOld() As String) As String
        For i = 1 To 50
            Threading.Thread.Sleep(200)
            Dim sId = Windows().Except(pOld).FirstOrDefault(Function(w) Xdotool("getwindowname " & w) = pName)
            If sId IsNot Nothing Then Return sId
        Next
        Throw New TimeoutException(pName)
    End Function

    Private Shared Function Windows() As String()
        Return Xdotool("search --onlyvisible --name .").Split(vbLf)
    End Function

    Private Shared Function Capture(pWindow As Rectangle) As Bitmap
        Dim oShot As New Bitmap(pWindow.Width, pWindow.Height)
        Using g = Graphics.FromImage(oShot)
            g.CopyFromScreen(pWindow.Location, Point.Empty, pWindow.Size)
        End Using
        Return oShot
    End Function

    ''' <summary>
    ''' Clicks the start-up dialog's button with this text; on the title screen presses Enter and
    ''' cancels the config dialog, presses Space, then Esc. Returns the game window's size, whether
    ''' the FPS readout showed at (590, 440) of its 640x480 screen, whether the screen at (200, 100)
    ''' went from the title to play, and whether the config dialog stayed closed.
    ''' </summary>
    Private Shared Function PlayAndQuit(pButton As String) As (Size, Boolean, Boolean, Boolean)
        ' Only the game's own windows count, not those that this process has shown.
        Dim sOld = Windows()
        Using oGame = Process.Start("mono", "Sinryo.exe")
            Try
                Xdotool("mousemove --window " & WaitWindow(pButton, sOld) & " 5 5 click 1")
                Dim sGame = WaitWindow("SINRYO", sOld)
                Threading.Thread.Sleep(1000)
                Dim i = Xdotool("getwindowgeometry --shell " & sGame).Split(vbLf).Select(Function(s) CInt(s.Split("="c)(1))).ToArray()
                Dim oWindow As New Rectangle(i(1), i(2), i(3), i(4))
                Dim dX = oWindow.Width / 640
                Dim dY = oWindow.Height / 480
                Dim oTitle = Capture(oWindow)
                Xdotool("keydown Return sleep 0.2 keyup Return")
                Xdotool("mousemove --window " & WaitWindow("キャンセル", sOld) & " 5 5 click 1 sleep 1")
                Dim bConfigClosed = Not Windows().Except(sOld).Any(Function(w) Xdotool("getwindowname " & w) = "コンフィグ")
                Xdotool("keydown space sleep 0.2 keyup space sleep 0.5")
                Dim oPlay = Capture(oWindow)
                Xdotool("keydown Escape sleep 0.2 keyup Escape")
                Assert.True(oGame.WaitForExit(10000))

                Dim bFPS = (From x In Enumerable.Range(590 * dX, 40 * dX), y In Enumerable.Range(440 * dY, 16 * dY)
                            Select oTitle.GetPixel(x, y).GetBrightness()).Max() > 0.8
                Return (oWindow.Size, bFPS, oTitle.GetPixel(200 * dX, 100 * dY) <> oPlay.GetPixel(200 * dX, 100 * dY), bConfigClosed)
            Finally
                If Not oGame.HasExited Then oGame.Kill()
            End Try
        End Using
    End Function

    <Fact>
    Public Sub WindowOrFullScreenShowsTitleFpsAsSetEnterConfigStartPlaysEscQuits()
        File.WriteAllText("SINRYO.INI", "[CONFIG]" & vbLf & "ShowFPS=0" & vbLf & "SHOTBTN=0" & vbLf & "MISSILEBTN=1" & vbLf)
        Assert.Equal((Screen.PrimaryScreen.Bounds.Size, False, True, True), PlayAndQuit("フルスクリーン"))
        File.Delete("SINRYO.INI")
        Assert.Equal((New Size(640, 480), True, True, True), PlayAndQuit("ウィンドウ"))
    End Sub
End Class
